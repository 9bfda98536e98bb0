/*
 * Declares the COM collection of layout sections held by the engine, giving indexed access through
 * both the Element indexer and Item, a Count, and Add for appending a section object.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, TypeLibType((short) 0x10c0), Guid("80002007-0000-48FF-9197-57B7554849BA")]
    public interface IFCLayoutSections
    {
        /// <summary>
        /// IndexerName renames the C# indexer to Element in metadata, and DispId 0 makes it the
        /// default member for late-bound callers; the index base is decided by the engine.
        /// </summary>
        [IndexerName("Element"), DispId(0)]
        IFCLayoutSection this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Add([In, MarshalAs(UnmanagedType.Interface)] IFCLayoutSection Section);
        [DispId(2)]
        int Count { [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] get; }
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutSection Item([In] int Index);
    }
}
