/*
 * Declares a COM collection of field values with access by index and Item, Count, Add of an
 * existing value, Delete by index, DeleteAll, and CopyFrom from another collection of the same
 * interface.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [Guid("8000201E-0000-48FF-9197-57B7554849BA"), ComImport]
    public interface IFCFieldValues
    {
        /// <summary>
        /// Dispatch ID 0 makes the indexer the default member for late-bound callers, and
        /// IndexerName gives it the metadata name Element.
        /// </summary>
        [DispId(0), IndexerName("Element")]
        IFCFieldValue this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// Add takes an existing IFCFieldValue and returns nothing, unlike IFCFieldInstances.Add,
        /// which returns the field it adds.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Add([In, MarshalAs(UnmanagedType.Interface)] IFCFieldValue Value);

        [DispId(2)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }
        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCFieldValue Item([In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(4)]
        void Delete([In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall), DispId(5)]
        void DeleteAll();
        [MethodImpl(MethodImplOptions.InternalCall), DispId(6)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IFCFieldValues From);
    }
}
