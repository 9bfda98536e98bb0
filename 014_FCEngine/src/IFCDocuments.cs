/*
 * Declares the COM collection interface over documents. It offers lookup by position or by ID,
 * deletion, moving an entry from one position to another, and merging or splitting groups of
 * documents named by ID.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace FCEngine
{
    [ComImport]
    [Guid("8000200C-0000-48FF-9197-57B7554849BA")]
    [TypeLibType(4288)]
    public interface IFCDocuments
    {
        [IndexerName("Element")]
        [DispId(0)]
        IFCDocument this[[In] int Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(2)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(2)]
            get;
        }
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        IFCDocument Item([In] int Index);
        [DispId(4)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        void DeleteAll();
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        [DispId(6)]
        IFCDocument FindByID([In] int ID);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void Move([In] int OldPos, [In] int NewPos);

        /// <summary>
        /// Merge and Disassemble take their IDs as an IFCLongsCollection, which callers can create
        /// with IFCEngine.CreateLongsCollection. Merge hands back an IFCDocument as an interface
        /// pointer.
        /// </summary>
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCDocument Merge([In][MarshalAs(UnmanagedType.Interface)]IFCLongsCollection DocIds);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(9)]
        void Disassemble([In][MarshalAs(UnmanagedType.Interface)]IFCLongsCollection DocIds);
    }
}
