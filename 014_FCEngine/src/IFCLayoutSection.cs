/*
 * Declares the COM interface through which managed code reads and edits one layout section held by
 * the external engine. It covers the section's identity, name, comment and enabled flag, the
 * pages, fields and document definition it links to, and its validation state. The interface is
 * marked ComImport and every accessor is runtime-implemented, so no managed code runs here and
 * each call is forwarded to the COM object behind the reference. Validation is exposed as Check
 * plus the IsValid, Errors and Warnings members, which are separate engine calls with no order
 * enforced on the managed side.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    /// <summary>
    /// The Guid must equal the interface identifier the engine registers, because COM looks up the
    /// interface by this value; changing it makes casting the object to this interface fail.
    /// </summary>
    [ComImport, Guid("80002005-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10c0)]
    public interface IFCLayoutSection
    {
        /// <summary>
        /// For a ComImport interface, members map to native slots in declaration order. Inserting,
        /// removing or reordering members shifts every later slot, so calls reach the wrong native
        /// method. DispId values only steer late-bound calls.
        /// </summary>
        [DispId(1)]
        int ID { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        /// <summary>
        /// Strings cross as BSTRs in both directions, and In on the setter marks the value as
        /// passed into the engine only.
        /// </summary>
        [DispId(2)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(3)]
        string Comment { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
        [DispId(4)]
        bool Enabled { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)] [param: In] set; }
        /// <summary>
        /// Pages, DocumentDefinition, Fields and FlexibleDescription have getters only, so any
        /// change to them goes through the returned interface rather than through a setter here.
        /// </summary>
        [DispId(5)]
        IFCSectionPages Pages { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(6)]
        IFCDocumentDefinition DocumentDefinition { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(7)]
        IFCLayoutFields Fields { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(8)]
        IFCFlexibleDescription FlexibleDescription { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// The path is passed in as a BSTR and the result comes back as an interface reference.
        /// This is separate from the FlexibleDescription getter at DispId 8.
        /// </summary>
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCFlexibleDescription LoadFlexibleDescription([In, MarshalAs(UnmanagedType.BStr)] string Path);
        [DispId(10)]
        int Modification { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(10)] get; }
        [DispId(11)]
        bool IsValid { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)] get; }
        /// <summary>
        /// Check is a method returning bool, while IsValid is a read-only property; each is a
        /// distinct engine call with its own DispId, and neither takes arguments.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(12)]
        bool Check();
        [DispId(13)]
        IFCStringsCollection Errors { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(13)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(14)]
        IFCStringsCollection Warnings { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(14)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// Both accessors carry an extra TypeLibFunc flag that no other member has; keep it when
        /// editing so the declaration still matches the type library.
        /// </summary>
        [DispId(15)]
        string DictionaryPath { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15), TypeLibFunc(0x40)] [return: MarshalAs(UnmanagedType.BStr)] get; [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(15), TypeLibFunc(0x40)] [param: In, MarshalAs(UnmanagedType.BStr)] set; }
    }
}
