/*
 * Declares managed views of COM interfaces so .NET code can call into, and be called back by, an
 * unmanaged engine: enumerating dictionary words, plugging in an external word checker, getting
 * export progress, driving page analysis, recognition and export, and getting page and document
 * events. Each interface is bound to its native counterpart by its Guid. Managed calls go through
 * vtable slots in declaration order, so reordering, inserting or removing members would make calls
 * land on the wrong native method. Members marked InternalCall have no managed body. The
 * ComVisible(false) delegates copy event method signatures so managed handlers can be attached
 * without being exposed to COM.
 */
namespace FREngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// Next passes back two values: the word, marshaled from a BSTR into a string, and an int
    /// confidence through its out parameter.
    /// </summary>
    [Guid("90001030-0000-1056-976E-008048D53AE3"), TypeLibType(TypeLibTypeFlags.FHidden | TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IEnumDictionaryWords
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void Reset();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Next(out int Confidence);
    }

    /// <summary>
    /// CheckWords gets no result back directly: answers come through the callback object passed
    /// with the request. CheckPrefix, in contrast, gives back a bool at once.
    /// </summary>
    [ComImport, TypeLibType(TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FOleAutomation), Guid("90001071-0000-1056-976E-008048D53AE3")]
    [InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    public interface IExternalDictionary
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void CheckWords([In, MarshalAs(UnmanagedType.Interface)] FuzzyStringsCollection Request, [In, MarshalAs(UnmanagedType.Interface)] IExternalDictionaryCallback Callback);
        [MethodImpl(MethodImplOptions.InternalCall)]
        bool CheckPrefix([In, MarshalAs(UnmanagedType.Interface)] FuzzyString Prefix);
    }

    /// <summary>
    /// The RequestIndex argument is the only value in this callback that ties a reported word and
    /// confidence back to an entry of the request given to CheckWords.
    /// </summary>
    [Guid("90001075-0000-1056-976E-008048D53AE3"), TypeLibType(TypeLibTypeFlags.FOleAutomation | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IExternalDictionaryCallback
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ExternalDictionaryResult([In, MarshalAs(UnmanagedType.BStr)] string Word, [In] int Confidence, [In] int RequestIndex);
    }

    /// <summary>
    /// SetDictionary attaches an IExternalDictionary implementation, so words can be checked by
    /// that external object through this description.
    /// </summary>
    [Guid("90001072-0000-1056-976E-008048D53AE3"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    [ComImport]
    public interface IExternalDictionaryDescription : IDictionaryDescription
    {
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x2a)]
        void SetDictionary([In, MarshalAs(UnmanagedType.Interface)] IExternalDictionary Dictionary);
    }

    /// <summary>
    /// IUnknown-based, so it is bound only through the vtable and uses no DispIds.
    /// </summary>
    [Guid("90001042-0000-1056-976E-008048D53AE3"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IExporterEvents
    {
        /// <summary>
        /// ShouldTerminate is marshaled in both directions, so a value the handler writes is
        /// returned to the native caller.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void ReportPercentage([In] int Percentage, [In, Out] ref bool ShouldTerminate);
    }

    /// <summary>
    /// Same signature as ReportPercentage, so a handler can be attached as a managed event.
    /// </summary>
    [ComVisible(false)]
    public delegate void IExporterEvents_ReportPercentageEventHandler([In] int Percentage, [In, Out] ref bool ShouldTerminate);

    /// <summary>
    /// Dual interface: the DispIds serve late-bound callers, and they skip some numbers, so they
    /// must be kept exactly as they are and not renumbered in sequence.
    /// </summary>
    [ComImport, Guid("90001081-0000-1056-976E-008048D53AE3"), TypeLibType(TypeLibTypeFlags.FDual | TypeLibTypeFlags.FNonExtensible | TypeLibTypeFlags.FDispatchable)]
    public interface IFRPage
    {
        /// <summary>
        /// The parameter defaults to null, so C# callers may leave it out and a null interface
        /// pointer is passed to the native side.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(2)]
        void Analyze([In, MarshalAs(UnmanagedType.Interface)] PageProcessingParams _pageProcessingParams=null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(3)]
        void Recognize([In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage=null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void RecognizeBlocks([In, MarshalAs(UnmanagedType.Interface)] LongsCollection BlockIndices, [In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage=null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void AnalyzeBlock([In] int BlockIndex);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        void AnalyzeTable([In] int BlockIndex, [In, MarshalAs(UnmanagedType.Interface)] PageProcessingParams processingParams=null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(7)]
        void AnalyzeAndRecognizeBlocks([In, MarshalAs(UnmanagedType.Interface)] LongsCollection BlockIndices, [In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage=null);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(8)]
        void AnalyzeAndRecognize([In, MarshalAs(UnmanagedType.Interface)] PageProcessingParams _pageProcessingParams=null, [In, MarshalAs(UnmanagedType.Interface)] SynthesisParamsForPage _synthesisParamsForPage=null);
        /// <summary>
        /// ExportParams is Optional with IUnknownConstant, so when it is left out a null IUnknown
        /// is passed instead of a missing-value marker.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(10)]
        void Export([In, MarshalAs(UnmanagedType.BStr)] string exportFileName, [In, ComAliasName("FREngine.FileExportFormatEnum")] FileExportFormatEnum Format, [MarshalAs(UnmanagedType.IUnknown), Optional, IUnknownConstant, In] object ExportParams);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(14)]
        bool Flush();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x10)]
        void Undo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)]
        void Redo();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(20)]
        void Update();
    }

    [Guid("90001083-0000-1056-976E-008048D53AE3"), InterfaceType(ComInterfaceType.InterfaceIsIUnknown)]
    [ComImport]
    public interface IFRPageEvents
    {
        /// <summary>
        /// cancel is an out parameter, so every implementation must assign it before returning.
        /// False lets processing continue.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnProgress([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In] int Percentage, out bool cancel);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnRecognizerTip([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In, MarshalAs(UnmanagedType.BStr)] string tip, out bool cancel);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnRegionProcessed([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In] int RecognitionPassNumber, [In, MarshalAs(UnmanagedType.Interface)] Region Region, out bool cancel);
        /// <summary>
        /// Unlike the other event methods, this one has no cancel flag, so it cannot stop
        /// processing.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPageProcessed([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In, ComAliasName("FREngine.PageProcessingStageEnum")] PageProcessingStageEnum stage);
    }

    [ComVisible(false)]
    public delegate void IFRPageEvents_OnPageProcessedEventHandler([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In, ComAliasName("FREngine.PageProcessingStageEnum")] PageProcessingStageEnum stage);
    [ComVisible(false)]
    public delegate void IFRPageEvents_OnProgressEventHandler([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In] int Percentage, out bool cancel);
    [ComVisible(false)]
    public delegate void IFRPageEvents_OnRegionProcessedEventHandler([In, MarshalAs(UnmanagedType.Interface)] FRPage sender, [In] int RecognitionPassNumber, [In, MarshalAs(UnmanagedType.Interface)] Region Region, out bool cancel);

    /// <summary>
    /// Mirrors the page events for a whole document. OnPageProcessed also carries the index of the
    /// page that reached the stage.
    /// </summary>
    [ComImport, InterfaceType(ComInterfaceType.InterfaceIsIUnknown), Guid("90001088-0000-1056-976E-008048D53AE3")]
    public interface IFRDocumentEvents
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnProgress([In, MarshalAs(UnmanagedType.Interface)] FRDocument sender, [In] int Percentage, out bool cancel);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnRecognizerTip([In, MarshalAs(UnmanagedType.Interface)] FRDocument sender, [In, MarshalAs(UnmanagedType.BStr)] string tip, out bool cancel);
        [MethodImpl(MethodImplOptions.InternalCall)]
        void OnPageProcessed([In, MarshalAs(UnmanagedType.Interface)] FRDocument sender, [In] int index, [In, ComAliasName("FREngine.PageProcessingStageEnum")] PageProcessingStageEnum stage);
    }

    /// <summary>
    /// Matches IFRDocumentEvents.OnPageProcessed, including the page index.
    /// </summary>
    [ComVisible(false)]
    public delegate void IFRDocumentEvents_OnPageProcessedEventHandler([In, MarshalAs(UnmanagedType.Interface)] FRDocument sender, [In] int index, [In, ComAliasName("FREngine.PageProcessingStageEnum")] PageProcessingStageEnum stage);
    /// <summary>
    /// A handler must set cancel, as in the interface method it mirrors.
    /// </summary>
    [ComVisible(false)]
    public delegate void IFRDocumentEvents_OnProgressEventHandler([In, MarshalAs(UnmanagedType.Interface)] FRDocument sender, [In] int Percentage, out bool cancel);
}
