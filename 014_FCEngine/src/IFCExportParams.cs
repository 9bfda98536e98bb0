/*
 * Declares a COM interface for general export settings: a read-only destination type, three
 * read-write flags, a nested file-export settings object and a CopyFrom call that takes another
 * object of the same interface. Calls go through runtime COM interop, so the order of the members
 * here fixes their call slots and must match the native layout.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [ComImport]
    [Guid("80002009-0000-48FF-9197-57B7554849BA")]
    public interface IFCExportParams
    {
        [DispId(1), ComAliasName("FCEngine.ExportDestinationTypeEnum")]
        ExportDestinationTypeEnum DestinationType { [return: ComAliasName("FCEngine.ExportDestinationTypeEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; }
        [DispId(2)]
        bool DeleteExportedDocuments { [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [param: In] set; }
        [DispId(3)]
        bool IgnoreRuleErrors { [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(3)] [param: In] set; }
        [DispId(4)]
        bool IgnoreDocumentDefinitionExportParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(4)] [param: In] set; }
        [DispId(5)]
        IFCFileExportParams FileExportParams { [MethodImpl(MethodImplOptions.InternalCall), DispId(5)] [return: MarshalAs(UnmanagedType.Interface)] get; }
        /// <summary>
        /// CopyFrom uses dispatch ID 50, well apart from the property IDs 1 to 5, and receives its
        /// source as a COM interface pointer.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall), DispId(50)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IFCExportParams From);
    }
}
