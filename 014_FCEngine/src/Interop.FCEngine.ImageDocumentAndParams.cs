/*
 * Declares managed views of COM interfaces, so .NET code can read an image document's state and
 * results, and can set the parameters used to load, group, import and export images. Each member
 * is an InternalCall stub with no managed body: the runtime forwards the call through a runtime
 * callable wrapper to the COM object, binding it by vtable slot and DispId. IFCImageImportParams
 * holds one IFCImageGroupingParams and one IFCImageLoadingParams. IFCImageDocument and
 * IFCImageModification expose only getters, apart from the document's four methods.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid is the interface ID that the runtime passes to QueryInterface when a COM object is
    /// cast to this type. It must equal the server's IID, or the cast throws InvalidCastException.
    /// </summary>
    [ComImport, Guid("80002022-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10d0)]
    public interface IFCImageDocument
    {
        /// <summary>
        /// Declaration order is binding here. This ComImport interface has no InterfaceType
        /// attribute, so the CLR treats it as dual and gives each accessor or method the next
        /// vtable slot in source order. Inserting or reordering members sends calls to the wrong
        /// native function, even when every DispId is still correct.
        /// </summary>
        [DispId(1)]
        bool IsInternalFormat { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        [DispId(2)]
        bool IsReadOnly { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        [DispId(3)]
        bool IsModified { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        /// <summary>
        /// ComAliasName only records the type-library name of the enum. The value crosses the
        /// boundary as the enum's underlying integer, and the marshaller does not check it against
        /// the defined members.
        /// </summary>
        [ComAliasName("FCEngine.ImageColorTypeEnum")]
        [DispId(4)]
        ImageColorTypeEnum ImageColorType { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [return: ComAliasName("FCEngine.ImageColorTypeEnum")] get; }
        [DispId(5)]
        bool ImageWasInverted { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] get; }
        [DispId(7)]
        bool ImageWasMirrored { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] get; }
        [DispId(8)]
        bool IsSkewCorrect { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] get; }
        [DispId(9)]
        double SkewAngle { [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] get; }
        /// <summary>
        /// Each image getter hands back a COM interface pointer wrapped in a runtime callable
        /// wrapper. The reference is held until the wrapper is finalized, unless the caller
        /// releases it with Marshal.ReleaseComObject.
        /// </summary>
        [DispId(10)]
        IFCImage BlackWhiteImage { [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(11)]
        IFCImage ColorImage { [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(12)]
        IFCImage PreviewImage { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// PreserveSig is not set, so a failing HRESULT from this or any other member is turned
        /// into an exception, usually COMException, instead of being returned.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(13)]
        void ChangeResolution([In] int NewResolution);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(16)]
        void SaveModified();
        /// <summary>
        /// X and Y are marshalled in both directions. The caller's values go in, and on return the
        /// same variables hold whatever the COM method wrote back. Pass copies if the original
        /// values are still needed after the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(0x11)]
        void ConvertCoordinates([In, ComAliasName("FCEngine.ImageTypeEnum")] ImageTypeEnum FromPage, [In, ComAliasName("FCEngine.ImageTypeEnum")] ImageTypeEnum ToPage, [In, Out] ref int X, [Out, In] ref int Y);
        [DispId(0x12)]
        int SourceImageXResolution { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x12)] get; }
        [DispId(0x13)]
        int SourceImageYResolution { [DispId(0x13), MethodImpl(MethodImplOptions.InternalCall)] get; }
        [DispId(20), ComAliasName("FCEngine.ImageFileFormatEnum")]
        ImageFileFormatEnum SourceImageFileFormat { [MethodImpl(MethodImplOptions.InternalCall), DispId(20)] [return: ComAliasName("FCEngine.ImageFileFormatEnum")] get; }
        /// <summary>
        /// The returned BSTR is copied into a managed string and freed by the marshaller. A null
        /// BSTR arrives as a null string, so callers should not assume a non-null value.
        /// </summary>
        [DispId(0x15)]
        string SourceImageScannerInfo { [DispId(0x15), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(0x16)]
        int SourceImageScanThreshold { [MethodImpl(MethodImplOptions.InternalCall), DispId(0x16)] get; }
        /// <summary>
        /// FileName is converted to a BSTR that lives only for the duration of the call.
        /// </summary>
        [DispId(0x17), MethodImpl(MethodImplOptions.InternalCall)]
        void SaveImage([In, MarshalAs(UnmanagedType.BStr)] string FileName);
    }

    /// <summary>
    /// Unlike IFCImageDocument, every property here has both a getter and a setter. Each pair takes
    /// two consecutive vtable slots, getter first, because that is the order the accessors are
    /// declared.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10c0), Guid("80002030-0000-48FF-9197-57B7554849BA")]
    public interface IFCImageExportParams
    {
        /// <summary>
        /// The getter and the setter share DispId 1, so late-bound callers reach both through one
        /// dispatch ID and tell them apart by the invoke kind.
        /// </summary>
        [DispId(1)]
        string Path { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(3), ComAliasName("FCEngine.ImageFileFormatEnum")]
        ImageFileFormatEnum Format { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] [return: ComAliasName("FCEngine.ImageFileFormatEnum")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] [param: ComAliasName("FCEngine.ImageFileFormatEnum"), In] set; }
        [DispId(4), ComAliasName("FCEngine.ImageColorTypeEnum")]
        ImageColorTypeEnum ColorType { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [return: ComAliasName("FCEngine.ImageColorTypeEnum")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [param: In, ComAliasName("FCEngine.ImageColorTypeEnum")] set; }
        [DispId(5), ComAliasName("FCEngine.ImageCompressionTypeEnum")]
        ImageCompressionTypeEnum compressionType { [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("FCEngine.ImageCompressionTypeEnum")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] [param: ComAliasName("FCEngine.ImageCompressionTypeEnum"), In] set; }
        [DispId(6)]
        int CompressionRatio { [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [param: In] set; }
        [DispId(7)]
        int Resolution { [DispId(7), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [param: In] set; }
        [ComAliasName("FCEngine.ImageFileAssemblingRuleEnum"), DispId(8)]
        ImageFileAssemblingRuleEnum FileAssemblingRule { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [return: ComAliasName("FCEngine.ImageFileAssemblingRuleEnum")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [param: In, ComAliasName("FCEngine.ImageFileAssemblingRuleEnum")] set; }
        [DispId(9)]
        bool OverwriteFiles { [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] [param: In] set; }
        [DispId(10)]
        bool CreateSearchablePDF { [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] [param: In] set; }
        [DispId(11)]
        bool CreatePDFA { [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] [param: In] set; }
        /// <summary>
        /// The setter passes an interface pointer to the COM object. The caller keeps its own
        /// reference, so later changes made through that reference act on whatever object the COM
        /// side now holds.
        /// </summary>
        [DispId(12)]
        IFCStringsCollection RecognitionLanguages { [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(12), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
    }

    /// <summary>
    /// Same layout rules as IFCImageExportParams. GroupingRule is an enum, PagesCount a plain int,
    /// and BarcodeType and BarcodeValue a typed value plus a BSTR string.
    /// </summary>
    [ComImport, Guid("80002013-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10c0)]
    public interface IFCImageGroupingParams
    {
        [ComAliasName("FCEngine.PagesGroupingEnum"), DispId(1)]
        PagesGroupingEnum GroupingRule { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [return: ComAliasName("FCEngine.PagesGroupingEnum")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [param: In, ComAliasName("FCEngine.PagesGroupingEnum")] set; }
        [DispId(2)]
        bool DeleteDelimiters { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [param: In] set; }
        [DispId(3)]
        int PagesCount { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] [param: In] set; }
        [DispId(4), ComAliasName("FCEngine.BarcodeTypeEnum")]
        BarcodeTypeEnum BarcodeType { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [return: ComAliasName("FCEngine.BarcodeTypeEnum")] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [param: In, ComAliasName("FCEngine.BarcodeTypeEnum")] set; }
        [DispId(5)]
        string BarcodeValue { [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr), In] set; }
        /// <summary>
        /// CopyFrom's DispId 50 stands apart from the property IDs 1 to 5, but its vtable slot
        /// still follows BarcodeValue's setter. Its argument is input-only: the marshaller passes
        /// the pointer in and takes nothing back.
        /// </summary>
        [DispId(50), MethodImpl(MethodImplOptions.InternalCall)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IFCImageGroupingParams From);
    }

    [ComImport, Guid("80002047-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10d0)]
    public interface IFCImageImportParams
    {
        /// <summary>
        /// ImageGroupingParams and ImageLoadingParams are object-valued properties. Reading one
        /// returns a wrapper for the current sub-object, and setting one hands the COM object a
        /// different instance.
        /// </summary>
        [DispId(1)]
        IFCImageGroupingParams ImageGroupingParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [return: MarshalAs(UnmanagedType.Interface)] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: In, MarshalAs(UnmanagedType.Interface)] set; }
        [DispId(2)]
        IFCImageLoadingParams ImageLoadingParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [return: MarshalAs(UnmanagedType.Interface)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [param: MarshalAs(UnmanagedType.Interface), In] set; }
    }

    /// <summary>
    /// Every member except CopyFrom is a readable and writable property, and the accessor pairs are
    /// laid out in the same getter-then-setter order as the other parameter interfaces.
    /// </summary>
    [ComImport, TypeLibType((short) 0x10c0), Guid("80002012-0000-48FF-9197-57B7554849BA")]
    public interface IFCImageLoadingParams
    {
        [ComAliasName("FCEngine.RotationTypeEnum"), DispId(1)]
        RotationTypeEnum ImageRotation { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [return: ComAliasName("FCEngine.RotationTypeEnum")] get; [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [param: ComAliasName("FCEngine.RotationTypeEnum"), In] set; }
        [DispId(2)]
        bool MirrorImage { [DispId(2), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [param: In] set; }
        [DispId(3)]
        bool InvertImage { [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(3), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(4)]
        bool DiscardImageColor { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [DispId(4), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(5)]
        bool RemoveGarbage { [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(5), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(6)]
        bool AutocorrectResolution { [DispId(6), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [param: In] set; }
        [DispId(7)]
        bool DeleteOriginalImages { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [param: In] set; }
        /// <summary>
        /// The three CorrectSkewBy flags are separate booleans that can each be set independently.
        /// This interface does not enforce any rule between them.
        /// </summary>
        [DispId(8)]
        bool CorrectSkewByBlackSquares { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [param: In] set; }
        [DispId(9)]
        bool CorrectSkewByBlackSeparators { [DispId(9), MethodImpl(MethodImplOptions.InternalCall)] get; [DispId(9), MethodImpl(MethodImplOptions.InternalCall)] [param: In] set; }
        [DispId(10)]
        bool CorrectSkewByText { [DispId(10), MethodImpl(MethodImplOptions.InternalCall)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] [param: In] set; }
        /// <summary>
        /// Both folder paths travel as BSTRs. Setting null passes a null BSTR, and reading back
        /// goes through the same copy-and-free conversion as other string properties.
        /// </summary>
        [DispId(11)]
        string ProcessedImagesFolder { [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [DispId(11), MethodImpl(MethodImplOptions.InternalCall)] [param: MarshalAs(UnmanagedType.BStr), In] set; }
        [DispId(12)]
        string InvalidImagesFolder { [DispId(12), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(12)] [param: MarshalAs(UnmanagedType.BStr), In] set; }
        /// <summary>
        /// Takes another IFCImageLoadingParams as an input-only interface pointer. It occupies the
        /// last vtable slot of this interface, so any member added to the interface must go after
        /// it.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(50)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IFCImageLoadingParams From);
    }

    /// <summary>
    /// Exposes getters only, so managed code can read these values but has no way through this
    /// interface to change them.
    /// </summary>
    [ComImport, Guid("80002059-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10d0)]
    public interface IFCImageModification
    {
        /// <summary>
        /// ClipRegion returns an IFCRegion wrapper under the same reference rules as the image
        /// getters on IFCImageDocument.
        /// </summary>
        [DispId(1)]
        IFCRegion ClipRegion { [DispId(1), MethodImpl(MethodImplOptions.InternalCall)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(2)]
        double StretchRatio { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        /// <summary>
        /// SkewCorrectionFlags is a plain int rather than an enum, so no alias or enum type
        /// constrains which bit combinations appear. The meaning of each bit comes from the COM
        /// object.
        /// </summary>
        [DispId(3)]
        int SkewCorrectionFlags { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        [DispId(4)]
        double SkewCorrectionExplicitAngle { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; }
    }
}
