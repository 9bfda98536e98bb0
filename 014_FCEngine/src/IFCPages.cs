/*
 * Declares the engine's COM collection of pages, with indexed access through the Element indexer
 * and Item, a Count, and Move for reordering pages by index.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;

    [ComImport, Guid("80002010-0000-48FF-9197-57B7554849BA"), TypeLibType((short) 0x10c0)]
    public interface IFCPages
    {
        [IndexerName("Element"), DispId(0)]
        IFCPage this[[In] int Index] { [DispId(0), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)] get; }
        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCPage Item([In] int Index);
        /// <summary>
        /// Both indexes are plain ints with no check on this side, so how out-of-range values are
        /// handled is left to the engine.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Move([In] int OldIndex, [In] int NewIndex);
    }
}
