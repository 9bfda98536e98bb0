/*
 * Wraps a COM page collection whose extern members reorder and look up pages in the native object.
 * Remove, Swap and Renumber change page positions, Find takes a page and returns an int, and Item
 * takes an int index and returns a page.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    [ComImport]
    [ClassInterface((short)0)]
    [ComSourceInterfaces("FREngine.DIFRPagesEvents\x0000FREngine.IFRPagesEvents\x0000\x0000")]
    [Guid("90002072-0000-1056-976E-008048D53AE3")]
    public class FRPagesClass : IFRPages, FRPages, DIFRPagesEvents_Event, IFRPagesEvents_Event
    {
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(3)]
        public virtual extern void Remove(int index);
        /// <summary>
        /// newOrder is a LongsCollection of indices, passed across as a COM interface.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        public virtual extern void Renumber([MarshalAs(UnmanagedType.Interface)] LongsCollection newOrder);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        public virtual extern void Swap(int firstIndex, int secondIndex);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        public virtual extern int Find([In, MarshalAs(UnmanagedType.Interface)] FRPage page);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        [return: MarshalAs(UnmanagedType.Interface)]
        public virtual extern FRPage Item([In] int index);
    }
}
