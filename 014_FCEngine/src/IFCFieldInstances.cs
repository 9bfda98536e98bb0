/*
 * Declares a COM collection of a field's instances, with access by index, Add, Count, Item and
 * Delete.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288), ComImport]
    [Guid("80002018-0000-48FF-9197-57B7554849BA")]
    public interface IFCFieldInstances
    {
        /// <summary>
        /// Dispatch ID 0 makes the indexer the default member for late-bound callers, and
        /// IndexerName gives it the metadata name Element; Item, with ID 3, takes the same index.
        /// </summary>
        [DispId(0), IndexerName("Element")]
        IFCField this[[In] int Index] { [MethodImpl(MethodImplOptions.InternalCall), DispId(0)] [return: MarshalAs(UnmanagedType.Interface)] get; }

        /// <summary>
        /// When a caller leaves out Index, -1 is passed, and the field that is added comes back as
        /// an interface pointer.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCField Add([In] int Index = -1);
        [DispId(2)]
        int Count { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; }

        [DispId(3)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCField Item([In] int Index);

        [DispId(4), MethodImpl(MethodImplOptions.InternalCall)]
        void Delete([In] int Index);
    }
}
