/*
 * Declares a COM interface for one field, exposing its names, type, value, child fields, document,
 * page, instances, layout field, blocks and suggestion strings. Related objects come back as COM
 * interface pointers, so a caller can walk from a field to its value, to its Children (an
 * IFCFields collection of further fields) or to its Instances. Every property is read-only, and
 * ApplySuggest, which takes a single string, is the only method.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [Guid("8000200D-0000-48FF-9197-57B7554849BA")]
    [ComImport]
    public interface IFCField
    {
        /// <summary>
        /// Name and FullName both come back as BSTRs that interop turns into managed strings.
        /// </summary>
        [DispId(1)]
        string Name { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(2)]
        string FullName { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [return: MarshalAs(UnmanagedType.BStr)] get; }
        [DispId(3), ComAliasName("FCEngine.FieldTypeEnum")]
        FieldTypeEnum Type { [return: ComAliasName("FCEngine.FieldTypeEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; }
        [DispId(4)]
        IFCFieldValue Value { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(5)]
        IFCFields Children { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(6)]
        IFCDocument Document { [MethodImpl(MethodImplOptions.InternalCall), DispId(6)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(7)]
        IFCPage Page { [MethodImpl(MethodImplOptions.InternalCall), DispId(7)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(8)]
        IFCFieldInstances Instances { [MethodImpl(MethodImplOptions.InternalCall), DispId(8)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(9)]
        IFCLayoutField LayoutField { [MethodImpl(MethodImplOptions.InternalCall), DispId(9)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(10)]
        IFCBlocks Blocks { [MethodImpl(MethodImplOptions.InternalCall), DispId(10)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(11)]
        IFCStringsCollection Suggests { [MethodImpl(MethodImplOptions.InternalCall), DispId(11)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// ApplySuggest takes dispatch ID 12, right after the eleven properties, and passes its
        /// argument in as a BSTR.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(12)]
        void ApplySuggest([In, MarshalAs(UnmanagedType.BStr)] string suggest);
    }
}
