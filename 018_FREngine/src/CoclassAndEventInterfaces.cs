/*
 * Declares managed COM interop types for a native page-recognition engine. Each coclass interface
 * pairs a plain name with the I-interface it inherits and, through CoClass, with the class that C#
 * creates when code writes new on that interface name. The I-interfaces list the members that
 * managed code can call on the native objects. The parameter and return types those members use
 * are declared as empty ComImport interfaces, so references to them can only be held and handed
 * back. The event interfaces have no members, so no event can be subscribed through them.
 */
using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace FREngine
{
    /// <summary>
    /// The coclass interfaces (each its I… interface, as tlbimp makes them), the interfaces of the *Class coclasses,
    /// the .NET event interfaces of the connection points and the parameter types of the page members.
    /// </summary>
    [ComImport, Guid("9000109D-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentFootNoteClass))]
    public interface DocumentFootNote : IDocumentFootNote { }

    /// <summary>
    /// As with the footnote type above, new DocumentFootNoteSeries() yields a
    /// DocumentFootNoteSeriesClass instance typed as this interface, and the Guid binds it to the
    /// matching native interface identity.
    /// </summary>
    [ComImport, Guid("9000109C-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentFootNoteSeriesClass))]
    public interface DocumentFootNoteSeries : IDocumentFootNoteSeries { }

    [ComImport, Guid("90001095-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentFootNoteSeriesCollectionClass))]
    public interface DocumentFootNoteSeriesCollection : IDocumentFootNoteSeriesCollection { }

    [ComImport, Guid("9000108F-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentInformationDictionaryClass))]
    public interface DocumentInformationDictionary : IDocumentInformationDictionary { }

    [ComImport, Guid("9000109B-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentRunningTitleTemplateClass))]
    public interface DocumentRunningTitleTemplate : IDocumentRunningTitleTemplate { }

    [ComImport, Guid("90001094-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentRunningTitleTemplatesClass))]
    public interface DocumentRunningTitleTemplates : IDocumentRunningTitleTemplates { }

    [ComImport, Guid("90001098-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentTextSectionClass))]
    public interface DocumentTextSection : IDocumentTextSection { }

    [ComImport, Guid("90001093-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentTextSectionsClass))]
    public interface DocumentTextSections : IDocumentTextSections { }

    [ComImport, Guid("90001099-0000-1056-976E-008048D53AE3"), CoClass(typeof(DocumentTextStreamClass))]
    public interface DocumentTextStream : IDocumentTextStream { }

    [ComImport, Guid("90001030-0000-1056-976E-008048D53AE3"), CoClass(typeof(EnumDictionaryWordsClass))]
    public interface EnumDictionaryWords : IEnumDictionaryWords { }

    [ComImport, Guid("90001072-0000-1056-976E-008048D53AE3"), CoClass(typeof(ExternalDictionaryDescriptionClass))]
    public interface ExternalDictionaryDescription : IExternalDictionaryDescription { }
    /// <summary>
    /// FRPage also inherits IFRPageEvents_Event, but that interface declares no events, so a page
    /// exposes only the IFRPage members.
    /// </summary>
    [ComImport, Guid("90001081-0000-1056-976E-008048D53AE3"), CoClass(typeof(FRPageClass))]
    public interface FRPage : IFRPage, IFRPageEvents_Event { }

    /// <summary>
    /// Same pattern as FRPage: FRPages carries the IFRPages members plus the empty pages event
    /// interface.
    /// </summary>
    [ComImport, Guid("900010A2-0000-1056-976E-008048D53AE3"), CoClass(typeof(FRPagesClass))]
    public interface FRPages : IFRPages, IFRPagesEvents_Event { }

    [ComImport, Guid("900010A3-0000-1056-976E-008048D53AE3"), CoClass(typeof(FRRectangleClass))]
    public interface FRRectangle : IFRRectangle { }

    [ComImport, Guid("900010A4-0000-1056-976E-008048D53AE3"), CoClass(typeof(FontFormattingStyleClass))]
    public interface FontFormattingStyle : IFontFormattingStyle { }

    [ComImport, Guid("900010A5-0000-1056-976E-008048D53AE3"), CoClass(typeof(FontFormattingStylesClass))]
    public interface FontFormattingStyles : IFontFormattingStyles { }

    /// <summary>
    /// IFRPages carries the same Guid as the FRPages coclass interface, so both map to one native
    /// interface identity.
    /// </summary>
    [ComImport, Guid("900010A2-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface IFRPages
    {
        /// <summary>
        /// Without an InterfaceType attribute, a ComImport interface is treated as dual, and
        /// early-bound calls go by declaration order. Moving or inserting a member here shifts
        /// which native slot each call reaches; the DispId values serve only late-bound calls.
        /// </summary>
        [DispId(3)] void Remove(int index);
        /// <summary>
        /// The new order is passed as a native LongsCollection reference rather than a managed
        /// array, so it has to be an object obtained from the engine.
        /// </summary>
        [DispId(4)] void Renumber([MarshalAs(UnmanagedType.Interface)] LongsCollection newOrder);
        [DispId(5)] void Swap(int firstIndex, int secondIndex);
        /// <summary>
        /// Returns an int index for the given page; the page reference is marshaled in only.
        /// </summary>
        [DispId(6)] int Find([In, MarshalAs(UnmanagedType.Interface)] FRPage page);
        /// <summary>
        /// Returns the page at an index as an interface reference on the native object.
        /// </summary>
        [DispId(7)] [return: MarshalAs(UnmanagedType.Interface)] FRPage Item([In] int index);
    }

    [ComImport, Guid("900010A3-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface IFRRectangle
    {
        /// <summary>
        /// Sets all four bounds in one call, each passed in as an int.
        /// </summary>
        [DispId(5)] void SetRectangle([In] int Left, [In] int Top, [In] int Width, [In] int Height);
    }

    [ComImport, Guid("900010A4-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface IFontFormattingStyle
    {
        /// <summary>
        /// The font name crosses as a BSTR, and the family as FontTypeEnum, which ComAliasName ties
        /// to the type library's enum of that name.
        /// </summary>
        [DispId(18)] void SetFont([In, MarshalAs(UnmanagedType.BStr)] string FontName, [ComAliasName("FREngine.FontTypeEnum"), In] FontTypeEnum fontFamily);
    }

    [ComImport, Guid("900010A5-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface IFontFormattingStyles
    {
        /// <summary>
        /// Looks a style up by position, whereas FindItemById below looks it up by its Id.
        /// </summary>
        [DispId(3)] [return: MarshalAs(UnmanagedType.Interface)] FontFormattingStyle Item([In] int index);
        [DispId(4)] [return: MarshalAs(UnmanagedType.Interface)] FontFormattingStyle FindItemById([In] int Id);
        /// <summary>
        /// Creates a new style and returns it as a FontFormattingStyle reference.
        /// </summary>
        [DispId(5)] [return: MarshalAs(UnmanagedType.Interface)] FontFormattingStyle CreateStyle();
    }

    /// <summary>.NET event interfaces of the page and pages connection points (no members: no provider here).</summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IFRPageEvents_Event { }

    /// <summary>
    /// The D-prefixed variants are likewise empty. ComVisible(false) keeps all four out of COM
    /// exposure, and FHidden marks them hidden in type-library browsers.
    /// </summary>
    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface DIFRPageEvents_Event { }

    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface IFRPagesEvents_Event { }

    [ComVisible(false), TypeLibType(TypeLibTypeFlags.FHidden)]
    public interface DIFRPagesEvents_Event { }

    /// <summary>
    /// A member-less ComImport interface: a value of this type can only be held and passed back to
    /// the engine, as Renumber does with LongsCollection. Calling anything on it would need members
    /// declared here.
    /// </summary>
    [ComImport, Guid("900010A6-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface FRDocument { }

    [ComImport, Guid("900010A7-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface PageProcessingParams { }

    [ComImport, Guid("900010A8-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface SynthesisParamsForPage { }

    [ComImport, Guid("900010A9-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface LongsCollection { }

    [ComImport, Guid("900010AA-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface Region { }

    [ComImport, Guid("900010AB-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface DocumentInformationDictionaryItem { }

    [ComImport, Guid("900010AC-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface ParagraphPairsCollection { }

    [ComImport, Guid("900010AD-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface FuzzyString { }

    [ComImport, Guid("900010AE-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface FuzzyStringsCollection { }

    [ComImport, Guid("900010AF-0000-1056-976E-008048D53AE3"), TypeLibType((short)4288)]
    public interface IDictionaryDescription { }

    /// <summary>Stage of page processing reported by the page and document events.</summary>
    public enum PageProcessingStageEnum
    {
        /// <summary>
        /// The three stages take the implicit values 0, 1 and 2 in declaration order, so reordering
        /// them changes the numbers reported.
        /// </summary>
        PPS_Analysis,
        PPS_Recognition,
        PPS_Synthesis
    }
}
