// Stand-in for the native side of part 017 (PExchg, the import/export wizard): MFC, Win32, the C runtime, the
// Codejock controls and the wizard's own native functions, which can't be had. It only declares what 017's
// managed half names: the struct types (opaque: 017 passes pointers and reads fields at raw offsets) and the
// native functions, as external functions of the native program. Nothing here runs; see README (007, 015, 017).
using System.Runtime.InteropServices;

/// <summary>
/// Every struct from here down to tagNMHDR is declared with an empty body, so it has no fields and
/// a C# size of one byte. The MFC, ATL and Win32 types they name, such as CDialog, CArchive or
/// tagCREATESTRUCTA, have real layouts that hold data. Only pointers to these structs carry meaning
/// here.
/// </summary>
internal struct AFX_EXCEPTION_LINK { }
internal struct AFX_MSGMAP { }
internal struct CAccountsTravelNoteData { }
internal struct CAddToTree2Dlg { }
internal struct CAddToTreeDlg { }
internal struct CArchive { }
internal struct CBOB50Dlg { }
internal struct CBOB50Page1 { }
internal struct CBOBDlg { }
internal struct CBOBPage1 { }
internal struct CBitmap { }
internal struct CCielDlg { }
internal struct CCielPage1 { }
internal struct CCielPage2 { }
internal struct CCielVATRecord { }
internal struct CComboBox { }
internal struct CCommandLineInfo { }
internal struct CConvertData { }
internal struct CConvertDataDlg { }
internal struct CDBVariant { }
internal struct CDWordArray { }
internal struct CDataExchange { }
internal struct CDatabase { }
internal struct CDialog { }
internal struct CDllIsolationWrapperBase { }
internal struct CExpertMDlg { }
internal struct CExpertMPage1 { }
internal struct CExpertMSQLDlg { }
internal struct CExpertMSQLPage1 { }
internal struct CExportDlg { }
internal struct CExportPage1 { }
internal struct CExportTree { }
internal struct CFile { }
internal struct CFileBrowser { }
internal struct CFileExist { }
internal struct CGdiObject { }
internal struct CGeneralsTravelNoteData { }
internal struct CImportDlg { }
internal struct CImportIClubPage { }
internal struct CImportOtherDlg { }
internal struct CImportPage1 { }
internal struct CImportTravelNotePage { }
internal struct CIntEdit { }
internal struct CIntroPage { }
internal struct CJallavioWinApp { }
internal struct CJournalsTravelNoteData { }
internal struct CMapStringToOb { }
internal struct CMapStringToPtr { }
internal struct CODBCFieldInfo { }
internal struct CODBC_Foxpro { }
internal struct CObArray { }
internal struct CObject { }
internal unsafe struct COleDateTime
{
    /// <summary>
    /// This enum has no members, whereas ATL's COleDateTime::DateTimeStatus defines error, valid,
    /// invalid and null. A status value can only be written here as a cast number.
    /// </summary>
    internal enum DateTimeStatus { }
}
internal struct COleDateTimeSpan { }
internal struct COtherSoftPage { }
internal struct CPExchgApp { }
internal struct CPExchgCommandLineInfo { }
internal struct CPExchgSheet { }
internal struct CProgressCtrl { }
internal struct CPropertyPage { }
internal struct CPropertySheet { }
internal struct CRecordset { }
internal struct CRuntimeClass { }
internal struct CSHBrowseForFolder { }
internal struct CStatic { }
internal struct CStringArray { }
internal unsafe struct CStringList
{
    /// <summary>
    /// This nested node is empty, whereas MFC's CStringList::CNode holds the next and previous node
    /// pointers and the string data.
    /// </summary>
    internal struct CNode { }
}
internal struct CTransactionHeaderTravelNoteData { }
internal struct CTransactionLineTravelNoteData { }
internal struct CTransferDB { }
internal struct CTravelNoteDlg { }
internal struct CUIntArray { }
internal struct CVATCodeData { }
internal struct CWaitCursor { }
internal struct CWinApp { }
internal struct CWnd { }
internal struct CXTButton { }
internal struct CXTPReportCtrl { }
internal struct CXTPReportRecord { }
internal struct CXTPReportRecordItemNumber { }
internal struct HBITMAP__ { }
internal struct HICON__ { }
internal struct HINSTANCE__ { }
internal struct HWND__ { }
internal struct __POSITION { }
internal unsafe struct fu
{
    internal struct CAssoc { }
}
internal unsafe struct hj
{
    internal struct CAssoc { }
}
internal struct lj { }
internal struct lr { }
internal struct ls { }
internal struct lt { }
internal struct lu { }
internal struct lv { }
internal struct nr { }
internal struct tagCREATESTRUCTA { }
internal struct tagNMHDR { }

internal static class ATL
{
    /// <summary>
    /// This is a second empty struct, separate from the top-level COleDateTime, so a pointer to one
    /// does not convert to the other. ATL defines one COleDateTime class, which MFC brings into the
    /// global namespace.
    /// </summary>
    internal struct COleDateTime { }
    internal struct bc { }
    internal struct bd { }
}

internal unsafe partial class Module1
{
    /// <summary>
    /// Every DllImport in Module1 names this one library. Win32 functions such as SendMessageA or
    /// LoadLibraryA and C runtime functions such as ceil or memcpy_s are therefore looked up in
    /// Native017, not in user32.dll, kernel32.dll or the C runtime, where Windows and the CRT
    /// export them.
    /// </summary>
    const string Native = "Native017";
    /// <summary>
    /// MFC's AfxFindResourceHandle takes two string pointers, a resource name and a resource type,
    /// and returns an HINSTANCE. These two overloads take numbers instead (a ushort or an int
    /// first) and return an int.
    /// </summary>
    [DllImport(Native, EntryPoint = "AfxFindResourceHandle")] internal static extern int AfxFindResourceHandle(ushort p0, int p1);
    [DllImport(Native, EntryPoint = "AfxFindResourceHandle")] internal static extern int AfxFindResourceHandle(int p0, int p1);
    [DllImport(Native, EntryPoint = "AfxGetModuleState")] internal static extern nint AfxGetModuleState();
    [DllImport(Native, EntryPoint = "AfxThrowArchiveException")] internal static extern void AfxThrowArchiveException(int p0, int p1);
    [DllImport(Native, EntryPoint = "AfxThrowDBException")] internal static extern void AfxThrowDBException(short p0, int p1, void* p2);
    [DllImport(Native, EntryPoint = "AfxThrowInvalidArgException")] internal static extern void AfxThrowInvalidArgException();
    [DllImport(Native, EntryPoint = "AfxThrowMemoryException")] internal static extern void AfxThrowMemoryException();
    [DllImport(Native, EntryPoint = "AfxThrowOleException")] internal static extern void AfxThrowOleException(int p0);
    [DllImport(Native, EntryPoint = "AfxTryCleanup")] internal static extern void AfxTryCleanup();
    [DllImport(Native, EntryPoint = "DDX_CBIndex")] internal static extern void DDX_CBIndex(CDataExchange* p0, int p1, int* p2);
    [DllImport(Native, EntryPoint = "DDX_Check")] internal static extern void DDX_Check(CDataExchange* p0, int p1, int* p2);
    [DllImport(Native, EntryPoint = "DDX_Control")] internal static extern void DDX_Control(CDataExchange* p0, int p1, CWnd* p2);
    [DllImport(Native, EntryPoint = "DDX_IntEditControl")] internal static extern void DDX_IntEditControl(CDataExchange* p0, int p1, CIntEdit* p2);
    [DllImport(Native, EntryPoint = "DDX_IntEditInt")] internal static extern void DDX_IntEditInt(CDataExchange* p0, int p1, int* p2);
    [DllImport(Native, EntryPoint = "DDX_Text")] internal static extern void DDX_Text(CDataExchange* p0, int p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "DDX_Text")] internal static extern void DDX_Text(CDataExchange* p0, int p1, int p2);
    /// <summary>
    /// Win32's GetModuleHandleA takes a pointer to an ANSI module name. This declaration takes an
    /// int, so only a number can be passed.
    /// </summary>
    [DllImport(Native, EntryPoint = "GetModuleHandleA")] internal static extern HINSTANCE__* GetModuleHandleA(int p0);
    [DllImport(Native, EntryPoint = "GetPrivateProfileStringA")] internal static extern uint GetPrivateProfileStringA(sbyte* p0, sbyte* p1, sbyte* p2, sbyte* p3, uint p4, sbyte* p5);
    [DllImport(Native, EntryPoint = "GetProductID")] internal static extern uint GetProductID();
    /// <summary>
    /// Win32's LoadBitmapW takes an HINSTANCE and a wide-string pointer and returns an HBITMAP.
    /// Here the instance is an int, the name is a ushort, and the result is an untyped pointer.
    /// </summary>
    [DllImport(Native, EntryPoint = "LoadBitmapW")] internal static extern void* LoadBitmapW(int p0, ushort p1);
    [DllImport(Native, EntryPoint = "LoadCursorA")] internal static extern HICON__* LoadCursorA(void* p0, sbyte* p1);
    /// <summary>
    /// Win32's LoadIconW takes an HINSTANCE and a wide-string pointer. This declaration takes two
    /// ints.
    /// </summary>
    [DllImport(Native, EntryPoint = "LoadIconW")] internal static extern HICON__* LoadIconW(int p0, int p1);
    /// <summary>
    /// Win32's LoadLibraryA takes a pointer to an ANSI file name. This declaration takes an int.
    /// </summary>
    [DllImport(Native, EntryPoint = "LoadLibraryA")] internal static extern HINSTANCE__* LoadLibraryA(int p0);
    /// <summary>
    /// Win32 declares SendMessageA once, with HWND, UINT, WPARAM and LPARAM parameters and an
    /// LRESULT result. The four overloads here bind that same entry point with different types: the
    /// window as an int or an HWND__ pointer, wParam as a uint, and lParam as an int, a string
    /// pointer or a bitmap handle. Each returns either an int or an HBITMAP__ pointer.
    /// </summary>
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(int p0, uint p1, uint p2, int p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, int p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(int p0, uint p1, uint p2, sbyte* p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern HBITMAP__* SendMessageA(int p0, uint p1, uint p2, HBITMAP__* p3);
    /// <summary>
    /// The C runtime's _mbschr returns an unsigned char pointer. This declaration returns sbyte*,
    /// so bytes at or above 0x80 read back as negative values.
    /// </summary>
    [DllImport(Native, EntryPoint = "_mbschr")] internal static extern sbyte* _mbschr(byte* p0, uint p1);
    [DllImport(Native, EntryPoint = "_mbsinc")] internal static extern sbyte* _mbsinc(byte* p0);
    [DllImport(Native, EntryPoint = "ceil")] internal static extern double ceil(double p0);
    /// <summary>
    /// C++'s operator delete has one void* parameter. These four overloads, typed for CVATCodeData,
    /// CODBC_Foxpro, CCielVATRecord and void, all bind the one entry point named "delete".
    /// </summary>
    [DllImport(Native, EntryPoint = "delete")] internal static extern void delete(CVATCodeData* p0);
    [DllImport(Native, EntryPoint = "delete")] internal static extern void delete(CODBC_Foxpro* p0);
    [DllImport(Native, EntryPoint = "delete")] internal static extern void delete(CCielVATRecord* p0);
    [DllImport(Native, EntryPoint = "delete")] internal static extern void delete(void* p0);
    [DllImport(Native, EntryPoint = "gmi")] internal static extern AFX_MSGMAP* gmi();
    [DllImport(Native, EntryPoint = "gmz")] internal static extern AFX_MSGMAP* gmz();
    [DllImport(Native, EntryPoint = "goq")] internal static extern AFX_MSGMAP* goq();
    [DllImport(Native, EntryPoint = "gpf")] internal static extern int gpf(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gpi")] internal static extern int gpi(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gpm")] internal static extern int gpm(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gpw")] internal static extern int gpw(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gpz")] internal static extern int gpz(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gqc")] internal static extern int gqc(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gqh")] internal static extern int gqh(CBOB50Dlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "grv")] internal static extern CBOB50Page1* grv(CBOB50Page1* p0);
    [DllImport(Native, EntryPoint = "gsa")] internal static extern AFX_MSGMAP* gsa();
    [DllImport(Native, EntryPoint = "gso")] internal static extern AFX_MSGMAP* gso();
    [DllImport(Native, EntryPoint = "gtd")] internal static extern int gtd(CBOBDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gtf")] internal static extern int gtf(CBOBDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gtj")] internal static extern int gtj(CBOBDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gts")] internal static extern int gts(CBOBDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gtv")] internal static extern int gtv(CBOBDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gty")] internal static extern int gty(CBOBDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gul")] internal static extern CBOBPage1* gul(CBOBPage1* p0);
    [DllImport(Native, EntryPoint = "guq")] internal static extern AFX_MSGMAP* guq();
    [DllImport(Native, EntryPoint = "gve")] internal static extern AFX_MSGMAP* gve();
    [DllImport(Native, EntryPoint = "gvn")] internal static extern int gvn(CCielDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gvp")] internal static extern int gvp(CCielDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gvs")] internal static extern int gvs(CCielDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gwi")] internal static extern int gwi(CCielDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gwl")] internal static extern int gwl(CCielDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gwp")] internal static extern int gwp(CCielDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "gxm")] internal static extern void gxm(CCielVATRecord* p0);
    [DllImport(Native, EntryPoint = "gya")] internal static extern CCielPage1* gya(CCielPage1* p0);
    [DllImport(Native, EntryPoint = "gyf")] internal static extern AFX_MSGMAP* gyf();
    [DllImport(Native, EntryPoint = "gyn")] internal static extern AFX_MSGMAP* gyn();
    [DllImport(Native, EntryPoint = "gzc")] internal static extern CConvertData* gzc(CConvertData* p0);
    [DllImport(Native, EntryPoint = "gzl")] internal static extern AFX_MSGMAP* gzl();
    [DllImport(Native, EntryPoint = "hay")] internal static extern AFX_MSGMAP* hay();
    [DllImport(Native, EntryPoint = "hbp")] internal static extern int hbp(CExpertMDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hbr")] internal static extern int hbr(CExpertMDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hbv")] internal static extern int hbv(CExpertMDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hcb")] internal static extern int hcb(CExpertMDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hce")] internal static extern int hce(CExpertMDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hch")] internal static extern int hch(CExpertMDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hdt")] internal static extern CExpertMPage1* hdt(CExpertMPage1* p0);
    [DllImport(Native, EntryPoint = "hdy")] internal static extern AFX_MSGMAP* hdy();
    [DllImport(Native, EntryPoint = "hel")] internal static extern AFX_MSGMAP* hel();
    [DllImport(Native, EntryPoint = "hez")] internal static extern int hez(CExpertMSQLDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hfe")] internal static extern int hfe(CExpertMSQLDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hfj")] internal static extern int hfj(CExpertMSQLDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hfm")] internal static extern int hfm(CExpertMSQLDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hfp")] internal static extern int hfp(CExpertMSQLDlg* p0, sbyte* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hgo")] internal static extern CExpertMSQLPage1* hgo(CExpertMSQLPage1* p0);
    [DllImport(Native, EntryPoint = "hgt")] internal static extern AFX_MSGMAP* hgt();
    [DllImport(Native, EntryPoint = "hhh")] internal static extern AFX_MSGMAP* hhh();
    [DllImport(Native, EntryPoint = "hkb")] internal static extern CExportPage1* hkb(CExportPage1* p0);
    [DllImport(Native, EntryPoint = "hkg")] internal static extern AFX_MSGMAP* hkg();
    [DllImport(Native, EntryPoint = "hkk")] internal static extern void hkk(CExportPage1* p0, CAccting* p1);
    [DllImport(Native, EntryPoint = "hkl")] internal static extern void hkl(CExportPage1* p0);
    [DllImport(Native, EntryPoint = "hkn")] internal static extern void hkn(CExportPage1* p0);
    [DllImport(Native, EntryPoint = "hkp")] internal static extern void hkp(CExportPage1* p0);
    [DllImport(Native, EntryPoint = "hla")] internal static extern CExportTree* hla(CExportTree* p0);
    [DllImport(Native, EntryPoint = "hlg")] internal static extern AFX_MSGMAP* hlg();
    [DllImport(Native, EntryPoint = "hlx")] internal static extern AFX_MSGMAP* hlx();
    [DllImport(Native, EntryPoint = "hmi")] internal static extern AFX_MSGMAP* hmi();
    [DllImport(Native, EntryPoint = "hrq")] internal static extern CImportIClubPage* hrq(CImportIClubPage* p0);
    [DllImport(Native, EntryPoint = "hrv")] internal static extern AFX_MSGMAP* hrv();
    [DllImport(Native, EntryPoint = "hsm")] internal static extern void hsm(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "hsp")] internal static extern AFX_MSGMAP* hsp();
    [DllImport(Native, EntryPoint = "hst")] internal static extern void hst(CImportOtherDlg* p0, uint p1);
    [DllImport(Native, EntryPoint = "hsz")] internal static extern void hsz(CImportOtherDlg* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "htf")] internal static extern void htf(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htg")] internal static extern void htg(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "hth")] internal static extern void hth(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "hti")] internal static extern void hti(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htj")] internal static extern void htj(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htk")] internal static extern void htk(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htl")] internal static extern void htl(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htm")] internal static extern void htm(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htn")] internal static extern void htn(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "hto")] internal static extern void hto(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htp")] internal static extern void htp(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "htq")] internal static extern void htq(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "hty")] internal static extern int hty(CImportOtherDlg* p0, CDBVariant* p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "hux")] internal static extern void hux(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "huy")] internal static extern void huy(CImportOtherDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "huz")] internal static extern void huz(CImportOtherDlg* p0);
    [DllImport(Native, EntryPoint = "hvj")] internal static extern void hvj(lj* p0, int p1, double p2);
    [DllImport(Native, EntryPoint = "hvm")] internal static extern void hvm(lj* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "hvu")] internal static extern CImportPage1* hvu(CImportPage1* p0);
    [DllImport(Native, EntryPoint = "hvz")] internal static extern AFX_MSGMAP* hvz();
    [DllImport(Native, EntryPoint = "hwk")] internal static extern CImportTravelNotePage* hwk(CImportTravelNotePage* p0);
    [DllImport(Native, EntryPoint = "hwp")] internal static extern AFX_MSGMAP* hwp();
    [DllImport(Native, EntryPoint = "hxe")] internal static extern CIntroPage* hxe(CIntroPage* p0);
    [DllImport(Native, EntryPoint = "hxj")] internal static extern AFX_MSGMAP* hxj();
    [DllImport(Native, EntryPoint = "hxr")] internal static extern void hxr(CIntroPage* p0);
    [DllImport(Native, EntryPoint = "hyb")] internal static extern CRuntimeClass* hyb();
    [DllImport(Native, EntryPoint = "hyd")] internal static extern COtherSoftPage* hyd(COtherSoftPage* p0);
    [DllImport(Native, EntryPoint = "hyi")] internal static extern AFX_MSGMAP* hyi();
    [DllImport(Native, EntryPoint = "hyy")] internal static extern AFX_MSGMAP* hyy();
    [DllImport(Native, EntryPoint = "iaf")] internal static extern AFX_MSGMAP* iaf();
    [DllImport(Native, EntryPoint = "ifr")] internal static extern CTransactionLineTravelNoteData* ifr(CTransactionLineTravelNoteData* p0);
    [DllImport(Native, EntryPoint = "igo")] internal static extern AFX_MSGMAP* igo();
    [DllImport(Native, EntryPoint = "ije")] internal static extern void ije(lr* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ijf")] internal static extern void ijf(lr* p0, int p1, CTransactionLineTravelNoteData* p2);
    [DllImport(Native, EntryPoint = "ijh")] internal static extern void ijh(ls* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "iji")] internal static extern void iji(ls* p0, int p1, CAccountsTravelNoteData* p2);
    [DllImport(Native, EntryPoint = "ijk")] internal static extern void ijk(lt* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ijl")] internal static extern void ijl(lt* p0, int p1, CGeneralsTravelNoteData* p2);
    [DllImport(Native, EntryPoint = "ijn")] internal static extern void ijn(lu* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ijo")] internal static extern void ijo(lu* p0, int p1, CJournalsTravelNoteData* p2);
    [DllImport(Native, EntryPoint = "ijp")] internal static extern void ijp(CArchive* p0, CJournalsTravelNoteData** p1, int p2);
    [DllImport(Native, EntryPoint = "ijq")] internal static extern void ijq(lv* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ijr")] internal static extern void ijr(lv* p0, int p1, CTransactionHeaderTravelNoteData* p2);
    [DllImport(Native, EntryPoint = "ijs")] internal static extern void ijs(CArchive* p0, CTransactionHeaderTravelNoteData** p1, int p2);
    [DllImport(Native, EntryPoint = "ipf")] internal static extern void ipf(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "ipl")] internal static extern void ipl(ATL.bd* p0, int p1);
    [DllImport(Native, EntryPoint = "ipl")] internal static extern void ipl(int p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "ipl")] internal static extern void ipl(ATL.bd* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "ipp")] internal static extern void ipp(CDialog* p0);
    [DllImport(Native, EntryPoint = "ips")] internal static extern void ips(ATL.bd* p0);
    [DllImport(Native, EntryPoint = "ipu")] internal static extern void ipu(CDialog* p0);
    [DllImport(Native, EntryPoint = "ipx")] internal static extern int ipx(CDialog* p0, int p1);
    [DllImport(Native, EntryPoint = "iql")] internal static extern void iql(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "iqw")] internal static extern CRuntimeClass* iqw();
    [DllImport(Native, EntryPoint = "ira")] internal static extern void ira(CDWordArray* p0, int p1, uint p2);
    [DllImport(Native, EntryPoint = "irc")] internal static extern void irc(CStringArray* p0, int p1, sbyte* p2);
    [DllImport(Native, EntryPoint = "irc")] internal static extern void irc(CStringArray* p0, int p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "ird")] internal static extern int ird(CDWordArray* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "irk")] internal static extern void irk(CStringArray* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "iro")] internal static extern int iro(ATL.bc* p0);
    [DllImport(Native, EntryPoint = "irq")] internal static extern void irq(CVATCodeData* p0);
    [DllImport(Native, EntryPoint = "iss")] internal static extern void iss(CArchive* p0, uint p1);
    [DllImport(Native, EntryPoint = "ist")] internal static extern uint ist(CArchive* p0);
    [DllImport(Native, EntryPoint = "isv")] internal static extern void isv(CArchive* p0, void* p1, uint p2);
    [DllImport(Native, EntryPoint = "isw")] internal static extern uint isw(CArchive* p0, void* p1, uint p2);
    [DllImport(Native, EntryPoint = "iuc")] internal static extern void iuc(CStringList* p0);
    [DllImport(Native, EntryPoint = "iuh")] internal static extern int iuh(CMapStringToString* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "iuj")] internal static extern int iuj(ATL.bd* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "iuu")] internal static extern void iuu(int p0);
    [DllImport(Native, EntryPoint = "iuy")] internal static extern sbyte iuy(ATL.bc* p0, int p1);
    [DllImport(Native, EntryPoint = "ive")] internal static extern int ive(CGdiObject* p0, void* p1);
    [DllImport(Native, EntryPoint = "ivo")] internal static extern void ivo(CODBC_Foxpro* p0);
    [DllImport(Native, EntryPoint = "iwd")] internal static extern void iwd(CDialog* p0);
    [DllImport(Native, EntryPoint = "ixk")] internal static extern void ixk(CObArray* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ize")] internal static extern CObject** ize(CMapStringToOb* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "izf")] internal static extern void izf(int p0);
    [DllImport(Native, EntryPoint = "izj")] internal static extern CXTPReportRecordItemNumber* izj(CXTPReportRecord* p0, int p1);
    [DllImport(Native, EntryPoint = "izk")] internal static extern CXTPReportRecord* izk(CXTPReportCtrl* p0, int p1);
    [DllImport(Native, EntryPoint = "kfm")] internal static extern void kfm(ATL.bd* p0);
    [DllImport(Native, EntryPoint = "kfp")] internal static extern int kfp(int p0);
    [DllImport(Native, EntryPoint = "knw")] internal static extern int knw(int p0);
    [DllImport(Native, EntryPoint = "koi")] internal static extern void koi(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "kou")] internal static extern void kou(CComboBox* p0, int p1, ATL.bd* p2);
    [DllImport(Native, EntryPoint = "kow")] internal static extern CRuntimeClass* kow();
    [DllImport(Native, EntryPoint = "kpm")] internal static extern void kpm(CSHBrowseForFolder* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "kpp")] internal static extern int kpp(CWnd* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "kpq")] internal static extern void kpq(CWnd* p0, int p1, int p2, int p3);
    [DllImport(Native, EntryPoint = "maa")] internal static extern int maa(int p0, uint p1);
    [DllImport(Native, EntryPoint = "mau")] internal static extern int mau(CXTPReportRecordItemNumber* p0);
    [DllImport(Native, EntryPoint = "mbd")] internal static extern void mbd(ATL.bd* p0);
    [DllImport(Native, EntryPoint = "mdi")] internal static extern void mdi(ATL.bd* p0);
    [DllImport(Native, EntryPoint = "mdp")] internal static extern void mdp(CXTButton* p0, int p1);
    [DllImport(Native, EntryPoint = "mef")] internal static extern int mef(ATL.bc* p0);
    [DllImport(Native, EntryPoint = "mek")] internal static extern void mek(CJallavioWinApp* p0);
    [DllImport(Native, EntryPoint = "mel")] internal static extern int mel(CCommandLineInfo* p0);
    /// <summary>
    /// The C runtime declares memcpy_s with rsize_t sizes. Both size parameters here are uint.
    /// </summary>
    [DllImport(Native, EntryPoint = "memcpy_s")] internal static extern int memcpy_s(void* p0, uint p1, void* p2, uint p3);
    [DllImport(Native, EntryPoint = "mey")] internal static extern void mey(CPropertySheet* p0, int p1);
    [DllImport(Native, EntryPoint = "mez")] internal static extern int mez(CPropertySheet* p0);
    [DllImport(Native, EntryPoint = "mfa")] internal static extern void mfa(CWnd* p0, uint p1, uint p2, uint p3);
    [DllImport(Native, EntryPoint = "mfb")] internal static extern int mfb(CPropertySheet* p0, tagCREATESTRUCTA* p1);
    [DllImport(Native, EntryPoint = "mfd")] internal static extern int mfd(CPropertySheet* p0);
    [DllImport(Native, EntryPoint = "mfg")] internal static extern void mfg(CPropertySheet* p0, CPropertyPage* p1);
    [DllImport(Native, EntryPoint = "mfj")] internal static extern CRuntimeClass* mfj();
    [DllImport(Native, EntryPoint = "mfu")] internal static extern CRuntimeClass* mfu();
    /// <summary>
    /// The @ lets the C# keyword new serve as a method name. C++'s operator new takes a size_t,
    /// while this declaration takes a uint.
    /// </summary>
    [DllImport(Native, EntryPoint = "new")] internal static extern void* @new(uint p0);
}
