/*
 * Declares managed views of COM interfaces so .NET code can call into a native engine through
 * runtime-callable wrappers. One IUnknown-based callback interface receives rectangle, percentage
 * and tip reports, and each report carries a by-reference flag that the receiver may change and
 * the caller reads back. Two delegate types repeat two of those callback signatures so handlers
 * can be bound to them. The other interfaces are reached both by vtable slot and by DispId, and
 * most of them hand out child objects by integer index: series collection to series to footnote,
 * section collection to section to text stream, and template collection to template. No state is
 * held on the managed side, and every call is converted by the interop marshaler.
 */
namespace FREngine
{

  #region TLB Interface definitions 
  /// <summary>
  /// This interface is IUnknown-only, so the runtime binds calls purely by vtable slot: the first
  /// declared method takes the slot right after IUnknown's three, and the rest follow in
  /// declaration order. Moving or inserting a method shifts every later slot. The Guid is the IID
  /// the runtime asks for through QueryInterface.
  /// </summary>
  [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIUnknown)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("90001040-0000-1056-976E-008048D53AE3")]
  public interface IDocumentAnalyzerEvents
  {
    /// <summary>
    /// Reports one rectangle as four Int32 edges plus a pass number. ShouldTerminate is both In and
    /// Out, so the caller's value arrives and whatever the receiver leaves in it is marshaled back
    /// on return.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ReportRecognizedRect([System.Runtime.InteropServices.In] System.Int32 RecognitionPassNumber, [System.Runtime.InteropServices.In] System.Int32 Left, [System.Runtime.InteropServices.In] System.Int32 Top, [System.Runtime.InteropServices.In] System.Int32 Right, [System.Runtime.InteropServices.In] System.Int32 Bottom, [System.Runtime.InteropServices.Out][System.Runtime.InteropServices.In] ref System.Boolean ShouldTerminate);

    /// <summary>
    /// Uses the same by-reference flag pattern as ReportRecognizedRect. Percentage arrives as a
    /// plain Int32, and no range is checked on the managed side.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ReportPercentage([System.Runtime.InteropServices.In] System.Int32 Percentage, [System.Runtime.InteropServices.Out][System.Runtime.InteropServices.In] ref System.Boolean ShouldTerminate);

    /// <summary>
    /// RecognizerTip crosses as a BSTR, which the marshaler turns into a managed string before the
    /// receiver sees it.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    void ReportRecognizerTip([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String RecognizerTip, [System.Runtime.InteropServices.Out][System.Runtime.InteropServices.In] ref System.Boolean ShouldTerminate);
  }
  #region delegates
  /// <summary>
  /// ComVisible(false) keeps this delegate out of any exported type library. Its parameter list
  /// mirrors ReportPercentage exactly, including the ref flag, so a handler of this type can answer
  /// that callback with the same signature.
  /// </summary>
  [System.Runtime.InteropServices.ComVisible(false)]
  public delegate void IDocumentAnalyzerEvents_ReportPercentageEventHandler([System.Runtime.InteropServices.In] System.Int32 Percentage, [System.Runtime.InteropServices.Out][System.Runtime.InteropServices.In] ref System.Boolean ShouldTerminate);
  /// <summary>
  /// Mirrors ReportRecognizedRect parameter for parameter, so the two lists must change together or
  /// a handler written for one will no longer fit the other.
  /// </summary>
  [System.Runtime.InteropServices.ComVisible(false)]
  public delegate void IDocumentAnalyzerEvents_ReportRecognizedRectEventHandler([System.Runtime.InteropServices.In] System.Int32 RecognitionPassNumber, [System.Runtime.InteropServices.In] System.Int32 Left, [System.Runtime.InteropServices.In] System.Int32 Top, [System.Runtime.InteropServices.In] System.Int32 Right, [System.Runtime.InteropServices.In] System.Int32 Bottom, [System.Runtime.InteropServices.Out][System.Runtime.InteropServices.In] ref System.Boolean ShouldTerminate);
  #endregion

  /// <summary>
  /// Without an InterfaceType attribute, the runtime treats a ComImport interface as dual.
  /// Early-bound calls use vtable slots after IDispatch's seven, in declaration order, and
  /// late-bound calls use the DispId values. The same holds for every interface below.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("9000109D-0000-1056-976E-008048D53AE3")]
  public interface IDocumentFootNote
  {
    /// <summary>
    /// Takes an Int32 Id and returns a BSTR. The marshaler copies it into a managed string and
    /// frees the native one.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
    [System.Runtime.InteropServices.DispId(4)]
    System.String GetAnchorsId([System.Runtime.InteropServices.In] System.Int32 Id);

    /// <summary>
    /// Same calling pattern as GetAnchorsId, under DispId 6.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
    [System.Runtime.InteropServices.DispId(6)]
    System.String GetContentsId([System.Runtime.InteropServices.In] System.Int32 Id);
  }

  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("9000109C-0000-1056-976E-008048D53AE3")]
  public interface IDocumentFootNoteSeries
  {
    /// <summary>
    /// Returns the footnote at index as an interface pointer, which the runtime wraps. Valid
    /// indices are decided by the native object, and a failing HRESULT surfaces as an exception.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(3)]
    DocumentFootNote Item([System.Runtime.InteropServices.In] System.Int32 index);
  }

  /// <summary>
  /// Sits one level above IDocumentFootNoteSeries: its Item yields a series, and that series' Item
  /// yields a single footnote, so reaching one footnote takes two index steps.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("90001095-0000-1056-976E-008048D53AE3")]
  public interface IDocumentFootNoteSeriesCollection
  {
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(3)]
    DocumentFootNoteSeries Item([System.Runtime.InteropServices.In] System.Int32 index);
  }

  /// <summary>
  /// Unlike the read-only collections around it, this dictionary can be changed in place through
  /// Insert, Add, Remove, RemoveAll and CopyFrom.
  /// </summary>
  [System.Runtime.InteropServices.TypeLibType((short)4304)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("9000108F-0000-1056-976E-008048D53AE3")]
  public interface IDocumentInformationDictionary
  {
    /// <summary>
    /// Reads an item by position, in the same index space that Insert and Remove use.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(9)]
    DocumentInformationDictionaryItem Item([System.Runtime.InteropServices.In] System.Int32 index);

    /// <summary>
    /// Value comes before index in the argument list. Both are inbound only, so nothing is written
    /// back to the caller.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(4)]
    void Insert([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] DocumentInformationDictionaryItem Value, [System.Runtime.InteropServices.In] System.Int32 index);

    /// <summary>
    /// Takes only the item, so where it lands is left to the native collection.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(5)]
    void Add([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] DocumentInformationDictionaryItem Value);

    /// <summary>
    /// Removal by position, so the indices of later items may change after the call.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(6)]
    void Remove([System.Runtime.InteropServices.In] System.Int32 index);

    /// <summary>
    /// Clears the whole dictionary in one call, with no arguments.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(7)]
    void RemoveAll();

    /// <summary>
    /// The source dictionary is passed as an interface pointer, and the copy is carried out on the
    /// native side.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(8)]
    void CopyFrom([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)] DocumentInformationDictionary From);
  }

  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("9000109B-0000-1056-976E-008048D53AE3")]
  public interface IDocumentRunningTitleTemplate
  {
    /// <summary>
    /// Maps an Int32 Number to an Int32 title identifier, with no conversion beyond passing the two
    /// integers.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(4)]
    System.Int32 GetRunningTitleId([System.Runtime.InteropServices.In] System.Int32 Number);

    /// <summary>
    /// Same Int32-in, Int32-out shape as GetRunningTitleId, under DispId 5.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [System.Runtime.InteropServices.DispId(5)]
    System.Int32 GetPageNumberById([System.Runtime.InteropServices.In] System.Int32 Number);
  }

  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("90001094-0000-1056-976E-008048D53AE3")]
  public interface IDocumentRunningTitleTemplates
  {
    /// <summary>
    /// Same indexed accessor shape as the footnote collections, returning one template wrapped as
    /// an interface.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(3)]
    DocumentRunningTitleTemplate Item([System.Runtime.InteropServices.In] System.Int32 index);
  }

  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("90001098-0000-1056-976E-008048D53AE3")]
  public interface IDocumentTextSection
  {
    /// <summary>
    /// A section yields its text streams by index, completing the path from section collection to
    /// section to stream.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(3)]
    DocumentTextStream Item([System.Runtime.InteropServices.In] System.Int32 index);
  }

  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("90001093-0000-1056-976E-008048D53AE3")]
  public interface IDocumentTextSections
  {
    /// <summary>
    /// First of two ways into the sections; this one works by position.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(3)]
    DocumentTextSection Item([System.Runtime.InteropServices.In] System.Int32 index);

    /// <summary>
    /// Second way in: finds a stream directly from a string element Id passed as a BSTR, skipping
    /// the section level.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(4)]
    DocumentTextStream FindStreamByElementId([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String Id);
  }

  [System.Runtime.InteropServices.TypeLibType((short)4288)]
  [System.Runtime.InteropServices.ComImport]
  [System.Runtime.InteropServices.Guid("90001099-0000-1056-976E-008048D53AE3")]
  public interface IDocumentTextStream
  {
    /// <summary>
    /// Returns the element Id at the given position as a BSTR, copied into a managed string.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
    [System.Runtime.InteropServices.DispId(5)]
    System.String GetElementId([System.Runtime.InteropServices.In] System.Int32 index);

    /// <summary>
    /// styleId is Out only, so no value is sent to the native side and the caller's variable need
    /// not be initialized. The receiver fills it, and it is copied back along with the returned
    /// paragraph string.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
    [System.Runtime.InteropServices.DispId(12)]
    System.String GetPreviousCarriedParagraph([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String paragraphId, [System.Runtime.InteropServices.Out] out System.Int32 styleId);

    /// <summary>
    /// Mirrors GetPreviousCarriedParagraph with the same BSTR-in, BSTR-out and out-Int32 shape,
    /// under DispId 13.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
    [System.Runtime.InteropServices.DispId(13)]
    System.String GetNextCarriedParagraph([System.Runtime.InteropServices.In][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] System.String paragraphId, [System.Runtime.InteropServices.Out] out System.Int32 styleId);

    /// <summary>
    /// Takes no arguments and returns the whole set of pairs as one collection interface, instead
    /// of walking paragraph by paragraph with the two methods above.
    /// </summary>
    [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Interface)]
    [System.Runtime.InteropServices.DispId(14)]
    ParagraphPairsCollection GetAllCarriedParagraphPairs();
  }
  #endregion TLB Interface definitions

}
