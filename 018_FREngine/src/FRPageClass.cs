/*
 * Wraps a COM page class so managed code can call its native methods directly. Every member is
 * extern, and the runtime dispatches each call to the COM object that the Guid identifies. The
 * analysis and recognition methods take optional parameter objects and work on the whole page or
 * on a LongsCollection of block indices. The other methods take only simple arguments or none. The
 * ComSourceInterfaces attribute names the two event interfaces whose events the class exposes.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ComSourceInterfaces("FREngine.DIFRPageEvents\x0000FREngine.IFRPageEvents\x0000\x0000")]
    [ClassInterface((short)0)]
    [Guid("90002071-0000-1056-976E-008048D53AE3")]
    public class FRPageClass : IFRPage, FRPage, DIFRPageEvents_Event, IFRPageEvents_Event
    {
        /// <summary>
        /// Omitting the argument sends null to the native object, because the default value is
        /// compiled into each call site.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(2)]
        public virtual extern void Analyze([In, MarshalAs(UnmanagedType.Interface)] PageProcessingParams _pageProcessingParams = null);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Recognize([In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage = null);
        /// <summary>
        /// A LongsCollection of block indices names several blocks in one call, unlike the single
        /// int index that AnalyzeBlock and AnalyzeTable take.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void RecognizeBlocks([MarshalAs(UnmanagedType.Interface), In] LongsCollection BlockIndices, [In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage = null);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void AnalyzeBlock([In] int BlockIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern void AnalyzeTable([In] int BlockIndex, [In, MarshalAs(UnmanagedType.Interface)] PageProcessingParams processingParams = null);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        public virtual extern void AnalyzeAndRecognizeBlocks([MarshalAs(UnmanagedType.Interface), In] LongsCollection BlockIndices, [In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage = null);
        /// <summary>
        /// Both parameter objects are optional and separate, so either one can be left null.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(8)]
        public virtual extern void AnalyzeAndRecognize([In, MarshalAs(UnmanagedType.Interface)] PageProcessingParams _pageProcessingParams = null, [In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage = null);
        /// <summary>
        /// Format crosses as its FileExportFormatEnum integer, and omitting ExportParams passes a
        /// null IUnknown because of IUnknownConstant.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(10)]
        public virtual extern void Export([MarshalAs(UnmanagedType.BStr), In] string exportFileName, [In, ComAliasName("FREngine.FileExportFormatEnum")] FileExportFormatEnum Format, [In, Optional, IUnknownConstant, MarshalAs(UnmanagedType.IUnknown)] object ExportParams);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(14)]
        public virtual extern bool Flush();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(16)]
        public virtual extern void Undo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(17)]
        public virtual extern void Redo();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(20)]
        public virtual extern void Update();
    }
}
