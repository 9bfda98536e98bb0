internal partial class Module1
{
    /// <summary>
    /// Compares the two ints pointed to and returns 1 when they are equal and 0 otherwise. If
    /// either pointer is null, an invalid-argument exception is raised before any dereference.
    /// </summary>
    internal unsafe static int hdp(int* pElement1, int* pElement2)
    {
        if (pElement1 == null || pElement2 == null)
        {
            AfxThrowInvalidArgException();
        }
        return *pElement1 == *pElement2 ? 1 : 0;
    }
    /// <summary>
    /// Memory is allocated first and the constructor then runs in it. constructed becomes true
    /// only after construction returns; if the constructor throws, the finally block releases the
    /// memory through the unwind helper. A null allocation returns null without running the
    /// constructor. The other page factories below follow the same pattern.
    /// </summary>
    internal unsafe static CObject* hdq()
    {
        CExpertMPage1* memory = (CExpertMPage1*)@new(1032u);
        bool constructed = false;
        CExpertMPage1* page;
        try
        {
            if (memory != null)
            {
                page = hdt(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hdr()
    {
        return hyb();
    }
    /// <summary>
    /// Data exchange is handed entirely to hyg through the COtherSoftPage view, so this page binds
    /// no controls of its own.
    /// </summary>
    internal unsafe static void hdw(CExpertMPage1* _this, CDataExchange* pDX)
    {
        hyg((COtherSoftPage*)_this, pDX);
    }
    internal unsafe static AFX_MSGMAP* hdx(CExpertMPage1* _this)
    {
        return hdy();
    }
    /// <summary>
    /// Delegates to hsn through the CImportOtherDlg view, so the two controls bound are the ones
    /// with IDs 1068 and 1070.
    /// </summary>
    internal unsafe static void hej(CExpertMSQLDlg* _this, CDataExchange* pDX)
    {
        hsn((CImportOtherDlg*)_this, pDX);
    }
    internal unsafe static AFX_MSGMAP* hek(CExpertMSQLDlg* _this)
    {
        return hel();
    }
    /// <summary>
    /// Runs the shared initialisation in hsq and returns 1 whatever hsq returned.
    /// </summary>
    internal unsafe static int hem(CExpertMSQLDlg* _this)
    {
        hsq((CImportOtherDlg*)_this);
        return 1;
    }
    internal unsafe static int heq(CExpertMSQLDlg* _this, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, ATL.bd* strResult)
    {
        int nResult = 0;
        // hty first turns dbv into text in strResult. When it returns 0 the call ends with 0 and
        // no type-specific step runs.
        if (hty((CImportOtherDlg*)_this, dbv, strResult) == 0)
        {
            return 0;
        }
        // Because the switch subtracts 1, nConvertType 1 goes to hfj and both 2 and 3 go to hez.
        // Type 4 returns 1 with the hty text unchanged, 5 returns 0, 6 goes to hfm, 7 to hfp and 8
        // to hfe. Any other value, including 0, leaves nResult at 0.
        switch (nConvertType - 1)
        {
            case 0:
                nResult = hfj(_this, szJallavioFieldName, strResult);
                break;
            case 1:
            case 2:
                nResult = hez(_this, szJallavioFieldName, strResult);
                break;
            case 3:
                nResult = 1;
                break;
            case 4:
                break;
            case 5:
                nResult = hfm(_this, szJallavioFieldName, strResult);
                break;
            case 6:
                nResult = hfp(_this, szJallavioFieldName, strResult);
                break;
            case 7:
                nResult = hfe(_this, szJallavioFieldName, strResult);
                break;
        }
        return nResult;
    }
    /// <summary>
    /// Writes newValue into the slot that ize returns for key. Whatever was in the slot before is
    /// overwritten without being released here.
    /// </summary>
    internal unsafe static void hgi(CMapStringToOb* _this, sbyte* key, CObject* newValue)
    {
        *(CObject**)ize(_this, key) = newValue;
    }
    internal unsafe static void hgj(CWaitCursor* _this)
    {
        // Passes the int at offset 4 of the state returned by AfxGetModuleState to izf; the
        // CWaitCursor argument itself is not read.
        izf(*(int*)((nint)AfxGetModuleState() + 4));
    }
    internal unsafe static CObject* hgk()
    {
        // Same allocate-then-construct pattern as hdq, using a 2328-byte block constructed by hgo.
        CExpertMSQLPage1* memory = (CExpertMSQLPage1*)@new(2328u);
        bool constructed = false;
        CExpertMSQLPage1* page;
        try
        {
            if (memory != null)
            {
                page = hgo(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hgl()
    {
        return hyb();
    }
    internal unsafe static void hgr(CExpertMSQLPage1* _this, CDataExchange* pDX)
    {
        hyg((COtherSoftPage*)_this, pDX);
    }
    internal unsafe static AFX_MSGMAP* hgs(CExpertMSQLPage1* _this)
    {
        return hgt();
    }
    internal unsafe static void hgw(CExpertMSQLPage1* _this)
    {
    }
    /// <summary>
    /// Runs the shared dialog setup in glz with resource 137 and the given parent; hme and hsk do
    /// the same with 138 and 144.
    /// </summary>
    internal unsafe static int hhd(CExportDlg* _this, CWnd* pParent)
    {
        return glz((CDialog*)_this, 137, pParent);
    }
    internal unsafe static void hhf(CExportDlg* _this, CDataExchange* pDX)
    {
        // Binds control ID 1005 to the control object at offset 5372. The icon handle returned by
        // hhk sits just before it, at 5368.
        DDX_Control(pDX, 1005, (CWnd*)((nint)_this + 5372));
    }
    internal unsafe static AFX_MSGMAP* hhg(CExportDlg* _this)
    {
        return hhh();
    }
    internal unsafe static HICON__* hhk(CExportDlg* _this)
    {
        return *(HICON__**)((nint)_this + 5368);
    }
    internal unsafe static void hhn(CExportDlg* _this)
    {
    }
    internal unsafe static void hhs(CODBCFieldInfo* _this)
    {
        ips((ATL.bd*)_this);
    }
    internal unsafe static int hhu(CExportDlg* _this)
    {
        return knw(*(int*)((nint)_this + 148));
    }
    /// <summary>
    /// The int at offset 32 of a CWnd-derived object is the window handle that every SendMessageA
    /// call in this file targets. hju passes nStep as wParam and hjv passes nPos, each to the
    /// progress control's own window.
    /// </summary>
    internal unsafe static int hju(CProgressCtrl* _this, int nStep)
    {
        return SendMessageA(*(int*)((nint)_this + 32), 1028u, (uint)nStep, 0);
    }
    internal unsafe static int hjv(CProgressCtrl* _this, int nPos)
    {
        return SendMessageA(*(int*)((nint)_this + 32), 1026u, (uint)nPos, 0);
    }
    /// <summary>
    /// Both bounds are cut to 16 bits and packed into one lParam with the upper bound in the high
    /// half. For example, nLower 0 and nUpper 100 give 100 &lt;&lt; 16 = 6553600. A negative short
    /// contributes its unsigned pattern, so -1 becomes 0xFFFF.
    /// </summary>
    internal unsafe static void hjw(CProgressCtrl* _this, short nLower, short nUpper)
    {
        SendMessageA(*(int*)((nint)_this + 32), 1025u, 0u, (ushort)nUpper << 16 | (ushort)nLower);
    }
    internal unsafe static CObject* hjy()
    {
        // Same pattern as hdq, using a 2140-byte block constructed by hkb.
        CExportPage1* memory = (CExportPage1*)@new(2140u);
        bool constructed = false;
        CExportPage1* page;
        try
        {
            if (memory != null)
            {
                page = hkb(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hjz()
    {
        return kow();
    }
    internal unsafe static void hke(CExportPage1* _this, CDataExchange* pDX)
    {
        // Controls are bound before the text, index and check values. IDs 1001 and 1004 appear
        // both as controls (offsets 1540 and 1656) and as data: 1004 as a combo index at 2004 and
        // 1001 as text at 2008.
        DDX_Control(pDX, 1051, (CWnd*)((nint)_this + 2024));
        DDX_Control(pDX, 1001, (CWnd*)((nint)_this + 1540));
        DDX_Control(pDX, 1004, (CWnd*)((nint)_this + 1656));
        DDX_Control(pDX, 1046, (CWnd*)((nint)_this + 1772));
        DDX_Control(pDX, 1047, (CWnd*)((nint)_this + 1888));
        DDX_Text(pDX, 1844, (ATL.bd*)((nint)_this + 2016));
        DDX_Text(pDX, 1845, (ATL.bd*)((nint)_this + 2020));
        DDX_CBIndex(pDX, 1004, (int*)((nint)_this + 2004));
        DDX_Text(pDX, 1001, (ATL.bd*)((nint)_this + 2008));
        DDX_Check(pDX, 1012, (int*)((nint)_this + 2012));
    }
    internal unsafe static AFX_MSGMAP* hkf(CExportPage1* _this)
    {
        return hkg();
    }
    /// <summary>
    /// Handles a new choice in the combo object at 1656, whose window handle is at 1688. ipf gets 1
    /// on entry and 0 on the way out; when an item with non-null data is chosen, it gets 0 twice.
    /// hkp runs on every path, even when nothing is selected.
    /// </summary>
    internal unsafe static void hko(CExportPage1* _this)
    {
        ipf((CWnd*)_this, 1);
        HWND__* hCombo = *(HWND__**)((nint)_this + 1688);
        int nCurSel = SendMessageA(hCombo, 327u, 0u, 0);
        // The selection is used only when the query returns something other than -1. That entry's
        // item data is then read as a CAccting pointer, so items in this combo carry either such a
        // pointer or null.
        if (nCurSel != -1)
        {
            HWND__* hCombo2 = *(HWND__**)((nint)_this + 1688);
            CAccting* pAccting = (CAccting*)SendMessageA(hCombo2, 336u, (uint)nCurSel, 0);
            if (pAccting != null)
            {
                hkk(_this, pAccting);
                hkl(_this);
                ipf((CWnd*)_this, 0);
                *(int*)((nint)_this + 236) = 0;
                *(int*)((nint)_this + 240) = kfp(*(int*)((nint)pAccting + 72)) - 1;
                kou((CComboBox*)((nint)_this + 1772), *(int*)((nint)_this + 236), (ATL.bd*)((nint)_this + 172));
                SendMessageA(*(int*)((nint)_this + 1920), 334u, (uint)(*(int*)((nint)_this + 240)), 0);
                kou((CComboBox*)((nint)_this + 1888), *(int*)((nint)_this + 240), (ATL.bd*)((nint)_this + 176));
                *(int*)((nint)_this + 236) = 0;
                *(int*)((nint)_this + 240) = kfp(*(int*)((nint)pAccting + 72)) - 1;
                int nFirstIndex = *(int*)((nint)_this + 236);
                // Two string arrays sit at offsets 180 and 200, each with its element pointer at
                // +4 and its count at +8. Elements are 4 bytes wide, so index 3 is read from the
                // pointer plus 12. An index outside either count raises an invalid-argument
                // exception instead of reading past the array.
                if (nFirstIndex >= 0 && nFirstIndex < *(int*)((nint)_this + 180 + 8))
                {
                    // ipl copies the chosen elements into the strings at 2016 and 2020, the fields
                    // bound to IDs 1844 and 1845 in hke.
                    ipl((ATL.bd*)((nint)_this + 2016), nFirstIndex * 4 + *(int*)((nint)_this + 180 + 4));
                    int nSecondIndex = *(int*)((nint)_this + 240);
                    if (nSecondIndex >= 0 && nSecondIndex < *(int*)((nint)_this + 200 + 8))
                    {
                        ipl((ATL.bd*)((nint)_this + 2020), nSecondIndex * 4 + *(int*)((nint)_this + 200 + 4));
                    }
                    else
                    {
                        AfxThrowInvalidArgException();
                    }
                }
                else
                {
                    AfxThrowInvalidArgException();
                }
            }
            ipf((CWnd*)_this, 0);
        }
        hkp(_this);
    }
    /// <summary>
    /// Reacts to a change in the combo object at 1772, whose window handle is at 1804. The selected
    /// position must be below the count at 188, which is the same field checked again at 180 + 8.
    /// The item data of that entry goes to 236, but the first array is indexed by the position
    /// nCurSel.
    /// </summary>
    internal unsafe static void hkq(CExportPage1* _this)
    {
        ipf((CWnd*)_this, 1);
        int nCurSel = SendMessageA(*(int*)((nint)_this + 1804), 327u, 0u, 0);
        if (nCurSel >= 0 && nCurSel < *(int*)((nint)_this + 188))
        {
            *(int*)((nint)_this + 236) = SendMessageA(*(int*)((nint)_this + 1804), 336u, (uint)nCurSel, 0);
            if (nCurSel < *(int*)((nint)_this + 180 + 8))
            {
                ipl((ATL.bd*)((nint)_this + 2016), nCurSel * 4 + *(int*)((nint)_this + 180 + 4));
                // hkl runs after the first string is set and before the second string is refreshed
                // from the index at 240.
                hkl(_this);
                int nSecondIndex = *(int*)((nint)_this + 240);
                if (nSecondIndex >= 0 && nSecondIndex < *(int*)((nint)_this + 200 + 8))
                {
                    ipl((ATL.bd*)((nint)_this + 2020), nSecondIndex * 4 + *(int*)((nint)_this + 200 + 4));
                    HWND__* hCombo = *(HWND__**)((nint)_this + 1804);
                    kou((CComboBox*)((nint)_this + 1772), SendMessageA(hCombo, 327u, 0u, 0), (ATL.bd*)((nint)_this + 172));
                }
                else
                {
                    AfxThrowInvalidArgException();
                }
            }
            else
            {
                AfxThrowInvalidArgException();
            }
        }
        ipf((CWnd*)_this, 0);
    }
    /// <summary>
    /// Handles the combo object at 1888, whose window handle is at 1920. The chosen entry's item
    /// data becomes the second index at 240 whatever its value. Only an index below the count at
    /// 208 copies a string into 2020; any other index skips the copy, with no exception, because
    /// 208 is the same count the inner check reads at 200 + 8.
    /// </summary>
    internal unsafe static void hkr(CExportPage1* _this)
    {
        ipf((CWnd*)_this, 1);
        HWND__* hCombo = *(HWND__**)((nint)_this + 1920);
        int nCurSel = SendMessageA(hCombo, 327u, 0u, 0);
        HWND__* hCombo2 = *(HWND__**)((nint)_this + 1920);
        int nSecondIndex = SendMessageA(hCombo2, 336u, (uint)nCurSel, 0);
        *(int*)((nint)_this + 240) = nSecondIndex;
        if (nSecondIndex >= 0 && nSecondIndex < *(int*)((nint)_this + 208))
        {
            if (nSecondIndex < *(int*)((nint)_this + 200 + 8))
            {
                ipl((ATL.bd*)((nint)_this + 2020), nSecondIndex * 4 + *(int*)((nint)_this + 200 + 4));
            }
            else
            {
                AfxThrowInvalidArgException();
            }
        }
        HWND__* hCombo3 = *(HWND__**)((nint)_this + 1920);
        // kou runs on every path, with the combo's current selection and the string at 176.
        kou((CComboBox*)((nint)_this + 1888), SendMessageA(hCombo3, 327u, 0u, 0), (ATL.bd*)((nint)_this + 176));
        ipf((CWnd*)_this, 0);
    }
    internal unsafe static void hkt(CExportPage1* _this, tagNMHDR* pNMHDR, int* pResult)
    {
        // Delegates to hkn and reports 0 through pResult.
        hkn(_this);
        *pResult = 0;
    }
    internal unsafe static int hkv(CComboBox* _this)
    {
        return SendMessageA(*(int*)((nint)_this + 32), 326u, 0u, 0);
    }
    /// <summary>
    /// Returns the element count at offset 8, the same field that gnu uses as its append index.
    /// </summary>
    internal unsafe static int hkw(CStringArray* _this)
    {
        return *(int*)((nint)_this + 8);
    }
    internal unsafe static CObject* hkx()
    {
        // Same pattern as hdq, using a 1240-byte block constructed by hla.
        CExportTree* memory = (CExportTree*)@new(1240u);
        bool constructed = false;
        CExportTree* page;
        try
        {
            if (memory != null)
            {
                page = hla(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hky()
    {
        return kow();
    }
    internal unsafe static void hle(CExportTree* _this, CDataExchange* pDX)
    {
        // Binds IDs 1051 and 1057 to the control objects at 528 and 644.
        DDX_Control(pDX, 1051, (CWnd*)((nint)_this + 528));
        DDX_Control(pDX, 1057, (CWnd*)((nint)_this + 644));
    }
    internal unsafe static AFX_MSGMAP* hlf(CExportTree* _this)
    {
        return hlg();
    }
    /// <summary>
    /// ipf gets 1 first. If either int at 440 or 444 is nonzero, the three flags at 428, 432 and
    /// 436 are all set to 1; otherwise they keep their values. The method always returns 1.
    /// </summary>
    internal unsafe static int hlm(CExportTree* _this)
    {
        ipf((CWnd*)_this, 1);
        if (*(int*)((nint)_this + 440) != 0 || *(int*)((nint)_this + 444) != 0)
        {
            *(int*)((nint)_this + 428) = 1;
            *(int*)((nint)_this + 432) = 1;
            *(int*)((nint)_this + 436) = 1;
        }
        return 1;
    }
    /// <summary>
    /// Reads entry nTable of an int table starting at offset 244, with 4 bytes per entry, so nTable
    /// 2 reads offset 252. Callers must pass an index inside the table.
    /// </summary>
    internal unsafe static int hln(CExportTree* _this, int nTable)
    {
        return *(int*)(nTable * 4 + (nint)_this + 244);
    }
    internal unsafe static void hlu(CFileExist* _this)
    {
        ipu((CDialog*)_this);
    }
    internal unsafe static void hlv(CFileExist* _this, CDataExchange* pDX)
    {
    }
    internal unsafe static AFX_MSGMAP* hlw(CFileExist* _this)
    {
        return hlx();
    }
    /// <summary>
    /// After ipp, clears the three choice flags at 148, 152 and 156, then checks radio button 1022
    /// within the group 1022 to 1024. The dialog therefore opens with that button chosen.
    /// </summary>
    internal unsafe static int hly(CFileExist* _this)
    {
        ipp((CDialog*)_this);
        *(int*)((nint)_this + 148) = 0;
        *(int*)((nint)_this + 152) = 0;
        *(int*)((nint)_this + 156) = 0;
        kpq((CWnd*)_this, 1022, 1024, 1022);
        return 1;
    }
    /// <summary>
    /// Maps the checked button to exactly one set flag: 1022 sets the flag at 156, 1023 the one at
    /// 148, and 1024 the one at 152. If kpp returns any other ID, the flags keep their earlier
    /// values. iwd is called in every case.
    /// </summary>
    internal unsafe static void hlz(CFileExist* _this)
    {
        int nCheckedId = kpp((CWnd*)_this, 1022, 1024);
        switch (nCheckedId)
        {
            case 1022:
                *(int*)((nint)_this + 148) = 0;
                *(int*)((nint)_this + 152) = 0;
                *(int*)((nint)_this + 156) = 1;
                break;
            case 1023:
                *(int*)((nint)_this + 148) = 1;
                *(int*)((nint)_this + 152) = 0;
                *(int*)((nint)_this + 156) = 0;
                break;
            case 1024:
                *(int*)((nint)_this + 148) = 0;
                *(int*)((nint)_this + 152) = 1;
                *(int*)((nint)_this + 156) = 0;
                break;
        }
        iwd((CDialog*)_this);
    }
    internal unsafe static void hmb(CFileBrowser* _this)
    {
        // Hands the string at offset 72, read through ipm, to kpm.
        kpm((CSHBrowseForFolder*)_this, ipm((ATL.bc*)((nint)_this + 72)));
    }
    internal unsafe static int hme(CImportDlg* _this, CWnd* pParent)
    {
        return glz((CDialog*)_this, 138, pParent);
    }
    internal unsafe static void hmg(CImportDlg* _this, CDataExchange* pDX)
    {
        // Binds IDs 1007 and 1005 to the control objects at 4892 and 5008; the icon handle
        // returned by hml is at 4888.
        DDX_Control(pDX, 1007, (CWnd*)((nint)_this + 4892));
        DDX_Control(pDX, 1005, (CWnd*)((nint)_this + 5008));
    }
    internal unsafe static AFX_MSGMAP* hmh(CImportDlg* _this)
    {
        return hmi();
    }
    internal unsafe static HICON__* hml(CImportDlg* _this)
    {
        return *(HICON__**)((nint)_this + 4888);
    }
    internal unsafe static void hmm(CImportDlg* _this)
    {
        *(int*)((nint)_this + 4392) = 1;
        *(int*)((nint)_this + 4396) = 1;
    }
    internal unsafe static void hmq(CImportDlg* _this)
    {
    }
    /// <summary>
    /// Skips leading tabs, spaces and newlines while advancing a column counter at 152. It then
    /// splits the rest at commas into the string array at 4320 and returns how many pieces were
    /// appended.
    /// </summary>
    internal unsafe static uint hmy(CImportDlg* _this, sbyte* pszParam)
    {
        sbyte* p = pszParam;
        while (true)
        {
            sbyte b = *p;
            if (b == 9)
            {
                // A tab moves the column to the next multiple of the tab width at 148. With width
                // 4, column 5 becomes (5 + 4) / 4 * 4 = 8, and column 8 becomes 12. A space or
                // newline adds 1.
                uint tabWidth = (uint)(*(int*)((nint)_this + 148));
                *(int*)((nint)_this + 152) = (int)((uint)(*(int*)((nint)_this + 152) + (int)tabWidth) / tabWidth * tabWidth);
            }
            else if (b == 32 || b == 10)
            {
                *(int*)((nint)_this + 152) = *(int*)((nint)_this + 152) + 1;
            }
            else
            {
                break;
            }
            // _mbsinc advances one multibyte character at a time rather than one byte.
            p = (sbyte*)_mbsinc((byte*)p);
        }
        // irk is called on the array with 0 and -1 before any piece is appended.
        irk((CStringArray*)((nint)_this + 4320), 0, -1);
        uint result = 0u;
        if (*p != 0)
        {
            int* pSize = (int*)((nint)_this + 4320 + 8);
            do
            {
                // Each comma found is overwritten with a terminator, so the caller's buffer is
                // changed in place and the piece before the comma ends there.
                sbyte* pComma = (sbyte*)_mbschr((byte*)p, 44u);
                if (pComma != null)
                {
                    *pComma = 0;
                }
                // Each piece is appended at the current count, which pSize reads afresh each time.
                // "a,b,c" gives 3 pieces. "a," gives 1, because p lands on the terminator after
                // the comma. A string of only whitespace appends nothing and returns 0.
                irc((CStringArray*)((nint)_this + 4320), *pSize, p);
                result += 1u;
                // Without a further comma, the piece's first byte is set to 0 after it is
                // appended, which ends the loop.
                if (pComma != null)
                {
                    p = (sbyte*)_mbsinc((byte*)pComma);
                }
                else
                {
                    *p = 0;
                }
            }
            while (*p != 0);
        }
        return result;
    }
    /// <summary>
    /// Uses the same whitespace scan as hmy, except that a tab adds the full width instead of
    /// rounding: width 4 takes column 5 to 9. It returns the first byte that is not whitespace, or
    /// 0 if only whitespace remains, and never writes to the buffer.
    /// </summary>
    internal unsafe static sbyte hna(CImportDlg* _this, sbyte* pszParam)
    {
        sbyte* p = pszParam;
        while (true)
        {
            sbyte b = *p;
            if (b == 9)
            {
                uint tabWidth = (uint)(*(int*)((nint)_this + 148));
                *(int*)((nint)_this + 152) = *(int*)((nint)_this + 152) + (int)tabWidth;
            }
            else if (b == 32 || b == 10)
            {
                *(int*)((nint)_this + 152) = *(int*)((nint)_this + 152) + 1;
            }
            else
            {
                break;
            }
            p = (sbyte*)_mbsinc((byte*)p);
        }
        return *p;
    }
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal unsafe static bool gqt(sbyte* psz1, ATL.bd* str2)
    {
        return iuj(str2, psz1) != 0;
    }
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal unsafe static bool hrj(ATL.COleDateTime* _this, ATL.COleDateTime* date)
    {
        int status = *(int*)((nint)_this + 8);
        if (status == *(int*)((nint)date + 8) && ((status == 0 && *(double*)_this + 5.787037037037037E-06 > *(double*)date && *(double*)_this - 5.787037037037037E-06 < *(double*)date) || status == 2))
        {
            return false;
        }
        return true;
    }
    internal unsafe static void hrm(AFX_EXCEPTION_LINK* _this)
    {
        AfxTryCleanup();
    }
    /// <summary>
    /// Appends through irc at the index equal to the count at offset 8 and returns that index. On
    /// an array of 3 it writes index 3 and returns 3.
    /// </summary>
    internal unsafe static int gnu(CStringArray* _this, sbyte* newElement)
    {
        int nIndex = *(int*)((nint)_this + 8);
        irc(_this, nIndex, newElement);
        return nIndex;
    }
    internal unsafe static CObject* hrn()
    {
        // Same pattern as hdq, using a 2076-byte block constructed by hrq.
        CImportIClubPage* memory = (CImportIClubPage*)@new(2076u);
        bool constructed = false;
        CImportIClubPage* page;
        try
        {
            if (memory != null)
            {
                page = hrq(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hro()
    {
        return kow();
    }
    internal unsafe static void hrt(CImportIClubPage* _this, CDataExchange* pDX)
    {
        // The control objects at 180, 296, 412 and 528 are 116 bytes apart. IDs 1087, 1090 and
        // 1002 are also exchanged as text into 1932, 1936 and 1948.
        DDX_Control(pDX, 1051, (CWnd*)((nint)_this + 1960));
        DDX_Control(pDX, 1087, (CWnd*)((nint)_this + 180));
        DDX_Control(pDX, 1090, (CWnd*)((nint)_this + 296));
        DDX_Control(pDX, 1004, (CWnd*)((nint)_this + 412));
        DDX_Control(pDX, 1002, (CWnd*)((nint)_this + 528));
        DDX_Text(pDX, 1087, (ATL.bd*)((nint)_this + 1932));
        DDX_Text(pDX, 1090, (ATL.bd*)((nint)_this + 1936));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)_this + 1948));
    }
    internal unsafe static AFX_MSGMAP* hru(CImportIClubPage* _this)
    {
        return hrv();
    }
    /// <summary>
    /// Asks izk for a record of the report control at offset 644, passing 1, then reads that
    /// record's item 0 as a number and converts it to int. Returns -1 when either the record or the
    /// item is null, so callers cannot tell that case from a stored -1.
    /// </summary>
    internal unsafe static int hsg(CImportIClubPage* _this)
    {
        CXTPReportRecord* pRecord = izk((CXTPReportCtrl*)((nint)_this + 644), 1);
        if (pRecord != null)
        {
            CXTPReportRecordItemNumber* pItem = (CXTPReportRecordItemNumber*)izj(pRecord, 0);
            if (pItem != null)
            {
                return (int)mau(pItem);
            }
        }
        return -1;
    }
    internal unsafe static int hsk(CImportOtherDlg* _this, CWnd* pParent)
    {
        return glz((CDialog*)_this, 144, pParent);
    }
    internal unsafe static void hsn(CImportOtherDlg* _this, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1068, (CWnd*)((nint)_this + 980));
        DDX_Control(pDX, 1070, (CWnd*)((nint)_this + 1096));
    }
    internal unsafe static AFX_MSGMAP* hso(CImportOtherDlg* _this)
    {
        return hsp();
    }
    /// <summary>
    /// After ipp, sends the icon handle at 976 to the dialog's own window twice, with wParam 1 and
    /// then 0. It then calls koi with 0 and sends message 402 to the handle at 1012, which belongs
    /// to the control object at 980 bound to ID 1068.
    /// </summary>
    internal unsafe static int hsq(CImportOtherDlg* _this)
    {
        ipp((CDialog*)_this);
        SendMessageA(*(int*)((nint)_this + 32), 128u, 1u, *(int*)((nint)_this + 976));
        SendMessageA(*(int*)((nint)_this + 32), 128u, 0u, *(int*)((nint)_this + 976));
        koi((CWnd*)_this, 0);
        SendMessageA(*(int*)((nint)_this + 1012), 402u, 0u, 0);
        return 1;
    }
    internal unsafe static HICON__* hsu(CImportOtherDlg* _this)
    {
        return *(HICON__**)((nint)_this + 976);
    }
    internal unsafe static void hsw(CImportOtherDlg* _this)
    {
    }
    /// <summary>
    /// Walks the list from its head pointer at offset 4. Each node's next position is read before
    /// the string at node offset 8 is passed to the single-string hsz overload. After the walk, iuc
    /// is called on the whole list and 1 is returned.
    /// </summary>
    internal unsafe static int hsz(CImportOtherDlg* _this, CStringList* plstError)
    {
        __POSITION* pos = *(__POSITION**)((nint)plstError + 4);
        while (pos != null)
        {
            CStringList.CNode* pNode = (CStringList.CNode*)pos;
            pos = *(__POSITION**)pos;
            hsz(_this, ipm((ATL.bc*)((nint)pNode + 8)));
        }
        iuc(plstError);
        return 1;
    }
    internal unsafe static int hte(CImportOtherDlg* _this, int nConvertType)
    {
        // hsm runs first even for an unknown type. Types 0 to 12 return 1, with 0 calling no
        // routine, and any other value returns 0 after hsm has already run.
        hsm(_this);
        switch (nConvertType)
        {
            case 0:
                break;
            case 1:
                htj(_this);
                break;
            case 2:
                htf(_this);
                break;
            case 3:
                htg(_this);
                break;
            case 4:
                hth(_this);
                break;
            case 5:
                hti(_this);
                break;
            case 6:
                htk(_this);
                break;
            case 7:
                htm(_this);
                break;
            case 8:
                htn(_this);
                break;
            case 9:
                hto(_this);
                break;
            case 10:
                htp(_this);
                break;
            case 11:
                htq(_this);
                break;
            case 12:
                htl(_this);
                break;
            default:
                return 0;
        }
        return 1;
    }
    internal unsafe static void htr(CImportOtherDlg* _this, int lAmortID, sbyte* szParam1, double dParam1, sbyte* szCrcyID)
    {
    }
    internal unsafe static void hts(CImportOtherDlg* _this, int nConvertType, ATL.bd* strQuery)
    {
    }
    internal unsafe static int htw(CImportOtherDlg* _this, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, ATL.bd* strResult)
    {
        return 0;
    }
    /// <summary>
    /// The flag at 924 decides whether mbd runs. The optional right trim and left trim follow in
    /// that order.
    /// </summary>
    internal unsafe static void htx(CImportOtherDlg* _this, ATL.bd* strValue, int bTrimRight, int bTrimLeft)
    {
        if (*(int*)((nint)_this + 924) != 0)
        {
            mbd(strValue);
        }
        if (bTrimRight != 0)
        {
            kfm(strValue);
        }
        if (bTrimLeft != 0)
        {
            mdi(strValue);
        }
    }
    internal unsafe static int huv(CImportOtherDlg* _this)
    {
        // Calls hst with 189 and then huy with 1.
        hst(_this, 189u);
        huy(_this, 1);
        return 1;
    }
    internal unsafe static int huw(CImportOtherDlg* _this, int bFirstExercice)
    {
        *(int*)((nint)_this + 200) = maa(*(int*)((nint)_this + 196), (uint)((bFirstExercice == 0) ? 1 : 0));
        hst(_this, (uint)(((bFirstExercice == 0) ? 193 : 190)));
        hux(_this);
        hst(_this, (uint)(((bFirstExercice == 0) ? 192 : 189)));
        huy(_this, 1);
        huy(_this, 2);
        hst(_this, (uint)(((bFirstExercice == 0) ? 194 : 191)));
        huz(_this);
        return 1;
    }
    /// <summary>
    /// Works like gnu for an array of doubles, appending through hvj at the count at offset 8 and
    /// returning the new index.
    /// </summary>
    internal unsafe static int hvh(lj* _this, double newElement)
    {
        int nIndex = *(int*)((nint)_this + 8);
        hvj(_this, nIndex, newElement);
        return nIndex;
    }
    internal unsafe static double* hvi(lj* _this, int nIndex)
    {
        // Elements are 8-byte doubles read from the pointer at offset 4, so index 2 gives the
        // pointer plus 16. Any index outside 0 to count - 1 raises an invalid-argument exception
        // before the null return is reached.
        if (nIndex >= 0 && nIndex < *(int*)((nint)_this + 8))
        {
            return (double*)(nIndex * 8 + *(int*)((nint)_this + 4));
        }
        AfxThrowInvalidArgException();
        return null;
    }
    internal unsafe static void hvn(CArchive* ar, double* pElements, int nCount)
    {
        // A null buffer is accepted only with a zero count.
        if (nCount != 0 && pElements == null)
        {
            AfxThrowInvalidArgException();
        }
        // When bit 0 of the int at archive offset 24 is clear, chunks go to isv. When it is set,
        // they go through isw, and any chunk that returns fewer bytes than asked raises an archive
        // exception with code 3.
        if ((*(int*)((nint)ar + 24) & 1) == 0)
        {
            uint remaining = (uint)nCount;
            double* current = pElements;
            if ((uint)nCount > 0u)
            {
                do
                {
                    // A chunk holds at most 268435455 elements, so chunk * 8 = 2147483640 stays
                    // within uint. With 300000000 doubles, the first pass moves 268435455 and the
                    // second moves 31564545.
                    uint chunk = (remaining >= 268435455u) ? 268435455u : remaining;
                    isv(ar, current, chunk * 8u);
                    remaining -= chunk;
                    current = (double*)((int)chunk * 8 + (nint)current);
                }
                while (remaining > 0u);
            }
        }
        else
        {
            uint remaining = (uint)nCount;
            double* current = pElements;
            if ((uint)nCount > 0u)
            {
                while (true)
                {
                    uint chunk = (remaining >= 268435455u) ? 268435455u : remaining;
                    uint bytes = chunk * 8u;
                    if (isw(ar, current, bytes) != bytes)
                    {
                        break;
                    }
                    remaining -= chunk;
                    current = (double*)((int)chunk * 8 + (nint)current);
                    if (remaining <= 0u)
                    {
                        return;
                    }
                }
                AfxThrowArchiveException(3, 0);
            }
        }
    }
    internal unsafe static void hvo(lj* _this, CArchive* ar)
    {
        // The count goes before the elements and uses the same flag bit as hvn. When reading, hvm
        // resizes the array to the stored count first, so hvn receives the pointer and count as
        // they are after the resize.
        if ((*(int*)((nint)ar + 24) & 1) == 0)
        {
            iss(ar, (uint)(*(int*)((nint)_this + 8)));
        }
        else
        {
            uint nLength = ist(ar);
            hvm(_this, (int)nLength, -1);
        }
        hvn(ar, *(double**)((nint)_this + 4), *(int*)((nint)_this + 8));
    }
    internal unsafe static CObject* hvr()
    {
        // Same pattern as hdq, using an 804-byte block constructed by hvu.
        CImportPage1* memory = (CImportPage1*)@new(804u);
        bool constructed = false;
        CImportPage1* page;
        try
        {
            if (memory != null)
            {
                page = hvu(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hvs()
    {
        return kow();
    }
    internal unsafe static void hvx(CImportPage1* _this, CDataExchange* pDX)
    {
        // IDs 1000, 1002, 1056 and 1057 are bound both as controls and as text, into 652, 656, 664
        // and 668. Four check boxes fill the ints at 672 to 684, and control 1051 is bound last,
        // at 688.
        DDX_Control(pDX, 1000, (CWnd*)((nint)_this + 188));
        DDX_Control(pDX, 1002, (CWnd*)((nint)_this + 304));
        DDX_Control(pDX, 1056, (CWnd*)((nint)_this + 420));
        DDX_Control(pDX, 1057, (CWnd*)((nint)_this + 536));
        DDX_Text(pDX, 1000, (ATL.bd*)((nint)_this + 652));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)_this + 656));
        DDX_Text(pDX, 1056, (ATL.bd*)((nint)_this + 664));
        DDX_Text(pDX, 1057, (ATL.bd*)((nint)_this + 668));
        DDX_Check(pDX, 1007, (int*)((nint)_this + 672));
        DDX_Check(pDX, 1008, (int*)((nint)_this + 676));
        DDX_Check(pDX, 1006, (int*)((nint)_this + 680));
        DDX_Check(pDX, 1011, (int*)((nint)_this + 684));
        DDX_Control(pDX, 1051, (CWnd*)((nint)_this + 688));
    }
    internal unsafe static AFX_MSGMAP* hvy(CImportPage1* _this)
    {
        return hvz();
    }
    internal unsafe static CObject* hwh()
    {
        // Same pattern as hdq, using a 1956-byte block constructed by hwk.
        CImportTravelNotePage* memory = (CImportTravelNotePage*)@new(1956u);
        bool constructed = false;
        CImportTravelNotePage* page;
        try
        {
            if (memory != null)
            {
                page = hwk(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hwi()
    {
        return kow();
    }
    internal unsafe static void hwn(CImportTravelNotePage* _this, CDataExchange* pDX)
    {
        // IDs 1087 and 1002 are also exchanged as text into 1816 and 1828.
        DDX_Control(pDX, 1051, (CWnd*)((nint)_this + 1840));
        DDX_Control(pDX, 1087, (CWnd*)((nint)_this + 180));
        DDX_Control(pDX, 1004, (CWnd*)((nint)_this + 296));
        DDX_Control(pDX, 1002, (CWnd*)((nint)_this + 412));
        DDX_Text(pDX, 1087, (ATL.bd*)((nint)_this + 1816));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)_this + 1828));
    }
    internal unsafe static AFX_MSGMAP* hwo(CImportTravelNotePage* _this)
    {
        return hwp();
    }
    internal unsafe static int hwy(CImportTravelNotePage* _this)
    {
        // Works like hsg, but for the report control at offset 528.
        CXTPReportRecord* pRecord = izk((CXTPReportCtrl*)((nint)_this + 528), 1);
        if (pRecord != null)
        {
            CXTPReportRecordItemNumber* pItem = (CXTPReportRecordItemNumber*)izj(pRecord, 0);
            if (pItem != null)
            {
                return (int)mau(pItem);
            }
        }
        return -1;
    }
    internal unsafe static int hxa(CPExchgSheet* _this)
    {
        return *(int*)((nint)_this + 208);
    }
    internal unsafe static CObject* hxb()
    {
        // Same pattern as hdq, using a 1500-byte block constructed by hxe.
        CIntroPage* memory = (CIntroPage*)@new(1500u);
        bool constructed = false;
        CIntroPage* page;
        try
        {
            if (memory != null)
            {
                page = hxe(memory);
            }
            else
            {
                page = null;
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), memory);
            }
        }
        return (CObject*)page;
    }
    internal unsafe static CRuntimeClass* hxc()
    {
        return kow();
    }
    internal unsafe static void hxh(CIntroPage* _this, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1050, (CWnd*)((nint)_this + 300));
        DDX_Control(pDX, 1005, (CWnd*)((nint)_this + 184));
        DDX_Control(pDX, 1064, (CWnd*)((nint)_this + 620));
        DDX_Control(pDX, 1063, (CWnd*)((nint)_this + 416));
        DDX_Control(pDX, 1069, (CWnd*)((nint)_this + 824));
        DDX_Control(pDX, 1086, (CWnd*)((nint)_this + 1028));
        // The combos 1005 (at 184) and 1086 (at 1028) also have their selected indices exchanged,
        // into 1144 and 1496.
        DDX_CBIndex(pDX, 1005, (int*)((nint)_this + 1144));
        DDX_Control(pDX, 1052, (CWnd*)((nint)_this + 1148));
        DDX_Control(pDX, 1053, (CWnd*)((nint)_this + 1264));
        DDX_Control(pDX, 1057, (CWnd*)((nint)_this + 1380));
        DDX_CBIndex(pDX, 1086, (int*)((nint)_this + 1496));
    }
    internal unsafe static AFX_MSGMAP* hxi(CIntroPage* _this)
    {
        return hxj();
    }
    internal unsafe static void hxs(CIntroPage* _this)
    {
        // ipf with 1 comes before passing 1 to iql on the control object at 1028, which hxh binds
        // to ID 1086; hxr runs last.
        ipf((CWnd*)_this, 1);
        iql((CWnd*)((nint)_this + 1028), 1);
        hxr(_this);
    }
}
