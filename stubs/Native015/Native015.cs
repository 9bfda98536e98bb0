// Stand-in for the native side of part 015 (the administration console): MFC, ATL, Win32, the C runtime and the
// console's own native functions, which can't be had. It only declares what 015's managed half names: the struct
// types (opaque where 015 only passes pointers; the fields 015 reads by name, with a control's m_hWnd at +32 where
// 015 reads it by offset) and the native functions, as external functions of the native program. Nothing here
// runs; see README (007, 015, 017).
using System.Runtime.InteropServices;

internal struct AFX_EXCEPTION_LINK { }
internal struct AFX_MSGMAP { }
internal struct CAboutDlg { }
internal struct CAddLicenceDlg { }
internal struct CAddToTree2Dlg { }
internal struct CAddToTreeDlg { }
internal unsafe struct CAllRightsItem
{
    internal int bAvailable;
    internal int bFlagFirst;
    internal _TREEITEM* hItemWnd;
    internal int nAccess;
    internal int nFIdLink;
    internal int nId;
    internal int nIndex;
    internal int nLevel;
    internal int nParent;
    internal int nType;
    internal int strItem;
}
internal unsafe struct CBUSocietyList
{
    internal int m_SocietyListData;
}
internal struct CBatchUpgradeStatusDlg { }
internal struct CBitmap { }
internal struct CButton { }
internal struct CCheckListBox { }
internal struct CCheckServerDlg { }
internal struct CCodeDlg { }
/// <summary>
/// Only m_hWnd is declared, at offset 32, so this struct ends right after that handle. MFC's
/// CComboBox also carries every other member it inherits from CWnd, so it is larger. Fields laid
/// out after one of these in the page and dialog structs here therefore do not sit where they would
/// in MFC.
/// </summary>
[StructLayout(LayoutKind.Explicit)]
internal unsafe struct CComboBox
{
    [FieldOffset(32)] internal HWND__* m_hWnd;
}
internal struct CDataExchange { }
internal struct CDataSourcesDlg { }
internal struct CDatabase { }
internal struct CDatabaseDlg { }
internal struct CDeleteViewsTablesDlg { }
internal struct CDialog { }
internal struct CDllIsolationWrapperBase { }
internal struct CEdit { }
internal struct CErrorHandler { }
/// <summary>
/// Here m_hObject is the first field. In MFC, CGdiObject derives from the polymorphic CObject, so a
/// vtable pointer comes before m_hObject.
/// </summary>
internal unsafe struct CGdiObject
{
    internal void* m_hObject;
}
internal struct CGroupDlg { }
internal struct CImageList { }
internal struct CImportExportPbfDlg { }
internal struct CInitSqlServersDlg { }
internal struct CIntEdit { }
internal struct CListBox { }
/// <summary>
/// Like CComboBox, this declares only m_hWnd at offset 32 and none of the other members MFC's
/// CListCtrl has.
/// </summary>
[StructLayout(LayoutKind.Explicit)]
internal unsafe struct CListCtrl
{
    [FieldOffset(32)] internal HWND__* m_hWnd;
}
internal struct CMapStringToOb { }
internal struct CObject { }
/// <summary>
/// Holds only m_status, and its DateTimeStatus is an empty struct. MFC's COleDateTime also stores
/// the date value m_dt as a double, and its status is an enum.
/// </summary>
internal unsafe struct COleDateTime
{
    internal struct DateTimeStatus { }
    internal COleDateTime.DateTimeStatus m_status;
}
internal unsafe struct CPEBatchUpgradePage
{
    internal CComboBox m_CheckAssietteField;
    internal CComboBox m_CheckBaseField;
    internal CComboBox m_CheckInformations;
    internal CComboBox m_CheckPrimesField;
    internal CComboBox m_CheckPrimesField2;
    internal CComboBox m_CheckRecetteField;
    internal CComboBox m_CheckRetenueField;
    internal dc m_CrystalReport;
    internal int m_iBatch;
    internal CListCtrl m_ListJobCharacter;
    internal CListCtrl m_ListSocietyItem;
    internal CButton m_MinusButton;
    internal CButton m_PlusButton;
    internal CStatic m_PopupMenuButton;
    internal CButton m_RunButton;
    internal int m_UpdateAssietteField;
    internal int m_UpdateBaseField;
    internal int m_UpdateInformations;
    internal int m_UpdatePrimesField;
    internal int m_UpdatePrimesField2;
    internal int m_UpdateRecetteField;
    internal int m_UpdateRetenueField;
}
internal unsafe struct CPEHistoricPage
{
    internal int m_Combo_auth_index;
    internal CComboBox m_Combo_authentified_field;
    internal int m_Combosortindex;
    internal CComboBox m_ComboSortSelect;
    internal dc m_CrystalReport;
    internal int m_nSelectedItem;
}
internal unsafe struct CPEMarginsPage
{
    internal CRealEdit m_BottomMargin;
    internal double m_dUsBottomMargin;
    internal double m_dUsLeftMargin;
    internal double m_dUsRightMargin;
    internal double m_dUsTopMargin;
    internal int m_dwMarginType;
    internal CRealEdit m_LeftMargin;
    internal CPEParam* m_PPEParam;
    internal CRealEdit m_RightMargin;
    internal CRealEdit m_TopMargin;
}
internal unsafe struct CPEPage
{
    internal CPEParam* m_PPEParam;
}
internal unsafe struct CPEParam
{
    internal am chPrint;
    internal int dwDown;
    internal double nCommitBottomMargin;
    internal double nCommitLeftMargin;
    internal double nCommitRightMargin;
    internal double nCommitTopMargin;
}
internal unsafe struct CPEPrintPage
{
    internal CComboBox m_ComboPagePrint;
    internal CComboBox m_ComboRecordPrint;
    internal CPEParam* m_PPEParam;
    internal CString m_sComboPage;
    internal CString m_sFirstRecord;
    internal CString m_sLastRecord;
    internal CString m_sRecordMonth;
    internal CString m_sRecordYear;
}
internal struct CPESheet { }
internal unsafe struct CPESocietyPage
{
    internal CComboBox m_ComboGroupe;
    internal int m_Combogroupeindex;
    internal CComboBox m_ComboOperationType;
    internal CComboBox m_ComboSociety;
    internal int m_Combosocietyindex;
    internal CComboBox m_ComboUser;
    internal CComboBox m_ComboUserGroup;
    internal int m_Combousergroupeindex;
    internal int m_ComboUserindex;
    internal dc m_CrystalReport;
    internal CString m_OperationType;
    internal CString m_Society_displayname;
    internal CStatic m_Societyname;
    internal CString m_UserGroup_displayname;
    internal CStatic m_Usergroupe;
}
internal unsafe struct CPEUsersPage
{
    internal CComboBox m_ComboAccessType;
    internal CComboBox m_ComboCompuType;
    internal CComboBox m_ComboGroupe;
    internal int m_Comboindex_access;
    internal int m_Comboindex_authentif;
    internal int m_Comboindex_type;
    internal CComboBox m_ComboOperationType;
    internal CComboBox m_ComboUserGroup;
    internal CStatic m_Credentialname;
    internal dc m_CrystalReport;
    internal CString m_OperationType;
    internal CString m_UserCredential_displayname;
    internal CString m_userGroup_displayname;
    internal CStatic m_Usergroupname;
}
internal unsafe struct CPWDCompanyWebDlg
{
    internal CEdit m_EditFieldLogin;
    internal CEdit m_EditFieldPassword;
    internal CEdit m_EditFieldReference;
    internal CString m_EditLogin;
    internal CString m_EditPassword;
    internal CString m_EditReference;
}
internal unsafe struct CPWDMyJallavioDlg
{
    internal CEdit m_EditFieldLogin;
    internal CEdit m_EditFieldPassword;
    internal CEdit m_EditFieldReference;
    internal CString m_EditLogin;
    internal CString m_EditPassword;
    internal CString m_EditReference;
}
internal unsafe struct CPWDPROSCANWebserviceDlg
{
    internal CEdit m_EditFieldLogin;
    internal CEdit m_EditFieldPassword;
    internal CEdit m_EditFieldReference;
    internal CString m_EditLogin;
    internal CString m_EditPassword;
    internal CString m_EditReference;
}
internal unsafe struct CPWDRemunerationUCMDlg
{
    internal CString m_EditAddress;
    internal CString m_EditDesignation;
    internal CEdit m_EditFieldAddress;
    internal CEdit m_EditFieldAddress2;
    internal CEdit m_EditFieldDesignation;
    internal CEdit m_EditFieldLogin;
    internal CEdit m_EditFieldPassword;
    internal CEdit m_EditFieldReference;
    internal CString m_EditLogin;
    internal CString m_EditPassword;
    internal CString m_EditReference;
}
internal unsafe struct CPWDSePDlg
{
    internal CEdit m_EditFieldLogin;
    internal CEdit m_EditFieldPassword;
    internal CEdit m_EditFieldReference;
    internal CString m_EditLogin;
    internal CString m_EditPassword;
    internal CString m_EditReference;
}
internal unsafe struct CParamPage
{
    internal CComboBox m_ComboPays;
    internal CListCtrl m_ListFields;
    internal CListCtrl m_ListSelect;
}
internal unsafe struct CParamSmtpDlg
{
    internal int m_Check;
    internal CButton m_CheckReceiptAdvice;
    internal int m_Delai;
    internal CIntEdit m_Edit_Delai;
    internal CEdit m_EditFieldLogin;
    internal CEdit m_EditFieldPassword;
    internal CEdit m_EditFieldPrenom;
    internal CString m_EditLogin;
    internal CString m_EditPassword;
    internal CString m_EditPrenom;
    internal CButton m_RadioBouton1;
    internal CButton m_RadioBouton2;
    internal CString m_sRadio1;
    internal CString m_sRadio2;
}
internal unsafe struct CPasswordDlg
{
    internal CButton m_Check_Password_Change;
    internal CButton m_Edit_New_Password;
    internal CButton m_Edit_User_Name;
    internal CButton m_Edit_User_Password;
    internal CString m_New_Password;
    internal CString m_User_Name;
    internal CString m_User_Password;
}
/// <summary>
/// An empty struct, unlike MFC's CPoint, which holds two LONG coordinates. dwx takes a CPoint by
/// value, so the stub passes no coordinate data.
/// </summary>
internal struct CPoint { }
internal struct CPropertyPage { }
internal unsafe struct CPwdSQLDlg
{
    internal CGdiObject BmUnknown;
    internal CString m_Edit_New_Password;
    internal CString m_Edit_User_Password;
    internal CStatic m_Logo;
}
internal struct CRealEdit { }
internal struct CRecordset { }
internal unsafe struct CRightsItem
{
    internal am m_sFormInt;
}
internal unsafe struct CRightsModel
{
    internal CButton m_buttonCancel;
    internal CButton m_buttonOk;
    internal CComboBox m_comboType1;
    internal CComboBox m_comboType2;
    internal CListCtrl m_listRightReal;
}
internal struct CRuntimeClass { }
internal unsafe struct CSafetyLevelDlg
{
    internal CEdit m_editDosDrive;
    internal CEdit m_editDosPath;
    internal CEdit m_editUpdDir;
    internal CListCtrl m_listServer;
    internal CWnd m_staReadOnlyFTEI;
}
internal unsafe struct CSafetyLevelDlg2
{
    internal int m_bClosedRepair;
    internal int m_bReadOnly;
    internal CButton m_buttonCancel;
    internal CButton m_buttonOk;
    internal CButton m_checkClosedRepair;
    internal CButton m_checkReadOnly;
    internal CIntEdit m_editSafetyLevel1;
    internal CIntEdit m_editSafetyLevel2;
    internal CIntEdit m_editSafetyLevel3;
    internal CIntEdit m_editSafetyLevel4;
    internal CIntEdit m_editSafetyLevel5;
    internal CIntEdit m_editSafetyLevel6;
    internal int m_nSafetyLevel1;
    internal int m_nSafetyLevel2;
    internal int m_nSafetyLevel3;
    internal int m_nSafetyLevel4;
    internal int m_nSafetyLevel5;
    internal int m_nSafetyLevel6;
    internal am m_strDosPath;
    internal am m_strUpdDir;
}
internal unsafe struct CSelectAllRights
{
    internal ev m_AARItem;
    internal eu m_aAroa;
    internal int m_bCancel;
    internal int m_bCheck;
    internal CButton m_buttonCancel;
    internal CButton m_buttonCollapseAll;
    internal CButton m_buttonCollapseNode;
    internal CButton m_buttonExpandAll;
    internal CButton m_buttonExpandNode;
    internal CButton m_buttonOk;
    internal CButton m_buttonUncheckNode;
    internal int m_liCLevelIds;
    internal CTreeCtrl m_treeRights;
}
internal unsafe struct CSelectBUSociety
{
    internal fo* m_aDosList;
    internal CButton m_buttonCancel;
    internal CButton m_buttonCheckAll;
    internal CButton m_buttonClearAll;
    internal CButton m_buttonOk;
}
internal unsafe struct CSelectRights
{
    internal CButton m_buttonCancel;
    internal CButton m_buttonOk;
    internal CButton m_buttonReset;
    internal CButton m_buttonSearch;
    internal CButton m_buttonViewAll;
    internal CEdit m_editSearchRight;
    internal CListCtrl m_listPlatform;
    internal CListCtrl m_listRightName;
    internal int m_nCX;
    internal int m_nCY;
    internal CWnd m_toolTip;
}
internal unsafe struct CSelectSociety
{
    internal CTreeCtrl m_treeSociety;
}
internal unsafe struct CSimpleListDlg
{
    internal CButton m_buttonOk;
    internal CComboBox m_comboType;
    internal CEdit m_editName;
    internal int m_level;
    internal CListCtrl m_listServer;
    internal int m_nCX;
    internal int m_nCY;
    internal CTreeCtrl m_treeCtrl;
}
internal unsafe struct CSoftUpdateDlg
{
    internal CButton m_buttonCancel;
    internal CButton m_buttonOk;
    internal CButton m_buttonSetClientDir;
    internal CButton m_buttonSetUpdDir;
    internal CEdit m_editClientDir;
    internal CEdit m_editUpdDir;
    internal CWnd m_staAction;
    internal CWnd m_staClientDir;
    internal CWnd m_staUpdDir;
    internal am m_strClientDir;
    internal am m_strLastClientVersion;
    internal am m_strUpdDir;
    internal am m_strVersion;
}
internal struct CSqlRightsWinNTDlg { }
/// <summary>
/// Declares only m_hWnd at offset 32, without the other CWnd members MFC's CStatic has.
/// </summary>
[StructLayout(LayoutKind.Explicit)]
internal unsafe struct CStatic
{
    [FieldOffset(32)] internal HWND__* m_hWnd;
}
/// <summary>
/// An empty struct, unlike ATL/MFC's CString, which holds a pointer to its character buffer. Every
/// struct here that embeds one gets a different size and layout than in MFC.
/// </summary>
internal struct CString { }
internal struct CStringArray { }
internal unsafe struct CStringList
{
    internal struct CNode { }
}
internal struct CStringW { }
internal unsafe struct CToolsOptionsDlg
{
    internal int m_bAll;
    internal int m_bNode;
    internal CButton m_buttonCheckAll;
    internal CButton m_buttonCheckNode;
}
/// <summary>
/// Declares only m_hWnd at offset 32, without the other CWnd members MFC's CTreeCtrl has.
/// </summary>
[StructLayout(LayoutKind.Explicit)]
internal unsafe struct CTreeCtrl
{
    [FieldOffset(32)] internal HWND__* m_hWnd;
}
internal unsafe struct CTreeCtrlEx
{
    internal int m_bBtnDownDone;
    internal int m_bDragging;
    internal int m_bShortClick;
    internal int m_nBtnDownFlags;
    internal uint m_unTimer;
}
internal struct CUIntArray { }
internal unsafe struct CUpdateRightsDlg
{
    internal eu m_aRroa;
    internal ev m_aRroaItem;
    internal int m_bCancel;
    internal int m_bCheck;
    internal CButton m_buttonCancel;
    internal CButton m_buttonUpdate;
    internal CTreeCtrl m_treeRights;
}
internal struct CWaitCursor { }
internal struct CWinApp { }
/// <summary>
/// MFC's CWnd starts with a vtable and the CCmdTarget members, and has more members after m_hWnd.
/// This stub keeps only m_hWnd at offset 32 and nothing past it.
/// </summary>
[StructLayout(LayoutKind.Explicit)]
internal unsafe struct CWnd
{
    [FieldOffset(32)] internal HWND__* m_hWnd;
}
internal struct HICON__ { }
internal struct HINSTANCE__ { }
internal struct HWND__ { }
internal struct JallavioLightRoot { }
internal struct ObjectArray { }
internal struct ReportRoot { }
internal struct SimpleString { }
internal struct _IMAGELIST { }
internal struct _TREEITEM { }
internal struct __POSITION { }
internal struct am { }
internal unsafe struct dc
{
    internal int _nativeCCReport;
}
internal struct fo { }
internal unsafe struct fz
{
    internal unsafe struct CAssoc
    {
        internal int sSelectedText;
    }
}
internal struct hn { }
internal struct tagLVITEMA { }
/// <summary>
/// Only wVKey, as an int at offset 0. The Win32 NMLVKEYDOWN starts with an NMHDR header, followed
/// by wVKey as a WORD and a UINT flags field.
/// </summary>
internal unsafe struct tagLVKEYDOWN
{
    internal int wVKey;
}
/// <summary>
/// Empty, unlike the Win32 NMHDR, which holds hwndFrom, idFrom and code.
/// </summary>
internal struct tagNMHDR { }
/// <summary>
/// Empty, unlike the Win32 RECT, which holds four LONG edges. GetWindowRect writes those edges
/// through the pointer it is given.
/// </summary>
internal struct tagRECT { }

namespace ATL
{
    internal unsafe struct COleDateTime
    {
        /// <summary>
        /// This enum has no members. ATL's COleDateTime::DateTimeStatus names states such as valid,
        /// invalid and null.
        /// </summary>
        internal enum DateTimeStatus { }
    }
    internal struct CRegKey { }
}

internal unsafe partial class Module1
{
    const string Native = "Native015";
    [DllImport(Native, EntryPoint = "AfxFindResourceHandle")] internal static extern int AfxFindResourceHandle(int p0, int p1);
    [DllImport(Native, EntryPoint = "AfxFindResourceHandle")] internal static extern int AfxFindResourceHandle(ushort p0, int p1);
    /// <summary>
    /// Declared to return int*, where MFC's AfxGetModuleState returns a pointer to an
    /// AFX_MODULE_STATE.
    /// </summary>
    [DllImport(Native, EntryPoint = "AfxGetModuleState")] internal static extern int* AfxGetModuleState();
    [DllImport(Native, EntryPoint = "AfxThrowInvalidArgException")] internal static extern void AfxThrowInvalidArgException();
    [DllImport(Native, EntryPoint = "AfxThrowMemoryException")] internal static extern void AfxThrowMemoryException();
    [DllImport(Native, EntryPoint = "AfxThrowOleException")] internal static extern void AfxThrowOleException(int p0);
    [DllImport(Native, EntryPoint = "AfxTryCleanup")] internal static extern void AfxTryCleanup();
    [DllImport(Native, EntryPoint = "DDX_CBIndex")] internal static extern void DDX_CBIndex(CDataExchange* p0, int p1, int* p2);
    [DllImport(Native, EntryPoint = "DDX_CBStringExact")] internal static extern void DDX_CBStringExact(CDataExchange* p0, int p1, am* p2);
    [DllImport(Native, EntryPoint = "DDX_Check")] internal static extern void DDX_Check(CDataExchange* p0, int p1, int* p2);
    [DllImport(Native, EntryPoint = "DDX_Control")] internal static extern void DDX_Control(CDataExchange* p0, int p1, CWnd* p2);
    [DllImport(Native, EntryPoint = "DDX_IntEditControl")] internal static extern void DDX_IntEditControl(CDataExchange* p0, int p1, CIntEdit* p2);
    [DllImport(Native, EntryPoint = "DDX_IntEditInt")] internal static extern void DDX_IntEditInt(CDataExchange* p0, int p1, int* p2);
    [DllImport(Native, EntryPoint = "DDX_RealEditControl")] internal static extern void DDX_RealEditControl(CDataExchange* p0, int p1, CRealEdit* p2);
    [DllImport(Native, EntryPoint = "DDX_RealEditDouble")] internal static extern void DDX_RealEditDouble(CDataExchange* p0, int p1, double* p2);
    [DllImport(Native, EntryPoint = "DDX_Text")] internal static extern void DDX_Text(CDataExchange* p0, int p1, am* p2);
    [DllImport(Native, EntryPoint = "DDX_Text")] internal static extern void DDX_Text(CDataExchange* p0, int p1, CStringW* p2);
    [DllImport(Native, EntryPoint = "GetCurrentDirectoryA")] internal static extern uint GetCurrentDirectoryA(uint p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "GetKeyState")] internal static extern int GetKeyState(int p0);
    /// <summary>
    /// Takes an int, where Win32's GetModuleHandleA takes a string pointer (null for the calling
    /// module). An int is narrower than a pointer in a 64-bit process.
    /// </summary>
    [DllImport(Native, EntryPoint = "GetModuleHandleA")] internal static extern HINSTANCE__* GetModuleHandleA(int p0);
    [DllImport(Native, EntryPoint = "GetParent")] internal static extern HWND__* GetParent(HWND__* p0);
    [DllImport(Native, EntryPoint = "GetProductID")] internal static extern uint GetProductID();
    /// <summary>
    /// Declared void, so the BOOL that Win32's GetWindowRect returns to report failure is dropped.
    /// </summary>
    [DllImport(Native, EntryPoint = "GetWindowRect")] internal static extern void GetWindowRect(HWND__* p0, tagRECT* p1);
    /// <summary>
    /// Declared void, dropping the BOOL result of Win32's InvalidateRect. The rectangle pointer is
    /// void* here, where Win32 takes a const RECT*.
    /// </summary>
    [DllImport(Native, EntryPoint = "InvalidateRect")] internal static extern void InvalidateRect(HWND__* p0, void* p1, int p2);
    [DllImport(Native, EntryPoint = "IsWindow")] internal static extern int IsWindow(HWND__* p0);
    /// <summary>
    /// Declared void, dropping Win32's BOOL result. The timer id is a uint, where Win32 takes a
    /// UINT_PTR, which is pointer-sized.
    /// </summary>
    [DllImport(Native, EntryPoint = "KillTimer")] internal static extern void KillTimer(HWND__* p0, uint p1);
    /// <summary>
    /// Both LoadBitmapW overloads take ints, where Win32 takes an HINSTANCE and a resource name
    /// pointer.
    /// </summary>
    [DllImport(Native, EntryPoint = "LoadBitmapW")] internal static extern void* LoadBitmapW(int p0, int p1);
    [DllImport(Native, EntryPoint = "LoadBitmapW")] internal static extern void* LoadBitmapW(int p0, ushort p1);
    [DllImport(Native, EntryPoint = "LoadIconW")] internal static extern HICON__* LoadIconW(int p0, ushort p1);
    /// <summary>
    /// Takes an int, where Win32's LoadLibraryA takes the file name as a string pointer.
    /// </summary>
    [DllImport(Native, EntryPoint = "LoadLibraryA")] internal static extern HINSTANCE__* LoadLibraryA(int p0);
    /// <summary>
    /// Declared void with a uint key, where Win32's RegCloseKey takes a pointer-sized HKEY and
    /// returns an LSTATUS error code.
    /// </summary>
    [DllImport(Native, EntryPoint = "RegCloseKey")] internal static extern void RegCloseKey(uint p0);
    /// <summary>
    /// These overloads use uint for wParam and int for the result and most lParams. Win32's WPARAM,
    /// LPARAM and LRESULT are pointer-sized, so in a 64-bit process they are 8 bytes wide, not 4.
    /// </summary>
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern HICON__* SendMessageA(HWND__* p0, uint p1, HICON__* p2, int p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, tagLVITEMA* p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, int p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, sbyte* p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, _TREEITEM* p3);
    [DllImport(Native, EntryPoint = "SendMessageA")] internal static extern int SendMessageA(HWND__* p0, uint p1, uint p2, void* p3);
    [DllImport(Native, EntryPoint = "SetTextCombo")] internal static extern void SetTextCombo(CComboBox* p0, int p1);
    [DllImport(Native, EntryPoint = "___CxxCallUnwindDelDtor")] internal static extern void ___CxxCallUnwindDelDtor(delegate*<void*, void> p0, CParamPage* p1);
    [DllImport(Native, EntryPoint = "cfy")] internal static extern AFX_MSGMAP* cfy();
    [DllImport(Native, EntryPoint = "cgb")] internal static extern int cgb(CDialog* p0, ushort p1, CWnd* p2);
    [DllImport(Native, EntryPoint = "cgv")] internal static extern AFX_MSGMAP* cgv();
    [DllImport(Native, EntryPoint = "chs")] internal static extern void chs(void* p0);
    [DllImport(Native, EntryPoint = "chs")] internal static extern void chs(CSafetyLevelDlg* p0);
    [DllImport(Native, EntryPoint = "chz")] internal static extern AFX_MSGMAP* chz();
    [DllImport(Native, EntryPoint = "cjq")] internal static extern AFX_MSGMAP* cjq();
    [DllImport(Native, EntryPoint = "ckd")] internal static extern AFX_MSGMAP* ckd();
    [DllImport(Native, EntryPoint = "ckp")] internal static extern AFX_MSGMAP* ckp();
    [DllImport(Native, EntryPoint = "cky")] internal static extern AFX_MSGMAP* cky();
    [DllImport(Native, EntryPoint = "clr")] internal static extern void clr(CWnd* p0, int p1, int p2, int p3, int p4, int p5);
    [DllImport(Native, EntryPoint = "cma")] internal static extern AFX_MSGMAP* cma();
    [DllImport(Native, EntryPoint = "cmq")] internal static extern AFX_MSGMAP* cmq();
    [DllImport(Native, EntryPoint = "cnz")] internal static extern AFX_MSGMAP* cnz();
    [DllImport(Native, EntryPoint = "cov")] internal static extern AFX_MSGMAP* cov();
    [DllImport(Native, EntryPoint = "cpy")] internal static extern AFX_MSGMAP* cpy();
    [DllImport(Native, EntryPoint = "cqs")] internal static extern AFX_MSGMAP* cqs();
    [DllImport(Native, EntryPoint = "cqy")] internal static extern void cqy(CInitSqlServersDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "dcw")] internal static extern void dcw(eu* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ddg")] internal static extern void ddg(eu* p0, int p1, _TREEITEM* p2);
    [DllImport(Native, EntryPoint = "ddj")] internal static extern void ddj(ev* p0, int p1, CAllRightsItem* p2);
    [DllImport(Native, EntryPoint = "ddx")] internal static extern CParamPage* ddx(CParamPage* p0, uint p1, uint p2);
    [DllImport(Native, EntryPoint = "dec")] internal static extern AFX_MSGMAP* dec();
    [DllImport(Native, EntryPoint = "delete")] internal static extern void delete(void* p0);
    [DllImport(Native, EntryPoint = "dem")] internal static extern AFX_MSGMAP* dem();
    [DllImport(Native, EntryPoint = "deu")] internal static extern AFX_MSGMAP* deu();
    [DllImport(Native, EntryPoint = "dfh")] internal static extern AFX_MSGMAP* dfh();
    [DllImport(Native, EntryPoint = "dfn")] internal static extern void dfn(CPEBatchUpgradePage* p0, int p1);
    [DllImport(Native, EntryPoint = "dfo")] internal static extern int dfo(CPEBatchUpgradePage* p0, int p1);
    [DllImport(Native, EntryPoint = "dgl")] internal static extern AFX_MSGMAP* dgl();
    [DllImport(Native, EntryPoint = "dgt")] internal static extern void dgt(CPEHistoricPage* p0);
    [DllImport(Native, EntryPoint = "dgw")] internal static extern int dgw(CPEHistoricPage* p0);
    [DllImport(Native, EntryPoint = "dhq")] internal static extern AFX_MSGMAP* dhq();
    [DllImport(Native, EntryPoint = "dhx")] internal static extern CRuntimeClass* dhx();
    [DllImport(Native, EntryPoint = "dic")] internal static extern AFX_MSGMAP* dic();
    [DllImport(Native, EntryPoint = "diy")] internal static extern AFX_MSGMAP* diy();
    [DllImport(Native, EntryPoint = "djn")] internal static extern AFX_MSGMAP* djn();
    [DllImport(Native, EntryPoint = "djx")] internal static extern AFX_MSGMAP* djx();
    [DllImport(Native, EntryPoint = "dkh")] internal static extern void dkh(CPESocietyPage* p0);
    [DllImport(Native, EntryPoint = "dkr")] internal static extern AFX_MSGMAP* dkr();
    [DllImport(Native, EntryPoint = "dla")] internal static extern void dla(CPEUsersPage* p0);
    [DllImport(Native, EntryPoint = "dlj")] internal static extern AFX_MSGMAP* dlj();
    [DllImport(Native, EntryPoint = "dlr")] internal static extern AFX_MSGMAP* dlr();
    [DllImport(Native, EntryPoint = "dmb")] internal static extern AFX_MSGMAP* dmb();
    [DllImport(Native, EntryPoint = "dmk")] internal static extern AFX_MSGMAP* dmk();
    [DllImport(Native, EntryPoint = "dmt")] internal static extern AFX_MSGMAP* dmt();
    [DllImport(Native, EntryPoint = "dnd")] internal static extern AFX_MSGMAP* dnd();
    [DllImport(Native, EntryPoint = "dnz")] internal static extern AFX_MSGMAP* dnz();
    [DllImport(Native, EntryPoint = "dod")] internal static extern void dod(CRightsModel* p0, int p1);
    [DllImport(Native, EntryPoint = "doj")] internal static extern int doj(CRightsModel* p0, int p1);
    [DllImport(Native, EntryPoint = "dop")] internal static extern CSafetyLevelDlg* dop(CSafetyLevelDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "dou")] internal static extern AFX_MSGMAP* dou();
    [DllImport(Native, EntryPoint = "dow")] internal static extern void dow(CSafetyLevelDlg* p0);
    [DllImport(Native, EntryPoint = "dox")] internal static extern void dox(CSafetyLevelDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "dpl")] internal static extern AFX_MSGMAP* dpl();
    [DllImport(Native, EntryPoint = "dpv")] internal static extern AFX_MSGMAP* dpv();
    [DllImport(Native, EntryPoint = "dql")] internal static extern _TREEITEM* dql(CSelectAllRights* p0, _TREEITEM* p1);
    [DllImport(Native, EntryPoint = "dqr")] internal static extern void dqr(CSelectAllRights* p0, _TREEITEM* p1, int p2);
    [DllImport(Native, EntryPoint = "drg")] internal static extern AFX_MSGMAP* drg();
    [DllImport(Native, EntryPoint = "dsj")] internal static extern AFX_MSGMAP* dsj();
    [DllImport(Native, EntryPoint = "dsu")] internal static extern void dsu(CSelectRights* p0, int p1);
    [DllImport(Native, EntryPoint = "dsv")] internal static extern void dsv(CSelectRights* p0);
    [DllImport(Native, EntryPoint = "dsw")] internal static extern void dsw(CSelectRights* p0);
    [DllImport(Native, EntryPoint = "dsz")] internal static extern void dsz(CSelectRights* p0);
    [DllImport(Native, EntryPoint = "dta")] internal static extern void dta(CSelectRights* p0);
    [DllImport(Native, EntryPoint = "dtq")] internal static extern AFX_MSGMAP* dtq();
    [DllImport(Native, EntryPoint = "dua")] internal static extern AFX_MSGMAP* dua();
    [DllImport(Native, EntryPoint = "dus")] internal static extern AFX_MSGMAP* dus();
    [DllImport(Native, EntryPoint = "duu")] internal static extern void duu(CSoftUpdateDlg* p0);
    [DllImport(Native, EntryPoint = "duw")] internal static extern void duw(CSoftUpdateDlg* p0);
    [DllImport(Native, EntryPoint = "dvb")] internal static extern void dvb(CSoftUpdateDlg* p0);
    [DllImport(Native, EntryPoint = "dvd")] internal static extern int dvd(CSoftUpdateDlg* p0);
    [DllImport(Native, EntryPoint = "dvk")] internal static extern void dvk(CSoftUpdateDlg* p0);
    [DllImport(Native, EntryPoint = "dvp")] internal static extern AFX_MSGMAP* dvp();
    [DllImport(Native, EntryPoint = "dvt")] internal static extern void dvt(CSqlRightsWinNTDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "dvu")] internal static extern void dvu(CSqlRightsWinNTDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "dwn")] internal static extern AFX_MSGMAP* dwn();
    [DllImport(Native, EntryPoint = "dwr")] internal static extern AFX_MSGMAP* dwr();
    [DllImport(Native, EntryPoint = "dwx")] internal static extern void dwx(CTreeCtrlEx* p0, int p1, uint p2, CPoint p3);
    [DllImport(Native, EntryPoint = "dxw")] internal static extern AFX_MSGMAP* dxw();
    [DllImport(Native, EntryPoint = "dxy")] internal static extern int dxy(CUpdateRightsDlg* p0, int p1);
    [DllImport(Native, EntryPoint = "dyd")] internal static extern _TREEITEM* dyd(CUpdateRightsDlg* p0, _TREEITEM* p1);
    [DllImport(Native, EntryPoint = "dyi")] internal static extern void dyi(CUpdateRightsDlg* p0, CTreeCtrl* p1, int p2, int p3);
    [DllImport(Native, EntryPoint = "ehe")] internal static extern void ehe(CDialog* p0);
    [DllImport(Native, EntryPoint = "ehf")] internal static extern void ehf(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "ehs")] internal static extern void ehs(am* p0, am* p1);
    [DllImport(Native, EntryPoint = "ehs")] internal static extern void ehs(CStringW* p0, CStringW* p1);
    [DllImport(Native, EntryPoint = "ehs")] internal static extern void ehs(int* p0, int* p1);
    [DllImport(Native, EntryPoint = "ehv")] internal static extern sbyte* ehv(SimpleString* p0);
    [DllImport(Native, EntryPoint = "ehy")] internal static extern void ehy(CDialog* p0);
    [DllImport(Native, EntryPoint = "eib")] internal static extern int eib(am* p0);
    [DllImport(Native, EntryPoint = "eib")] internal static extern void eib(int* p0);
    [DllImport(Native, EntryPoint = "eio")] internal static extern void eio(CObArray* p0, int p1, CObject* p2);
    [DllImport(Native, EntryPoint = "eku")] internal static extern void eku(CWinApp* p0);
    [DllImport(Native, EntryPoint = "ekw")] internal static extern void ekw(CObArray* p0);
    [DllImport(Native, EntryPoint = "elb")] internal static extern CRuntimeClass* elb();
    [DllImport(Native, EntryPoint = "elf")] internal static extern void elf(CUIntArray* p0, int p1, uint p2);
    [DllImport(Native, EntryPoint = "elh")] internal static extern void elh(CStringArray* p0, int p1, CStringW* p2);
    [DllImport(Native, EntryPoint = "eli")] internal static extern void eli(CUIntArray* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "elk")] internal static extern void elk(CDialog* p0, int p1);
    [DllImport(Native, EntryPoint = "els")] internal static extern void els(CStringArray* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ely")] internal static extern void ely(CWnd* p0, int p1);
    [DllImport(Native, EntryPoint = "emd")] internal static extern void emd(int p0);
    [DllImport(Native, EntryPoint = "emh")] internal static extern void emh(CListBox* p0);
    [DllImport(Native, EntryPoint = "emq")] internal static extern int emq(CStringW* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "enn")] internal static extern int enn(CDialog* p0, tagMSG* p1);
    [DllImport(Native, EntryPoint = "eno")] internal static extern CWnd* eno(HWND__* p0);
    [DllImport(Native, EntryPoint = "enz")] internal static extern void enz(CListCtrl* p0, int p1, uint p2, uint p3);
    [DllImport(Native, EntryPoint = "eob")] internal static extern CImageList* eob(int p0);
    [DllImport(Native, EntryPoint = "eod")] internal static extern int eod(CGdiObject* p0, void* p1);
    [DllImport(Native, EntryPoint = "eoh")] internal static extern int eoh(SimpleString* p0);
    [DllImport(Native, EntryPoint = "eok")] internal static extern void eok(CCheckListBox* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "epf")] internal static extern CRuntimeClass* epf();
    [DllImport(Native, EntryPoint = "epm")] internal static extern CObject** epm(CMapStringToOb* p0, sbyte* p1);
    [DllImport(Native, EntryPoint = "ept")] internal static extern CRuntimeClass* ept();
    [DllImport(Native, EntryPoint = "eqz")] internal static extern void eqz(int p0);
    [DllImport(Native, EntryPoint = "ewj")] internal static extern void ewj(CWnd* p0);
    [DllImport(Native, EntryPoint = "eww")] internal static extern int eww(CTreeCtrl* p0, _TREEITEM* p1);
    [DllImport(Native, EntryPoint = "ewx")] internal static extern void ewx(CTreeCtrl* p0, _TREEITEM* p1, int p2);
    [DllImport(Native, EntryPoint = "exf")] internal static extern int exf(CWnd* p0);
    [DllImport(Native, EntryPoint = "exh")] internal static extern CRuntimeClass* exh();
    [DllImport(Native, EntryPoint = "exv")] internal static extern int exv(CDialog* p0);
    [DllImport(Native, EntryPoint = "eze")] internal static extern int eze(int* p0);
    [DllImport(Native, EntryPoint = "ezi")] internal static extern int ezi(CPropertyPage* p0);
    [DllImport(Native, EntryPoint = "ezj")] internal static extern int ezj(CPropertyPage* p0);
    [DllImport(Native, EntryPoint = "ezk")] internal static extern int ezk(CPropertyPage* p0);
    [DllImport(Native, EntryPoint = "ezq")] internal static extern void ezq(CRealEdit* p0, int p1, int p2);
    [DllImport(Native, EntryPoint = "ezr")] internal static extern void ezr(CRealEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "ezs")] internal static extern void ezs(CRealEdit* p0, int p1);
    [DllImport(Native, EntryPoint = "fdt")] internal static extern int fdt(int p0, short p1);
    [DllImport(Native, EntryPoint = "fep")] internal static extern uint fep(CTreeCtrl* p0, _TREEITEM* p1, uint p2);
    [DllImport(Native, EntryPoint = "fgn")] internal static extern int fgn(CTreeCtrl* p0, _TREEITEM* p1, uint p2, void* p3, int p4, int p5, uint p6, uint p7, int p8);
    [DllImport(Native, EntryPoint = "fgp")] internal static extern CRuntimeClass* fgp();
    /// <summary>
    /// Sizes are uint here, where the C runtime's memmove_s takes rsize_t, which is pointer-sized.
    /// </summary>
    [DllImport(Native, EntryPoint = "memmove_s")] internal static extern int memmove_s(void* p0, uint p1, void* p2, uint p3);
    [DllImport(Native, EntryPoint = "new")] internal static extern void* @new(uint p0);
}
