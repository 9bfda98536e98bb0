/*
 * Declares the COM project interface that works on batches: importing images, applying document
 * definitions, recognizing, exporting, and starting a verification session. Most methods take an
 * IFCLongsCollection of batch identifiers to choose which batches the call covers.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [Guid("80002001-0000-48FF-9197-57B7554849BA"), ComImport, TypeLibType((short) 0x10c0)]
    public interface IFCProject
    {
        /// <summary>
        /// StartBatch is typed as the FCBatch class rather than an interface, yet it is marshaled
        /// as an interface pointer like the other two arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
        void ImportImages([In, MarshalAs(UnmanagedType.Interface)] IFCImageImportParams ImportParams, [In, MarshalAs(UnmanagedType.Interface)] FCBatch StartBatch, [MarshalAs(UnmanagedType.Interface), In] IFCDocument StartDoc);
        /// <summary>
        /// Optional-parameter defaults are compiled into the caller, so omitting BatchIds passes
        /// null to the engine and omitting Incremental passes true.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        void ApplyDocumentDefinitions([In, MarshalAs(UnmanagedType.Interface)] IFCLongsCollection BatchIds = null, [In] bool Incremental = true);
        /// <summary>
        /// When RecognitionMode is omitted, the call site supplies FCRM_ReRecognizeMinimal.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Recognize([In, MarshalAs(UnmanagedType.Interface)] IFCLongsCollection BatchIds = null, [In, ComAliasName("FCEngine.RecognitionModeEnum")] RecognitionModeEnum RecognitionMode = RecognitionModeEnum.FCRM_ReRecognizeMinimal);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        void Export([In, MarshalAs(UnmanagedType.Interface)] IFCLongsCollection BatchIds = null, [MarshalAs(UnmanagedType.Interface), In] IFCExportParams ExportParams = null);
        /// <summary>
        /// Unlike the other batch-taking methods, Batches has no default here, so every caller must
        /// pass a list or null explicitly.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCVerificationSession StartVerification([In, MarshalAs(UnmanagedType.Interface)] IFCLongsCollection Batches);
    }
}
