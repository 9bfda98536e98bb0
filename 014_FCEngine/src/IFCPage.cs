/*
 * Declares the COM interface for one page as the engine holds it. It exposes identifiers and
 * position, page type, two images, recognized blocks, a key value, analysis and recognition flags,
 * the layout section and layout page the page links to, error and warning text, and rotation.
 * Every member except TransformImage and AsBlock is a read-only property, so callers change a page
 * only through those methods or through the objects returned. All calls are forwarded to the
 * engine by the runtime.
 */
namespace FCEngine
{
    using System;
    using System.Reflection;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// DefaultMember names ID, which matches DispId 0 on the ID property, so late-bound callers
    /// reading the object's default value get the page ID.
    /// </summary>
    [DefaultMember("ID"), Guid("8000200F-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10c0), ComImport]
    public interface IFCPage
    {
        [DispId(0)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)] get; }
        /// <summary>
        /// Index is a property separate from ID, so a page's position need not equal its
        /// identifier; IFCPages.Move works in terms of indexes.
        /// </summary>
        [DispId(1)]
        int Index { [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(2)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(3), ComAliasName("FCEngine.PageTypeEnum")]
        PageTypeEnum Type { [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("FCEngine.PageTypeEnum")] get; }
        /// <summary>
        /// Image and ReadOnlyImage are two separate getters returning the same interface type, and
        /// the declaration alone does not restrict what a caller does with either result.
        /// </summary>
        [DispId(4)]
        IFCImageDocument Image { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(5)]
        IFCImageDocument ReadOnlyImage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The transformation kind is passed as ImageTransformationEnum, marshaled as its
        /// underlying integer; ComAliasName only records the type-library name of the enum.
        /// </summary>
        [DispId(6), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void TransformImage([In, ComAliasName("FCEngine.ImageTransformationEnum")] ImageTransformationEnum TransformationType);
        [DispId(7)]
        IFCBlocks Blocks { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(8)]
        IFCFieldValue KeyValue { [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(9)]
        bool IsAnalyzed { [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [DispId(10)]
        bool IsRecognized { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] get; }
        /// <summary>
        /// LayoutSection returns the IFCLayoutSection interface, which in turn exposes its own
        /// Pages and Fields collections.
        /// </summary>
        [DispId(11)]
        IFCLayoutSection LayoutSection { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(12)]
        IFCLayoutPage LayoutPage { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCBlock AsBlock();
        [DispId(14)]
        string ErrorText { [DispId(14), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(15)]
        string WarningText { [DispId(15), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        /// <summary>
        /// DispId 0x10 is 16, continuing the sequence after WarningText at 15.
        /// </summary>
        [DispId(0x10), ComAliasName("FCEngine.RotationTypeEnum")]
        RotationTypeEnum ImageRotation { [DispId(0x10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: ComAliasName("FCEngine.RotationTypeEnum")] get; }
    }
}
