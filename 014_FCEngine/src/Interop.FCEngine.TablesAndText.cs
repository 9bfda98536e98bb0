/*
 * Declares managed views of COM interfaces from a native forms engine. They cover rule-check
 * errors, section page lists, separator and static-text recognition parameters, string
 * collections, table blocks with their columns and horizontal separators, and formatted text with
 * its export settings. No managed code runs here: each member is a runtime stub that forwards the
 * call through the native object's vtable, so instances come from the engine as runtime callable
 * wrappers. The interfaces link through their return types, for example a rule error leads to its
 * rule and fields, and a table block leads to its columns and cell blocks. Slots follow
 * declaration order, so members must not be reordered.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FCEngine
{
    /// <summary>
    /// The Guid is the interface ID used in QueryInterface when a native object is cast to this
    /// type. TypeLibType 0x10C0 combines the dual, nonextensible and dispatchable flags, so callers
    /// can bind early through the vtable or late through IDispatch by DispId.
    /// </summary>
    [ComImport, Guid("8000201F-0000-48FF-9197-57B7554849BA"), TypeLibType((short)0x10C0)]
    public interface IFCRuleError
    {
        [DispId(1)]
        string Text {
            // The engine hands back a BSTR, which the marshaller copies into a managed string and
            // then frees.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// ComAliasName only records the type library name of the enum; the value crosses the
        /// boundary as its underlying integer.
        /// </summary>
        [DispId(2), ComAliasName("FCEngine.RuleErrorSeverityEnum")]
        RuleErrorSeverityEnum Severity {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
            [return: ComAliasName("FCEngine.RuleErrorSeverityEnum")]
            get;
        }

        [DispId(3)]
        bool IsFormatError {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
            get;
        }

        [DispId(4)]
        bool Checked {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
            get;
        }

        [DispId(5)]
        IFCRule Rule {
            // The returned interface pointer is wrapped in a runtime callable wrapper; a null
            // pointer from the engine arrives as null.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(5)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(6)]
        IFCField FieldToFocus {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Unlike FieldToFocus, which yields a single field, this returns a collection of fields
        /// tied to the error.
        /// </summary>
        [DispId(7)]
        IFCFields Fields {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(8)]
        IFCField Context {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(8)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }
    }

    /// <summary>
    /// Exposes only Count and Item with no enumerator, so callers walk the errors with an indexed
    /// loop bounded by Count.
    /// </summary>
    [ComImport, TypeLibType((short)0x10C0), Guid("80002014-0000-48FF-9197-57B7554849BA")]
    public interface IFCRuleErrors
    {
        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            get;
        }

        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCRuleError Item([In] int Index);
    }

    [ComImport, TypeLibType((short)0x10C0), Guid("80002038-0000-48FF-9197-57B7554849BA")]
    public interface IFCSectionPages
    {
        /// <summary>
        /// DispId 0 makes this indexer the default member for late-bound callers.
        /// IndexerName("Element") compiles its accessor as get_Element, because the default name
        /// Item would clash with the Item method declared below.
        /// </summary>
        [IndexerName("Element"), DispId(0)]
        IFCLayoutPage this[[In] int Index] {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(2)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
            get;
        }

        /// <summary>
        /// Reaches the same kind of page as the indexer, but under its own DispId and vtable slot.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCLayoutPage Item([In] int Index);
    }

    [ComImport, Guid("80002044-0000-48FF-9197-57B7554849BA"), TypeLibType((short)0x10C0)]
    public interface IFCSeparatorRecognitionParams
    {
        [DispId(1), ComAliasName("FCEngine.BlackSeparatorTypeEnum")]
        BlackSeparatorTypeEnum Type {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: ComAliasName("FCEngine.BlackSeparatorTypeEnum")]
            get;
            // Type can be set, while Direction below has only a getter, so this interface cannot
            // change the direction.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [param: In]
            [param: ComAliasName("FCEngine.BlackSeparatorTypeEnum")]
            set;
        }

        [DispId(2), ComAliasName("FCEngine.BlackSeparatorDirectionEnum")]
        BlackSeparatorDirectionEnum Direction {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
            [return: ComAliasName("FCEngine.BlackSeparatorDirectionEnum")]
            get;
        }
    }

    [ComImport, Guid("8000203E-0000-48FF-9197-57B7554849BA"), TypeLibType((short)0x10C0)]
    public interface IFCStaticTextRecognitionParams
    {
        [DispId(1)]
        string Value {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
            // The managed string is converted to a BSTR for the call.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
        }

        [DispId(2)]
        int MaxErrors {
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
            // Sets the error limit used with Value; the interface declares no range check on the
            // integer.
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            set;
        }
    }

    [ComImport, TypeLibType((short)0x10C0), Guid("80001000-0000-48FF-9197-57B7554849BA")]
    public interface IFCStringsCollection
    {
        [IndexerName("Element"), DispId(0)]
        string this[[In] int Index] {
            // The setter is declared before the getter. Keep that order, because accessor order
            // fixes the vtable slots the runtime calls.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
            [param: In]
            [param: MarshalAs(UnmanagedType.BStr)]
            set;
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(0)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(1)]
        int Count {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            get;
        }

        /// <summary>
        /// Method form of the indexer read, with a separate DispId so late-bound callers can use
        /// either one.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
        [return: MarshalAs(UnmanagedType.BStr)]
        string Item([In] int Index);
        /// <summary>
        /// The value comes first and the position second, the reverse of the indexer's
        /// index-then-value shape.
        /// </summary>
        [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Insert([In, MarshalAs(UnmanagedType.BStr)] string Value, [In] int Index);
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Add([In, MarshalAs(UnmanagedType.BStr)] string Value);
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete([In] int Index);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        void DeleteAll();
        /// <summary>
        /// The source collection is passed as a COM interface pointer, so it must be an
        /// engine-backed collection rather than a managed list.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void CopyFrom([In, MarshalAs(UnmanagedType.Interface)] IFCStringsCollection From);
    }

    [ComImport, TypeLibType((short)0x10C0), Guid("80002029-0000-48FF-9197-57B7554849BA")]
    public interface IFCTableBlock
    {
        [DispId(2)]
        int RowsCount {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
            get;
        }

        [IndexerName("Cell"), DispId(3)]
        IFCBlock this[[In] int I, [In] int J] {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(4)]
        IFCTableColumns Columns {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(4)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(5)]
        IFCLongsCollection HSeparators {
            [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Finds a cell by the coordinates X and Y instead of by row and column indices, unlike the
        /// Cell indexer.
        /// </summary>
        [DispId(7), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCBlock FindCellBlock([In] int X, [In] int Y);
        /// <summary>
        /// Takes a horizontal coordinate and returns the resulting IFCTableColumn, whose LeftBorder
        /// and RightBorder can then be read.
        /// </summary>
        [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCTableColumn AddColumn([In] int X);
        /// <summary>
        /// Columns are removed by an X coordinate, not by their index in Columns.
        /// </summary>
        [DispId(9), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void DeleteColumn([In] int X);
        /// <summary>
        /// Separators are added and removed by a Y coordinate; the HSeparators collection exposes
        /// the current set.
        /// </summary>
        [DispId(10), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void AddHSeparator([In] int Y);
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(11)]
        void DeleteHSeparator([In] int Y);
    }

    [ComImport, TypeLibType((short)0x10C0), Guid("80002048-0000-48FF-9197-57B7554849BA")]
    public interface IFCTableColumn
    {
        /// <summary>
        /// Only LayoutField can be assigned; the borders have getters only and are set through the
        /// owning table block.
        /// </summary>
        [DispId(1)]
        IFCLayoutField LayoutField {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
            [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            [param: MarshalAs(UnmanagedType.Interface)]
            set;
        }

        [DispId(2)]
        int LeftBorder {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
            get;
        }

        [DispId(3)]
        int RightBorder {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
            get;
        }
    }

    /// <summary>
    /// Indexed by Item over Count, like the other collection interfaces here.
    /// </summary>
    [ComImport, Guid("80002049-0000-48FF-9197-57B7554849BA"), TypeLibType((short)0x10C0)]
    public interface IFCTableColumns
    {
        [DispId(1)]
        int Count {
            [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        [return: MarshalAs(UnmanagedType.Interface)]
        IFCTableColumn Item([In] int Index);
    }

    [ComImport, Guid("8000201B-0000-48FF-9197-57B7554849BA"), TypeLibType((short)0x10C0)]
    public interface IFCText
    {
        [DispId(1)]
        string Text {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        /// <summary>
        /// PlainText is a second string view of the same text, alongside Text above.
        /// </summary>
        [DispId(2)]
        string PlainText {
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.BStr)]
            get;
        }

        [DispId(3)]
        int Length {
            [DispId(3), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            get;
        }

        /// <summary>
        /// Inserts another IFCText object at Pos rather than a raw string, so its character
        /// parameters can travel with it.
        /// </summary>
        [DispId(4), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Insert([In, MarshalAs(UnmanagedType.Interface)] IFCText Text, [In] int Pos);
        /// <summary>
        /// The range is given by two positions, From and To, not by a start and a length.
        /// </summary>
        [DispId(5), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
        void Delete([In] int From, [In] int To);
        /// <summary>
        /// Params is passed by value and marked Out, so the caller supplies an existing
        /// IFCCharParams object for the engine to fill; no new object comes back.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(6)]
        void GetCharParams([In] int Pos, [Out, MarshalAs(UnmanagedType.Interface)] IFCCharParams Params);
        /// <summary>
        /// Applies Params to Count characters from Pos. Mask is an int without an In attribute, but
        /// as a value type it is still passed into the call.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(7)]
        void SetCharParams([In] int Pos, [In] int Count, [In, MarshalAs(UnmanagedType.Interface)] IFCCharParams Params, int Mask);
        [DispId(8)]
        IFCCharParams DefaultCharParams {
            [DispId(8), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        /// <summary>
        /// Takes a position and a mask and returns a position as an int.
        /// </summary>
        [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(9)]
        int NextGroup([In] int Pos, [In] int Mask);
    }

    /// <summary>
    /// Pairs the text content with a read-only TextType; neither property has a setter here.
    /// </summary>
    [ComImport, TypeLibType((short)0x10C0), Guid("80002025-0000-48FF-9197-57B7554849BA")]
    public interface IFCTextBlock
    {
        [DispId(1)]
        IFCText Text {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: MarshalAs(UnmanagedType.Interface)]
            get;
        }

        [DispId(2), ComAliasName("FCEngine.TextTypeEnum")]
        TextTypeEnum TextType {
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [return: ComAliasName("FCEngine.TextTypeEnum")]
            get;
        }
    }

    /// <summary>
    /// Every property here has both a getter and a setter, so callers can configure the code page
    /// type, the code page and the encoding before export.
    /// </summary>
    [ComImport, TypeLibType((short)0x10C0), Guid("8000202C-0000-48FF-9197-57B7554849BA")]
    public interface IFCTextExportParams
    {
        [DispId(1), ComAliasName("FCEngine.CodePageTypeEnum")]
        CodePageTypeEnum CodePageType {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(1)]
            [return: ComAliasName("FCEngine.CodePageTypeEnum")]
            get;
            [DispId(1), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            [param: ComAliasName("FCEngine.CodePageTypeEnum")]
            set;
        }

        [DispId(2), ComAliasName("FCEngine.CodePageEnum")]
        CodePageEnum CodePage {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(2)]
            [return: ComAliasName("FCEngine.CodePageEnum")]
            get;
            [DispId(2), MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime)]
            [param: In]
            [param: ComAliasName("FCEngine.CodePageEnum")]
            set;
        }

        [DispId(3), ComAliasName("FCEngine.TextEncodingTypeEnum")]
        TextEncodingTypeEnum EncodingType {
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
            [return: ComAliasName("FCEngine.TextEncodingTypeEnum")]
            get;
            // The In and ComAliasName attributes are listed in the opposite order from the other
            // setters, which has no effect on marshalling.
            [MethodImpl(MethodImplOptions.InternalCall, MethodCodeType=MethodCodeType.Runtime), DispId(3)]
            [param: ComAliasName("FCEngine.TextEncodingTypeEnum")]
            [param: In]
            set;
        }
    }
}
