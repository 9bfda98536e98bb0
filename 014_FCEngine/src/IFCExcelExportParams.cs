/*
 * Declares a COM interface, matched to a native type by its GUID, with two read-write spreadsheet
 * export settings: whether value types are kept and which file format is written.
 */
namespace FCEngine
{
    using System;
    using System.Runtime.InteropServices;
    using System.Runtime.CompilerServices;

    [TypeLibType(4288)]
    [ComImport]
    [Guid("8000202D-0000-48FF-9197-57B7554849BA")]
    public interface IFCExcelExportParams
    {
        /// <summary>
        /// The getter and setter share dispatch ID 1, so late-bound callers reach both through one
        /// property name.
        /// </summary>
        [DispId(1)]
        bool PreserveValueTypes { [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(1)] [param: In] set; }
        [DispId(2), ComAliasName("FCEngine.XLFileFormatEnum")]
        XLFileFormatEnum XLFileFormat { [return: ComAliasName("FCEngine.XLFileFormatEnum")] [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] get; [MethodImpl(MethodImplOptions.InternalCall), DispId(2)] [param: In] [param: ComAliasName("FCEngine.XLFileFormatEnum")] set; }
    }
}
