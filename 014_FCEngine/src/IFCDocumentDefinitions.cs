/*
 * Declares the COM collection interface over document definitions. Callers can index or look up
 * entries by position or name, add one from a name, a checkout flag and a prototype, import from a
 * typed source and path, delete entries or single versions, and reach a project and a path string.
 * Like the other imported interfaces, it dispatches by declaration order, so members must not be
 * reordered.
 */
using System;
using System.Runtime.InteropServices;
using System.Runtime.CompilerServices;
namespace FCEngine
{
    [ComImport]
    [TypeLibType(4288)]
    [Guid("80002006-0000-48FF-9197-57B7554849BA")]
    public interface IFCDocumentDefinitions
    {
        /// <summary>
        /// IndexerName exposes the indexer to other languages as a property named Element. DispId 0
        /// makes it the default member, so late-bound callers can index the collection directly.
        /// </summary>
        [IndexerName("Element")]
        [DispId(0)]
        IFCDocumentDefinition this[[In] int Index]
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// The prototype travels as a COM interface pointer of the same interface that Add returns.
        /// </summary>
        [DispId(1)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCDocumentDefinition Add([In][MarshalAs(UnmanagedType.BStr)]string Name, [In] bool CheckOut, [In][MarshalAs(UnmanagedType.Interface)]IFCDocumentDefinition Prototype);
        [DispId(2)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void Import([In][ComAliasName("FCEngine.DocumentDefinitionImportSourceEnum")]DocumentDefinitionImportSourceEnum Type,[In][MarshalAs(UnmanagedType.BStr)]string Path);

        [DispId(3)]
        int Count
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(3)]
            get;
        }
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(4)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCDocumentDefinition Item([In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(5)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCDocumentDefinition FindByName([In][MarshalAs(UnmanagedType.BStr)]string Name);
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(6)]
        void Delete([In] int Index);
        /// <summary>
        /// DeleteVersion takes both a position and a version number, matching the Version property
        /// on IFCDocumentDefinition.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall)]
        [DispId(7)]
        void DeleteVersion([In] int Index, [In] int Version);
        [DispId(8)]
        [MethodImpl(MethodImplOptions.InternalCall)]
        void DeleteAll();
        [DispId(9)]
        FCProject Project
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(9)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
        [DispId(10)]
        string Path
        {
            [MethodImpl(MethodImplOptions.InternalCall)]
            [DispId(10)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }
    }
}
