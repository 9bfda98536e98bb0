/*
 * Declares a COM collection of fields that is read by position through the indexer or Item, sized
 * by Count, and searched by name through get_ItemByName.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [Guid("8000200E-0000-48FF-9197-57B7554849BA"), ComImport]
    public interface IFCFields
    {
        [DispId(0), IndexerName("Element")]
        IFCField this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        [DispId(1)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCField Item([In] int Index);
        /// <summary>
        /// The name argument is passed in as a BSTR, the matching field comes back as an interface
        /// pointer, and dispatch ID 3 follows Item's 2.
        /// </summary>
        [SpecialName, DispId(3), MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCField get_ItemByName([In, MarshalAs(UnmanagedType.BStr)] string Name);
    }
}
