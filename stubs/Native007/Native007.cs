// Stand-in for the native side of part 007 (the accounting and stock parameters module): MFC, ATL, Win32, the C
// runtime and the module's own native functions, which can't be had. It only declares what 007's managed half names:
// the struct types (opaque: 007 passes pointers and reads fields at raw offsets) and the native functions, as
// external functions of the native program. Nothing here runs; see README (007, 015, 017).
using System.Runtime.InteropServices;

/// <summary>
/// Each struct here has an empty body, so sizeof gives 1 and any pointer to one steps one byte per
/// element, whatever the size of the MFC, ATL, GDI+ or Win32 type of that name.
/// </summary>
internal struct AFX_MSGMAP { }
internal struct CAmortParam { }
internal struct CArchive { }
internal struct CBankEdit { }
internal struct CComboBox { }
internal struct CCreditorEdit { }
internal struct CCustomItemChilds { }
internal struct CCustomItemColor { }
internal struct CCustomItemEdit { }
internal struct CCustomItemMenu { }
internal struct CCustomItemSpinInplaceButton { }
internal struct CCustomItemUpperCase { }
internal struct CDataExchange { }
internal struct CDatabase { }
internal struct CDateEdit { }
internal struct CDialog { }
internal struct CDomEdit { }
internal struct CDumpContext { }
internal struct CEdit { }
internal struct CEditKeyDlg { }
internal struct CFileDownload { }
internal struct CFileDownloadSession { }
internal struct CFilterEdit { }
internal struct CFrameWnd { }
internal struct CIBANEdit { }
internal struct CInplaceButton { }
internal struct CInplaceCheckBox { }
internal struct CInplaceSlider { }
internal struct CInplaceUpperCase { }
internal struct CIntEdit { }
internal struct CItemCrcy { }
internal struct CMDIChildWnd { }
internal struct CMapStringToOb { }
internal struct CMaskEdit { }
internal struct CMenu { }
internal struct CODListCtrl { }
internal struct CObject { }
internal struct COleControlSite { }
internal struct CParamAmortAcctPg { }
internal struct CParamAmortGroupList { }
internal struct CParamAmortList { }
internal struct CParamAmortLocList { }
internal struct CParamAmortSheet { }
internal struct CParamBankStatList { }
internal struct CParamBankStatModelList { }
internal struct CParamCrcyList { }
internal struct CParamDNACodeList { }
internal struct CParamDepotList { }
internal struct CParamDescriptionList { }
internal struct CParamDialog { }
internal struct CParamDiffList { }
internal struct CParamDocStatusList { }
internal struct CParamDueList { }
internal struct CParamIntrastatList { }
internal struct CParamLabelList { }
internal struct CParamLightPayList { }
internal struct CParamPage { }
internal struct CParamPageStock { }
internal struct CParamPayList { }
internal struct CParamPriceList { }
internal struct CParamRemunerationList { }
internal struct CParamSheet { }
internal struct CParamUnitList { }
internal struct CPlex { }
internal struct CProgressCtrl { }
internal struct CPropertyPage { }
internal struct CRealEdit { }
internal struct CRecordset { }
internal struct CRuntimeClass { }
internal struct CSHBrowseForFolder { }
internal struct CSizePropertySheet { }
internal struct CSpinButtonCtrl { }
internal struct CStatisticInfoXmlFile { }
internal struct CStockJrnlDeliveryPg2 { }
internal struct CStockJrnlDocPage { }
internal struct CStockParamDocTextList { }
internal struct CStockParamRebateGroupDlg { }
internal struct CStockParamRebateOrderDlg { }
internal struct CThemeHelperST { }
internal struct CTrsfBrowse { }
internal struct CTwain { }
internal struct CVATEdit { }
internal struct CVCSEdit { }
internal struct CVCSEuroEdit { }
internal struct CWinApp { }
internal struct CWnd { }
internal struct CXListBox { }
internal struct CXMDIChildWnd { }
internal struct CXODListCtrl { }
internal struct CXPropertyPage { }
internal struct CXPropertySheet { }
internal struct CXPropertyView { }
internal struct CXTButton { }
internal struct CXTPHeaderCtrl { }
internal struct CXTPImageManagerIcon { }
internal struct CXTPListCtrl { }
internal struct CXTPPropertyGridInplaceEdit { }
internal struct CXTPPropertyGridItem { }
internal struct CXTPPropertyGridItemColor { }
internal struct CXTreeCtrl { }
internal unsafe struct Gdiplus
{
    internal struct GpPath { }
    internal struct GpStringFormat { }
    internal struct GraphicsPath { }
    internal struct Point { }
    internal struct PointF { }
    internal struct Size { }
    internal struct SizeF { }
    /// <summary>
    /// Status has no members, whereas GDI+'s Status names Ok and its error codes; here a value of
    /// it comes only by cast.
    /// </summary>
    internal enum Status { }
    internal struct StringFormat { }
}
internal struct HDC__ { }
internal struct HKEY__ { }
internal struct HWND__ { }
internal struct IUnknown { }
internal struct IXMLDOMDocument { }
internal struct TW_IMAGEINFO { }
internal struct _ITEMIDLIST { }
internal struct _RTL_CRITICAL_SECTION { }
internal struct _SYSTEMTIME { }
internal unsafe struct _bstr_t
{
    internal struct Data_t { }
}
internal struct _variant_t { }
internal struct dq { }
internal struct gn { }
internal struct gs { }
internal struct gt { }
internal struct gv { }
internal struct hw { }
internal struct hx { }
internal struct kv { }
internal unsafe struct lm
{
    internal struct CAssoc { }
    internal struct CPair { }
}
internal unsafe struct sr
{
    internal struct CAssoc { }
    internal struct CPair { }
}
internal unsafe struct std
{
    internal struct _Exception_ptr { }
    internal struct _Iterator_base12 { }
    internal struct ex { }
}
internal struct tagRECT { }
internal struct tagVARIANT { }

namespace ATL
{
    internal struct CAtlReleaseManagedClassFactories { }
    internal struct CComBSTR { }
    internal struct CComCriticalSection { }
    internal unsafe struct CComTypeInfoHolder
    {
        internal struct stringdispid { }
    }
    internal struct CComVariant { }
    internal struct CFileTimeSpan { }
    internal struct CHandle { }
    internal unsafe struct COleDateTime
    {
        /// <summary>
        /// DateTimeStatus has no members, whereas ATL's names valid, invalid and null.
        /// </summary>
        internal enum DateTimeStatus { }
    }
    internal struct COleDateTimeSpan { }
    internal struct CRegKey { }
    internal struct CTime { }
    internal struct bl { }
    internal struct bo { }
    internal struct bp { }
    internal struct bq { }
    internal struct dx { }
    internal struct fc { }
    internal struct fe { }
    internal struct fm { }
    internal struct ki { }
}

internal unsafe partial class Module1
{
    /// <summary>
    /// Every entry point binds to the one library named here, while the real functions live in
    /// Windows system DLLs, the C runtime and MFC. A call fails with DllNotFoundException unless a
    /// library of this name can be loaded.
    /// </summary>
    const string Native = "Native007";
    [DllImport(Native, EntryPoint = "AfxGetModuleState")] internal static extern nint AfxGetModuleState();
    /// <summary>
    /// MFC's second parameter is the archive's file name string; it is an int here.
    /// </summary>
    [DllImport(Native, EntryPoint = "AfxThrowArchiveException")] internal static extern void AfxThrowArchiveException(int p0, int p1);
    [DllImport(Native, EntryPoint = "AfxThrowDBException")] internal static extern void AfxThrowDBException(short p0, CDatabase* p1, int p2);
    [DllImport(Native, EntryPoint = "AfxThrowInvalidArgException")] internal static extern void AfxThrowInvalidArgException();
    [DllImport(Native, EntryPoint = "AfxThrowMemoryException")] internal static extern void AfxThrowMemoryException();
    [DllImport(Native, EntryPoint = "AfxThrowOleException")] internal static extern void AfxThrowOleException(int p0);
    /// <summary>
    /// MFC's DDX_CBString and DDX_Text take the data member by reference; here the third parameter
    /// is a plain int.
    /// </summary>
    [DllImport(Native, EntryPoint = "DDX_CBString")] internal static extern void DDX_CBString(CDataExchange* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "DDX_Control")] internal static extern void DDX_Control(CDataExchange* p0, int p1, CWnd* p2);
    [DllImport(Native, EntryPoint = "DDX_Text")] internal static extern void DDX_Text(CDataExchange* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "DeleteCriticalSection")] internal static extern void DeleteCriticalSection(_RTL_CRITICAL_SECTION* p0);
    /// <summary>
    /// Win32's EnableWindow and InvalidateRect return BOOL and take a pointer-sized HWND. Here they
    /// return nothing, and handles are 32-bit int, as in GetParent and SendMessage.
    /// </summary>
    [DllImport(Native, EntryPoint = "EnableWindow")] internal static extern void EnableWindow(int p0, int p1);
    /// <summary>
    /// GDI+ takes the format to clone as a GpStringFormat pointer; it is an int here.
    /// </summary>
    [DllImport(Native, EntryPoint = "GdipCloneStringFormat")] internal static extern int GdipCloneStringFormat(int p0, Gdiplus.GpStringFormat** p1);
    [DllImport(Native, EntryPoint = "GetDialogBaseUnits")] internal static extern int GetDialogBaseUnits();
    [DllImport(Native, EntryPoint = "GetParent")] internal static extern int GetParent(int p0);
    /// <summary>
    /// Win32's InterlockedIncrement returns the new value, which is dropped here.
    /// </summary>
    [DllImport(Native, EntryPoint = "InterlockedIncrement")] internal static extern void InterlockedIncrement(int* p0);
    [DllImport(Native, EntryPoint = "InvalidateRect")] internal static extern void InvalidateRect(int p0, int p1, int p2);
    /// <summary>
    /// user32 exports SendMessageA and SendMessageW but no plain SendMessage. These two overloads
    /// differ only in the last argument, which in Win32 is the pointer-sized LPARAM.
    /// </summary>
    [DllImport(Native, EntryPoint = "SendMessage")] internal static extern int SendMessage(int p0, uint p1, uint p2, int p3);
    [DllImport(Native, EntryPoint = "SendMessage")] internal static extern int SendMessage(int p0, uint p1, uint p2, sbyte* p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, int p3);
    /// <summary>
    /// OLE Automation takes the source as an LPCSTR and returns a BSTR. Here the source is an int
    /// and the result a char pointer, and SysFreeString and SysStringByteLen take the BSTR as int.
    /// </summary>
    [DllImport(Native, EntryPoint = "SysAllocStringByteLen")] internal static extern char* SysAllocStringByteLen(int p0, uint p1);
    [DllImport(Native, EntryPoint = "SysFreeString")] internal static extern void SysFreeString(int p0);
    [DllImport(Native, EntryPoint = "SysStringByteLen")] internal static extern uint SysStringByteLen(int p0);
    [DllImport(Native, EntryPoint = "VariantCopy")] internal static extern int VariantCopy(tagVARIANT* p0, tagVARIANT* p1);
    [DllImport(Native, EntryPoint = "VariantInit")] internal static extern void VariantInit(tagVARIANT* p0);
    [DllImport(Native, EntryPoint = "VariantTimeToSystemTime")] internal static extern int VariantTimeToSystemTime(double p0, _SYSTEMTIME* p1);
    [DllImport(Native, EntryPoint = "__ExceptionPtrCopy")] internal static extern void __ExceptionPtrCopy(void* p0, void* p1);
    [DllImport(Native, EntryPoint = "_com_issue_error")] internal static extern void _com_issue_error(int p0);
    /// <summary>
    /// The C runtime's _time64 takes a pointer to, and returns, a 64-bit __time64_t; both are int
    /// here.
    /// </summary>
    [DllImport(Native, EntryPoint = "_time64")] internal static extern int _time64(int p0);
    [DllImport(Native, EntryPoint = "ceil")] internal static extern double ceil(double p0);
    [DllImport(Native, EntryPoint = "clx")] internal static extern int clx(_SYSTEMTIME* p0, double* p1);
    [DllImport(Native, EntryPoint = "cnv")] internal static extern void cnv(void* p0);
    [DllImport(Native, EntryPoint = "cny")] internal static extern int cny(CArchive* p0);
    [DllImport(Native, EntryPoint = "coa")] internal static extern void coa(CArchive* p0, void* p1, uint p2);
    [DllImport(Native, EntryPoint = "coy")] internal static extern void coy(CWnd* p0, CDataExchange* p1);
    [DllImport(Native, EntryPoint = "cpb")] internal static extern int cpb(CDialog* p0, ushort p1, CWnd* p2);
    [DllImport(Native, EntryPoint = "cph")] internal static extern void cph(ATL.COleDateTimeSpan* p0);
    [DllImport(Native, EntryPoint = "cpj")] internal static extern void cpj(ATL.COleDateTime* p0, int p1);
    [DllImport(Native, EntryPoint = "cpk")] internal static extern int cpk(ATL.COleDateTime* p0);
    [DllImport(Native, EntryPoint = "cpo")] internal static extern void cpo(ATL.COleDateTime* p0, int p1, int p2, int p3, int p4, int p5, int p6);
    [DllImport(Native, EntryPoint = "crj")] internal static extern int crj(CXListBox* p0, sbyte* p1, uint p2);
    [DllImport(Native, EntryPoint = "crk")] internal static extern int crk(CXListBox* p0, int p1, sbyte* p2, uint p3);
    [DllImport(Native, EntryPoint = "crl")] internal static extern int crl(CXListBox* p0, int p1, sbyte* p2, uint p3);
    [DllImport(Native, EntryPoint = "crm")] internal static extern int crm(CXListBox* p0, int p1, sbyte* p2, uint p3);
    [DllImport(Native, EntryPoint = "crn")] internal static extern int crn(CXListBox* p0, int p1, sbyte* p2, uint p3);
    [DllImport(Native, EntryPoint = "cro")] internal static extern int cro(CXListBox* p0, int p1, sbyte* p2, uint p3);
    [DllImport(Native, EntryPoint = "crz")] internal static extern void crz(CXPropertySheet* p0, ushort p1);
    [DllImport(Native, EntryPoint = "csc")] internal static extern void csc(CXPropertyPage* p0, ushort p1);
    [DllImport(Native, EntryPoint = "csk")] internal static extern void csk(CSizePropertySheet* p0, ushort p1);
    [DllImport(Native, EntryPoint = "cub")] internal static extern void cub(CSHBrowseForFolder* p0, CSHBrowseForFolder* p1);
    [DllImport(Native, EntryPoint = "cuv")] internal static extern void cuv(CRealEdit* p0);
    [DllImport(Native, EntryPoint = "cwl")] internal static extern void cwl(CInplaceCheckBox* p0);
    [DllImport(Native, EntryPoint = "cxb")] internal static extern void cxb(CCustomItemUpperCase* p0);
    [DllImport(Native, EntryPoint = "cxj")] internal static extern void cxj(CInplaceSlider* p0);
    [DllImport(Native, EntryPoint = "cyl")] internal static extern void cyl(CItemCrcy* p0);
    [DllImport(Native, EntryPoint = "czu")] internal static extern void czu(std._Iterator_base12* p0, std._Iterator_base12* p1);
    [DllImport(Native, EntryPoint = "dag")] internal static extern void dag(CStockJrnlDeliveryPg2* p0);
    [DllImport(Native, EntryPoint = "dai")] internal static extern AFX_MSGMAP* dai();
    [DllImport(Native, EntryPoint = "daq")] internal static extern void daq(ATL.fc* p0, int p1);
    [DllImport(Native, EntryPoint = "das")] internal static extern void das(ATL.bq* p0, int p1);
    [DllImport(Native, EntryPoint = "dat")] internal static extern void dat(ATL.fe* p0);
    [DllImport(Native, EntryPoint = "dbe")] internal static extern void dbe(ATL.fe* p0, IUnknown* p1);
    [DllImport(Native, EntryPoint = "dbf")] internal static extern void dbf(gn* p0);
    [DllImport(Native, EntryPoint = "dbg")] internal static extern void dbg(gs* p0);
    [DllImport(Native, EntryPoint = "dbh")] internal static extern void dbh(gt* p0);
    [DllImport(Native, EntryPoint = "dbi")] internal static extern void dbi(ATL.ki* p0, int p1);
    [DllImport(Native, EntryPoint = "dbj")] internal static extern void dbj(gn* p0);
    [DllImport(Native, EntryPoint = "dce")] internal static extern CXTPImageManagerIcon** dce(lm* p0, uint p1);
    /// <summary>
    /// Operator delete and operator new are exported under decorated C++ names, not as delete or
    /// new.
    /// </summary>
    [DllImport(Native, EntryPoint = "delete")] internal static extern void delete(void* p0);
    [DllImport(Native, EntryPoint = "dfn")] internal static extern CRuntimeClass* dfn();
    [DllImport(Native, EntryPoint = "dfq")] internal static extern void dfq(CStockJrnlDocPage* p0);
    [DllImport(Native, EntryPoint = "dft")] internal static extern AFX_MSGMAP* dft();
    [DllImport(Native, EntryPoint = "ebh")] internal static extern void ebh(CXTPHeaderCtrl* p0, int p1);
    [DllImport(Native, EntryPoint = "ebj")] internal static extern IXMLDOMDocument* ebj(int p0);
    [DllImport(Native, EntryPoint = "ebv")] internal static extern sbyte* ebv(ATL.fm* p0);
    [DllImport(Native, EntryPoint = "ebz")] internal static extern void ebz(ATL.bl* p0);
    [DllImport(Native, EntryPoint = "eca")] internal static extern void eca(ATL.bl* p0);
    [DllImport(Native, EntryPoint = "ecb")] internal static extern void ecb(ATL.bl* p0, ATL.bl* p1);
    [DllImport(Native, EntryPoint = "ece")] internal static extern int ece(ATL.bl* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "ecf")] internal static extern uint ecf(CArchive* p0, void* p1, uint p2);
    [DllImport(Native, EntryPoint = "ecg")] internal static extern void ecg(CArchive* p0, void* p1, uint p2);
    [DllImport(Native, EntryPoint = "ecj")] internal static extern void ecj(CParamAmortList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "ecm")] internal static extern CWnd* ecm(int p0);
    [DllImport(Native, EntryPoint = "ecp")] internal static extern void ecp(CParamDepotList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "ecq")] internal static extern void ecq(CParamLabelList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "ect")] internal static extern void ect(CXTPPropertyGridItem* p0);
    [DllImport(Native, EntryPoint = "ecy")] internal static extern void ecy(CParamRemunerationList* p0, int p1);
    [DllImport(Native, EntryPoint = "ecz")] internal static extern void ecz(CParamDocStatusList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "edc")] internal static extern void edc(CParamPayList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "ede")] internal static extern void ede(CXTButton* p0);
    [DllImport(Native, EntryPoint = "edg")] internal static extern void edg(CXTPPropertyGridInplaceEdit* p0);
    [DllImport(Native, EntryPoint = "edh")] internal static extern void edh(CParamBankStatList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "edi")] internal static extern void edi(CParamPageStock* p0, uint p1, uint p2, int p3);
    [DllImport(Native, EntryPoint = "edj")] internal static extern void edj(CCreditorEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "edk")] internal static extern void edk(CParamUnitList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "edl")] internal static extern void edl(CVCSEuroEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "edm")] internal static extern void edm(CXTPPropertyGridItemColor* p0);
    [DllImport(Native, EntryPoint = "edp")] internal static extern void edp(CParamPage* p0, uint p1, uint p2, int p3);
    [DllImport(Native, EntryPoint = "edu")] internal static extern void edu(CDateEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "edv")] internal static extern void edv(CThemeHelperST* p0);
    [DllImport(Native, EntryPoint = "edw")] internal static extern void edw(CStockParamRebateGroupDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "edx")] internal static extern void edx(CXTPListCtrl* p0);
    [DllImport(Native, EntryPoint = "edz")] internal static extern void edz(CParamDNACodeList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eea")] internal static extern void eea(CVATEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "eeb")] internal static extern void eeb(int p0);
    [DllImport(Native, EntryPoint = "eec")] internal static extern void eec(CDomEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "eed")] internal static extern void eed(CParamDueList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eeg")] internal static extern void eeg(CParamIntrastatList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eeh")] internal static extern void eeh(CParamLightPayList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eei")] internal static extern void eei(CParamDiffList* p0, uint p1, int p2, uint p3);
    [DllImport(Native, EntryPoint = "eek")] internal static extern void eek(CFilterEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "eel")] internal static extern void eel(CParamDescriptionList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eem")] internal static extern void eem(CStockParamDocTextList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "een")] internal static extern void een(CFrameWnd* p0);
    [DllImport(Native, EntryPoint = "eeo")] internal static extern CXPropertyView* eeo(CXPropertySheet* p0);
    [DllImport(Native, EntryPoint = "eep")] internal static extern void eep(CParamBankStatModelList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eeq")] internal static extern void eeq(COleControlSite* p0);
    [DllImport(Native, EntryPoint = "eer")] internal static extern void eer(CMaskEdit* p0, int p1, int p2, int p3);
    [DllImport(Native, EntryPoint = "ees")] internal static extern void ees(CSpinButtonCtrl* p0);
    [DllImport(Native, EntryPoint = "eew")] internal static extern void eew(CStockParamRebateOrderDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "eez")] internal static extern void eez(CParamAmortLocList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "efb")] internal static extern void efb(CTwain* p0, int p1);
    [DllImport(Native, EntryPoint = "efd")] internal static extern void efd(CRealEdit* p0, int p1, int p2, int p3);
    [DllImport(Native, EntryPoint = "efe")] internal static extern void efe(CParamAmortGroupList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "eff")] internal static extern lm.CAssoc** eff(uint p0);
    [DllImport(Native, EntryPoint = "efh")] internal static extern void efh(CParamPriceList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "efi")] internal static extern void efi(CIntEdit* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "efl")] internal static extern void efl(CParamCrcyList* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "efn")] internal static extern void efn(CVCSEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "efo")] internal static extern void efo(CXPropertyPage* p0, uint p1);
    [DllImport(Native, EntryPoint = "efp")] internal static extern void efp(CParamDialog* p0, uint p1, int p2, uint p3);
    [DllImport(Native, EntryPoint = "efq")] internal static extern void efq(CIBANEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "efr")] internal static extern void efr(Microsoft.VisualC.MFC.CWinFormsControlSite* p0);
    [DllImport(Native, EntryPoint = "efs")] internal static extern void efs(CBankEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "ege")] internal static extern CWnd* ege(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "egf")] internal static extern void egf(CWnd* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "egg")] internal static extern void egg(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "egh")] internal static extern void egh(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "egj")] internal static extern int egj(CWnd* p0, uint p1, int p2);
    [DllImport(Native, EntryPoint = "egn")] internal static extern CRuntimeClass* egn();
    [DllImport(Native, EntryPoint = "egp")] internal static extern void egp(CPropertyPage* p0, int p1);
    [DllImport(Native, EntryPoint = "floor")] internal static extern double floor(double p0);
    /// <summary>
    /// The C runtime's memset takes the destination as void* and returns it. Here it returns
    /// nothing and the destination is an int.
    /// </summary>
    [DllImport(Native, EntryPoint = "memset")] internal static extern void memset(int p0, int p1, uint p2);
    [DllImport(Native, EntryPoint = "new")] internal static extern void* @new(uint p0);
}
