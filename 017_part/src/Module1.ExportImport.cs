internal partial class Module1
{
    /// <summary>
    /// Returns 1 when the two ints are equal and 0 otherwise. A null pointer throws instead of
    /// counting as unequal.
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
    /// Memory is allocated first and the constructor then runs in it. r becomes true only after
    /// construction returns; if the constructor throws, the finally block releases the memory
    /// through the unwind helper. A null allocation returns null without running the constructor.
    /// The other page factories below follow the same pattern.
    /// </summary>
    internal unsafe static CObject* hdq()
    {
        CExpertMPage1* e = (CExpertMPage1*)@new(1032u);
        bool r = false;
        CExpertMPage1* p;
        try
        {
            if (e != null)
            {
                p = hdt(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hdr()
    {
        return hyb();
    }
    internal unsafe static void hdw(CExpertMPage1* e, CDataExchange* pDX)
    {
        hyg((COtherSoftPage*)e, pDX);
    }
    internal unsafe static AFX_MSGMAP* hdx(CExpertMPage1* e)
    {
        return hdy();
    }
    internal unsafe static void hej(CExpertMSQLDlg* e, CDataExchange* pDX)
    {
        hsn((CImportOtherDlg*)e, pDX);
    }
    internal unsafe static AFX_MSGMAP* hek(CExpertMSQLDlg* e)
    {
        return hel();
    }
    internal unsafe static int hem(CExpertMSQLDlg* e)
    {
        hsq((CImportOtherDlg*)e);
        return 1;
    }
    internal unsafe static int heq(CExpertMSQLDlg* e, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, ATL.bd* strResult)
    {
        int p = 0;
        // The variant is converted into strResult before any type-specific step. If that
        // conversion fails, nothing else runs and 0 is returned.
        if (hty((CImportOtherDlg*)e, dbv, strResult) == 0)
        {
            return 0;
        }
        // nConvertType is 1-based here. Type 1 goes to hfj, 2 and 3 go to hez, and 4 succeeds with
        // no further step. Types 6, 7 and 8 go to hfm, hfp and hfe. Type 5 and any value outside 1
        // to 8 return 0.
        switch (nConvertType - 1)
        {
            case 0:
                p = hfj(e, szJallavioFieldName, strResult);
                break;
            case 1:
            case 2:
                p = hez(e, szJallavioFieldName, strResult);
                break;
            case 3:
                p = 1;
                break;
            case 4:
                break;
            case 5:
                p = hfm(e, szJallavioFieldName, strResult);
                break;
            case 6:
                p = hfp(e, szJallavioFieldName, strResult);
                break;
            case 7:
                p = hfe(e, szJallavioFieldName, strResult);
                break;
        }
        return p;
    }
    /// <summary>
    /// Stores newValue under key and overwrites any pointer already there. The replaced object is
    /// not deleted here.
    /// </summary>
    internal unsafe static void hgi(CMapStringToOb* e, sbyte* key, CObject* newValue)
    {
        *(CObject**)ize(e, key) = newValue;
    }
    internal unsafe static void hgj(CWaitCursor* e)
    {
        izf(*(int*)((nint)AfxGetModuleState() + 4));
    }
    internal unsafe static CObject* hgk()
    {
        CExpertMSQLPage1* e = (CExpertMSQLPage1*)@new(2328u);
        bool r = false;
        CExpertMSQLPage1* p;
        try
        {
            if (e != null)
            {
                p = hgo(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hgl()
    {
        return hyb();
    }
    internal unsafe static void hgr(CExpertMSQLPage1* e, CDataExchange* pDX)
    {
        hyg((COtherSoftPage*)e, pDX);
    }
    internal unsafe static AFX_MSGMAP* hgs(CExpertMSQLPage1* e)
    {
        return hgt();
    }
    internal unsafe static void hgw(CExpertMSQLPage1* e)
    {
    }
    internal unsafe static int hhd(CExportDlg* e, CWnd* pParent)
    {
        return glz((CDialog*)e, 137, pParent);
    }
    internal unsafe static void hhf(CExportDlg* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1005, (CWnd*)((nint)e + 5372));
    }
    internal unsafe static AFX_MSGMAP* hhg(CExportDlg* e)
    {
        return hhh();
    }
    internal unsafe static HICON__* hhk(CExportDlg* e)
    {
        return *(HICON__**)((nint)e + 5368);
    }
    internal unsafe static void hhn(CExportDlg* e)
    {
    }
    internal unsafe static void hhs(CODBCFieldInfo* e)
    {
        ips((ATL.bd*)e);
    }
    internal unsafe static int hhu(CExportDlg* e)
    {
        return knw(*(int*)((nint)e + 148));
    }
    internal unsafe static int hju(CProgressCtrl* e, int nStep)
    {
        return SendMessageA(*(int*)((nint)e + 32), 1028u, (uint)nStep, 0);
    }
    internal unsafe static int hjv(CProgressCtrl* e, int nPos)
    {
        return SendMessageA(*(int*)((nint)e + 32), 1026u, (uint)nPos, 0);
    }
    /// <summary>
    /// Both limits go into one lParam, with the upper limit in the high word and the lower limit in
    /// the low word. Lower 0 and upper 100 give 0x00640000. Each limit is 16 bits wide.
    /// </summary>
    internal unsafe static void hjw(CProgressCtrl* e, short nLower, short nUpper)
    {
        SendMessageA(*(int*)((nint)e + 32), 1025u, 0u, (ushort)nUpper << 16 | (ushort)nLower);
    }
    internal unsafe static CObject* hjy()
    {
        CExportPage1* e = (CExportPage1*)@new(2140u);
        bool r = false;
        CExportPage1* p;
        try
        {
            if (e != null)
            {
                p = hkb(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hjz()
    {
        return kow();
    }
    internal unsafe static void hke(CExportPage1* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1051, (CWnd*)((nint)e + 2024));
        DDX_Control(pDX, 1001, (CWnd*)((nint)e + 1540));
        DDX_Control(pDX, 1004, (CWnd*)((nint)e + 1656));
        DDX_Control(pDX, 1046, (CWnd*)((nint)e + 1772));
        DDX_Control(pDX, 1047, (CWnd*)((nint)e + 1888));
        DDX_Text(pDX, 1844, (ATL.bd*)((nint)e + 2016));
        DDX_Text(pDX, 1845, (ATL.bd*)((nint)e + 2020));
        DDX_CBIndex(pDX, 1004, (int*)((nint)e + 2004));
        DDX_Text(pDX, 1001, (ATL.bd*)((nint)e + 2008));
        DDX_Check(pDX, 1012, (int*)((nint)e + 2012));
    }
    internal unsafe static AFX_MSGMAP* hkf(CExportPage1* e)
    {
        return hkg();
    }
    internal unsafe static void hko(CExportPage1* e)
    {
        ipf((CWnd*)e, 1);
        HWND__* ar = *(HWND__**)((nint)e + 1688);
        int p = SendMessageA(ar, 327u, 0u, 0);
        // This block runs only when an entry is selected. That entry's item data is used as the
        // CAccting object.
        if (p != -1)
        {
            HWND__* ar2 = *(HWND__**)((nint)e + 1688);
            CAccting* p2 = (CAccting*)SendMessageA(ar2, 336u, (uint)p, 0);
            if (p2 != null)
            {
                hkk(e, p2);
                hkl(e);
                ipf((CWnd*)e, 0);
                *(int*)((nint)e + 236) = 0;
                *(int*)((nint)e + 240) = kfp(*(int*)((nint)p2 + 72)) - 1;
                kou((CComboBox*)((nint)e + 1772), *(int*)((nint)e + 236), (ATL.bd*)((nint)e + 172));
                SendMessageA(*(int*)((nint)e + 1920), 334u, (uint)(*(int*)((nint)e + 240)), 0);
                kou((CComboBox*)((nint)e + 1888), *(int*)((nint)e + 240), (ATL.bd*)((nint)e + 176));
                *(int*)((nint)e + 236) = 0;
                *(int*)((nint)e + 240) = kfp(*(int*)((nint)p2 + 72)) - 1;
                int p3 = *(int*)((nint)e + 236);
                // Both indices are checked against their array counts (count at +8, data at +4)
                // before the strings at 2016 and 2020 are copied. An index out of range throws.
                if (p3 >= 0 && p3 < *(int*)((nint)e + 180 + 8))
                {
                    ipl((ATL.bd*)((nint)e + 2016), p3 * 4 + *(int*)((nint)e + 180 + 4));
                    int p4 = *(int*)((nint)e + 240);
                    if (p4 >= 0 && p4 < *(int*)((nint)e + 200 + 8))
                    {
                        ipl((ATL.bd*)((nint)e + 2020), p4 * 4 + *(int*)((nint)e + 200 + 4));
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
            ipf((CWnd*)e, 0);
        }
        hkp(e);
    }
    internal unsafe static void hkq(CExportPage1* e)
    {
        ipf((CWnd*)e, 1);
        int ar = SendMessageA(*(int*)((nint)e + 1804), 327u, 0u, 0);
        // The selected position, not its item data, indexes the string array at offset 180, while
        // the item data goes to offset 236. With no selection (-1), everything except the final
        // call is skipped.
        if (ar >= 0 && ar < *(int*)((nint)e + 188))
        {
            *(int*)((nint)e + 236) = SendMessageA(*(int*)((nint)e + 1804), 336u, (uint)ar, 0);
            if (ar < *(int*)((nint)e + 180 + 8))
            {
                ipl((ATL.bd*)((nint)e + 2016), ar * 4 + *(int*)((nint)e + 180 + 4));
                hkl(e);
                int p = *(int*)((nint)e + 240);
                if (p >= 0 && p < *(int*)((nint)e + 200 + 8))
                {
                    ipl((ATL.bd*)((nint)e + 2020), p * 4 + *(int*)((nint)e + 200 + 4));
                    HWND__* ar2 = *(HWND__**)((nint)e + 1804);
                    kou((CComboBox*)((nint)e + 1772), SendMessageA(ar2, 327u, 0u, 0), (ATL.bd*)((nint)e + 172));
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
        ipf((CWnd*)e, 0);
    }
    internal unsafe static void hkr(CExportPage1* e)
    {
        ipf((CWnd*)e, 1);
        // With no selection, the item data comes back as CB_ERR (-1) and is stored at offset 240
        // unchanged. The range test then skips the copy into the string at offset 2020.
        HWND__* ar = *(HWND__**)((nint)e + 1920);
        int p = SendMessageA(ar, 327u, 0u, 0);
        HWND__* ar2 = *(HWND__**)((nint)e + 1920);
        int p2 = SendMessageA(ar2, 336u, (uint)p, 0);
        *(int*)((nint)e + 240) = p2;
        if (p2 >= 0 && p2 < *(int*)((nint)e + 208))
        {
            if (p2 < *(int*)((nint)e + 200 + 8))
            {
                ipl((ATL.bd*)((nint)e + 2020), p2 * 4 + *(int*)((nint)e + 200 + 4));
            }
            else
            {
                AfxThrowInvalidArgException();
            }
        }
        HWND__* ar3 = *(HWND__**)((nint)e + 1920);
        kou((CComboBox*)((nint)e + 1888), SendMessageA(ar3, 327u, 0u, 0), (ATL.bd*)((nint)e + 176));
        ipf((CWnd*)e, 0);
    }
    internal unsafe static void hkt(CExportPage1* e, tagNMHDR* pNMHDR, int* pResult)
    {
        hkn(e);
        *pResult = 0;
    }
    internal unsafe static int hkv(CComboBox* e)
    {
        return SendMessageA(*(int*)((nint)e + 32), 326u, 0u, 0);
    }
    internal unsafe static int hkw(CStringArray* e)
    {
        return *(int*)((nint)e + 8);
    }
    internal unsafe static CObject* hkx()
    {
        CExportTree* e = (CExportTree*)@new(1240u);
        bool r = false;
        CExportTree* p;
        try
        {
            if (e != null)
            {
                p = hla(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hky()
    {
        return kow();
    }
    internal unsafe static void hle(CExportTree* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1051, (CWnd*)((nint)e + 528));
        DDX_Control(pDX, 1057, (CWnd*)((nint)e + 644));
    }
    internal unsafe static AFX_MSGMAP* hlf(CExportTree* e)
    {
        return hlg();
    }
    internal unsafe static int hlm(CExportTree* e)
    {
        ipf((CWnd*)e, 1);
        // If either flag at 440 or 444 is set, the flags at 428, 432 and 436 all become 1.
        // Otherwise they keep their values.
        if (*(int*)((nint)e + 440) != 0 || *(int*)((nint)e + 444) != 0)
        {
            *(int*)((nint)e + 428) = 1;
            *(int*)((nint)e + 432) = 1;
            *(int*)((nint)e + 436) = 1;
        }
        return 1;
    }
    /// <summary>
    /// Reads entry nTable of the int table at offset 244 with no range check, so nTable must be a
    /// valid table index.
    /// </summary>
    internal unsafe static int hln(CExportTree* e, int nTable)
    {
        return *(int*)(nTable * 4 + (nint)e + 244);
    }
    internal unsafe static void hlu(CFileExist* e)
    {
        ipu((CDialog*)e);
    }
    internal unsafe static void hlv(CFileExist* e, CDataExchange* pDX)
    {
    }
    internal unsafe static AFX_MSGMAP* hlw(CFileExist* e)
    {
        return hlx();
    }
    internal unsafe static int hly(CFileExist* e)
    {
        ipp((CDialog*)e);
        *(int*)((nint)e + 148) = 0;
        *(int*)((nint)e + 152) = 0;
        *(int*)((nint)e + 156) = 0;
        // Button 1022 is shown checked, but the three flags stay 0 until hlz reads the choice.
        kpq((CWnd*)e, 1022, 1024, 1022);
        return 1;
    }
    /// <summary>
    /// Maps the checked radio button to exactly one of three flags. Button 1022 sets offset 156,
    /// 1023 sets 148, and 1024 sets 152. Any other result matches no case, and the flags keep their
    /// earlier values, which are all 0 after hly.
    /// </summary>
    internal unsafe static void hlz(CFileExist* e)
    {
        int p = kpp((CWnd*)e, 1022, 1024);
        switch (p)
        {
            case 1022:
                *(int*)((nint)e + 148) = 0;
                *(int*)((nint)e + 152) = 0;
                *(int*)((nint)e + 156) = 1;
                break;
            case 1023:
                *(int*)((nint)e + 148) = 1;
                *(int*)((nint)e + 152) = 0;
                *(int*)((nint)e + 156) = 0;
                break;
            case 1024:
                *(int*)((nint)e + 148) = 0;
                *(int*)((nint)e + 152) = 1;
                *(int*)((nint)e + 156) = 0;
                break;
        }
        iwd((CDialog*)e);
    }
    internal unsafe static void hmb(CFileBrowser* e)
    {
        kpm((CSHBrowseForFolder*)e, ipm((ATL.bc*)((nint)e + 72)));
    }
    internal unsafe static int hme(CImportDlg* e, CWnd* pParent)
    {
        return glz((CDialog*)e, 138, pParent);
    }
    internal unsafe static void hmg(CImportDlg* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1007, (CWnd*)((nint)e + 4892));
        DDX_Control(pDX, 1005, (CWnd*)((nint)e + 5008));
    }
    internal unsafe static AFX_MSGMAP* hmh(CImportDlg* e)
    {
        return hmi();
    }
    internal unsafe static HICON__* hml(CImportDlg* e)
    {
        return *(HICON__**)((nint)e + 4888);
    }
    internal unsafe static void hmm(CImportDlg* e)
    {
        *(int*)((nint)e + 4392) = 1;
        *(int*)((nint)e + 4396) = 1;
    }
    internal unsafe static void hmq(CImportDlg* e)
    {
    }
    /// <summary>
    /// Parses a comma-separated list after leading blanks. Tab, space and line feed are skipped
    /// while the column at offset 152 moves forward. Any other byte, carriage return included, ends
    /// the skip. The items are then added to the string array at offset 4320, and the number added
    /// is returned, 0 when only blanks remain.
    /// </summary>
    internal unsafe static uint hmy(CImportDlg* e, sbyte* pszParam)
    {
        sbyte* p = pszParam;
        while (true)
        {
            sbyte b = *p;
            if (b == 9)
            {
                uint tabWidth = (uint)(*(int*)((nint)e + 148));
                *(int*)((nint)e + 152) = (int)((uint)(*(int*)((nint)e + 152) + (int)tabWidth) / tabWidth * tabWidth);
            }
            else if (b == 32 || b == 10)
            {
                *(int*)((nint)e + 152) = *(int*)((nint)e + 152) + 1;
            }
            else
            {
                break;
            }
            p = (sbyte*)_mbsinc((byte*)p);
        }
        irk((CStringArray*)((nint)e + 4320), 0, -1);
        uint result = 0u;
        if (*p != 0)
        {
            int* pSize = (int*)((nint)e + 4320 + 8);
            do
            {
                // The input buffer is changed in place: each comma is overwritten with a
                // terminator so the piece before it can be added as its own string. Adjacent
                // commas give an empty item, and a trailing comma adds nothing. For example,
                // "a,,b," adds "a", "", "b" and returns 3.
                sbyte* pComma = (sbyte*)_mbschr((byte*)p, 44u);
                if (pComma != null)
                {
                    *pComma = 0;
                }
                irc((CStringArray*)((nint)e + 4320), *pSize, p);
                result += 1u;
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
    /// Skips blanks like hmy, but a tab adds the full width instead of rounding to the next stop.
    /// With width 4, column 5 becomes 9 here, where hmy gives 8. Returns the first byte that is not
    /// blank, or 0 for an empty or all-blank string. The column at offset 152 stays advanced either
    /// way.
    /// </summary>
    internal unsafe static sbyte hna(CImportDlg* e, sbyte* pszParam)
    {
        sbyte* p = pszParam;
        while (true)
        {
            sbyte b = *p;
            if (b == 9)
            {
                uint tabWidth = (uint)(*(int*)((nint)e + 148));
                *(int*)((nint)e + 152) = *(int*)((nint)e + 152) + (int)tabWidth;
            }
            else if (b == 32 || b == 10)
            {
                *(int*)((nint)e + 152) = *(int*)((nint)e + 152) + 1;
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
    /// <summary>
    /// Returns true when the two dates differ. They count as equal only in two cases. Both can be
    /// valid (status 0) with values less than 5.787037037037037E-06 day apart, which is half a
    /// second (1 / 172800 day). Or both can be null (status 2). Any other pairing is unequal,
    /// including two dates that share some other status.
    /// </summary>
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal unsafe static bool hrj(ATL.COleDateTime* e, ATL.COleDateTime* date)
    {
        int ar = *(int*)((nint)e + 8);
        if (ar == *(int*)((nint)date + 8) && ((ar == 0 && *(double*)e + 5.787037037037037E-06 > *(double*)date && *(double*)e - 5.787037037037037E-06 < *(double*)date) || ar == 2))
        {
            return false;
        }
        return true;
    }
    internal unsafe static void hrm(AFX_EXCEPTION_LINK* e)
    {
        AfxTryCleanup();
    }
    /// <summary>
    /// Appends the string and returns its index, which is the count before the call.
    /// </summary>
    internal unsafe static int gnu(CStringArray* e, sbyte* newElement)
    {
        int p = *(int*)((nint)e + 8);
        irc(e, p, newElement);
        return p;
    }
    internal unsafe static CObject* hrn()
    {
        CImportIClubPage* e = (CImportIClubPage*)@new(2076u);
        bool r = false;
        CImportIClubPage* p;
        try
        {
            if (e != null)
            {
                p = hrq(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hro()
    {
        return kow();
    }
    internal unsafe static void hrt(CImportIClubPage* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1051, (CWnd*)((nint)e + 1960));
        DDX_Control(pDX, 1087, (CWnd*)((nint)e + 180));
        DDX_Control(pDX, 1090, (CWnd*)((nint)e + 296));
        DDX_Control(pDX, 1004, (CWnd*)((nint)e + 412));
        DDX_Control(pDX, 1002, (CWnd*)((nint)e + 528));
        DDX_Text(pDX, 1087, (ATL.bd*)((nint)e + 1932));
        DDX_Text(pDX, 1090, (ATL.bd*)((nint)e + 1936));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)e + 1948));
    }
    internal unsafe static AFX_MSGMAP* hru(CImportIClubPage* e)
    {
        return hrv();
    }
    /// <summary>
    /// Returns the number in column 0 of the record that izk gives for 1, truncated to int. A
    /// result of -1 means there is no record or no item there. hwy uses the same rule.
    /// </summary>
    internal unsafe static int hsg(CImportIClubPage* e)
    {
        CXTPReportRecord* p = izk((CXTPReportCtrl*)((nint)e + 644), 1);
        if (p != null)
        {
            CXTPReportRecordItemNumber* p2 = (CXTPReportRecordItemNumber*)izj(p, 0);
            if (p2 != null)
            {
                return (int)mau(p2);
            }
        }
        return -1;
    }
    internal unsafe static int hsk(CImportOtherDlg* e, CWnd* pParent)
    {
        return glz((CDialog*)e, 144, pParent);
    }
    internal unsafe static void hsn(CImportOtherDlg* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1068, (CWnd*)((nint)e + 980));
        DDX_Control(pDX, 1070, (CWnd*)((nint)e + 1096));
    }
    internal unsafe static AFX_MSGMAP* hso(CImportOtherDlg* e)
    {
        return hsp();
    }
    internal unsafe static int hsq(CImportOtherDlg* e)
    {
        ipp((CDialog*)e);
        // WM_SETICON with wParam 1 and then 0 sets the icon at offset 976 as both the large and
        // the small window icon.
        SendMessageA(*(int*)((nint)e + 32), 128u, 1u, *(int*)((nint)e + 976));
        SendMessageA(*(int*)((nint)e + 32), 128u, 0u, *(int*)((nint)e + 976));
        koi((CWnd*)e, 0);
        SendMessageA(*(int*)((nint)e + 1012), 402u, 0u, 0);
        return 1;
    }
    internal unsafe static HICON__* hsu(CImportOtherDlg* e)
    {
        return *(HICON__**)((nint)e + 976);
    }
    internal unsafe static void hsw(CImportOtherDlg* e)
    {
    }
    internal unsafe static int hsz(CImportOtherDlg* e, CStringList* plstError)
    {
        // Walks the list nodes directly: the head is at offset 4, the next link is the node's
        // first field, and the string is at offset 8. The next link is read before each string
        // goes to the single-message overload of hsz.
        __POSITION* pos = *(__POSITION**)((nint)plstError + 4);
        while (pos != null)
        {
            CStringList.CNode* ptr = (CStringList.CNode*)pos;
            pos = *(__POSITION**)pos;
            hsz(e, ipm((ATL.bc*)((nint)ptr + 8)));
        }
        iuc(plstError);
        return 1;
    }
    internal unsafe static int hte(CImportOtherDlg* e, int nConvertType)
    {
        // hsm runs first, even when nConvertType is unknown. Type 0 does nothing and still returns
        // 1, while values outside 0 to 12 return 0.
        hsm(e);
        switch (nConvertType)
        {
            case 0:
                break;
            case 1:
                htj(e);
                break;
            case 2:
                htf(e);
                break;
            case 3:
                htg(e);
                break;
            case 4:
                hth(e);
                break;
            case 5:
                hti(e);
                break;
            case 6:
                htk(e);
                break;
            case 7:
                htm(e);
                break;
            case 8:
                htn(e);
                break;
            case 9:
                hto(e);
                break;
            case 10:
                htp(e);
                break;
            case 11:
                htq(e);
                break;
            case 12:
                htl(e);
                break;
            default:
                return 0;
        }
        return 1;
    }
    internal unsafe static void htr(CImportOtherDlg* e, int lAmortID, sbyte* szParam1, double dParam1, sbyte* szCrcyID)
    {
    }
    internal unsafe static void hts(CImportOtherDlg* e, int nConvertType, ATL.bd* strQuery)
    {
    }
    internal unsafe static int htw(CImportOtherDlg* e, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, ATL.bd* strResult)
    {
        return 0;
    }
    /// <summary>
    /// The order is fixed: mbd first when the flag at offset 924 is set, then the right trim, then
    /// the left trim.
    /// </summary>
    internal unsafe static void htx(CImportOtherDlg* e, ATL.bd* strValue, int bTrimRight, int bTrimLeft)
    {
        if (*(int*)((nint)e + 924) != 0)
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
    internal unsafe static int huv(CImportOtherDlg* e)
    {
        hst(e, 189u);
        huy(e, 1);
        return 1;
    }
    /// <summary>
    /// Each message id is chosen by bFirstExercice: nonzero picks 190, 189, 191, and zero picks
    /// 193, 192, 194. maa receives 1 when bFirstExercice is 0, and its result is stored at offset
    /// 200 before the steps run.
    /// </summary>
    internal unsafe static int huw(CImportOtherDlg* e, int bFirstExercice)
    {
        *(int*)((nint)e + 200) = maa(*(int*)((nint)e + 196), (uint)((bFirstExercice == 0) ? 1 : 0));
        hst(e, (uint)(((bFirstExercice == 0) ? 193 : 190)));
        hux(e);
        hst(e, (uint)(((bFirstExercice == 0) ? 192 : 189)));
        huy(e, 1);
        huy(e, 2);
        hst(e, (uint)(((bFirstExercice == 0) ? 194 : 191)));
        huz(e);
        return 1;
    }
    /// <summary>
    /// Appends at the end and returns the index used, which is the count before the call. With 3
    /// elements, the new index is 3.
    /// </summary>
    internal unsafe static int hvh(lj* e, double newElement)
    {
        int p = *(int*)((nint)e + 8);
        hvj(e, p, newElement);
        return p;
    }
    internal unsafe static double* hvi(lj* e, int nIndex)
    {
        // An index outside 0 to count-1 throws, so the null return below is not reached that way.
        if (nIndex >= 0 && nIndex < *(int*)((nint)e + 8))
        {
            return (double*)(nIndex * 8 + *(int*)((nint)e + 4));
        }
        AfxThrowInvalidArgException();
        return null;
    }
    /// <summary>
    /// Writes or reads nCount doubles through the archive. When bit 0 of the mode at offset 24 is
    /// clear, the values are written; otherwise they are read. A null buffer is accepted only with
    /// a count of 0.
    /// </summary>
    internal unsafe static void hvn(CArchive* ar, double* pElements, int nCount)
    {
        if (nCount != 0 && pElements == null)
        {
            AfxThrowInvalidArgException();
        }
        if ((*(int*)((nint)ar + 24) & 1) == 0)
        {
            uint remaining = (uint)nCount;
            double* current = pElements;
            if ((uint)nCount > 0u)
            {
                do
                {
                    // Each call moves at most 268435455 elements, so the byte count 268435455 * 8
                    // = 2147483640 fits in 32 bits. Larger arrays take several passes.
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
                    // A short read stops the loop and raises an archive exception. Elements before
                    // the short chunk have already been overwritten by then.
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
    /// <summary>
    /// The element count comes before the values. On load the count is read first and the array is
    /// resized with hvm, so hvn then fills the new size. The stored layout is the count followed by
    /// the raw doubles.
    /// </summary>
    internal unsafe static void hvo(lj* e, CArchive* p)
    {
        if ((*(int*)((nint)p + 24) & 1) == 0)
        {
            iss(p, (uint)(*(int*)((nint)e + 8)));
        }
        else
        {
            uint nLength = ist(p);
            hvm(e, (int)nLength, -1);
        }
        hvn(p, *(double**)((nint)e + 4), *(int*)((nint)e + 8));
    }
    internal unsafe static CObject* hvr()
    {
        CImportPage1* e = (CImportPage1*)@new(804u);
        bool r = false;
        CImportPage1* p;
        try
        {
            if (e != null)
            {
                p = hvu(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hvs()
    {
        return kow();
    }
    internal unsafe static void hvx(CImportPage1* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1000, (CWnd*)((nint)e + 188));
        DDX_Control(pDX, 1002, (CWnd*)((nint)e + 304));
        DDX_Control(pDX, 1056, (CWnd*)((nint)e + 420));
        DDX_Control(pDX, 1057, (CWnd*)((nint)e + 536));
        DDX_Text(pDX, 1000, (ATL.bd*)((nint)e + 652));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)e + 656));
        DDX_Text(pDX, 1056, (ATL.bd*)((nint)e + 664));
        DDX_Text(pDX, 1057, (ATL.bd*)((nint)e + 668));
        DDX_Check(pDX, 1007, (int*)((nint)e + 672));
        DDX_Check(pDX, 1008, (int*)((nint)e + 676));
        DDX_Check(pDX, 1006, (int*)((nint)e + 680));
        DDX_Check(pDX, 1011, (int*)((nint)e + 684));
        DDX_Control(pDX, 1051, (CWnd*)((nint)e + 688));
    }
    internal unsafe static AFX_MSGMAP* hvy(CImportPage1* e)
    {
        return hvz();
    }
    internal unsafe static CObject* hwh()
    {
        CImportTravelNotePage* e = (CImportTravelNotePage*)@new(1956u);
        bool r = false;
        CImportTravelNotePage* p;
        try
        {
            if (e != null)
            {
                p = hwk(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hwi()
    {
        return kow();
    }
    internal unsafe static void hwn(CImportTravelNotePage* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1051, (CWnd*)((nint)e + 1840));
        DDX_Control(pDX, 1087, (CWnd*)((nint)e + 180));
        DDX_Control(pDX, 1004, (CWnd*)((nint)e + 296));
        DDX_Control(pDX, 1002, (CWnd*)((nint)e + 412));
        DDX_Text(pDX, 1087, (ATL.bd*)((nint)e + 1816));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)e + 1828));
    }
    internal unsafe static AFX_MSGMAP* hwo(CImportTravelNotePage* e)
    {
        return hwp();
    }
    internal unsafe static int hwy(CImportTravelNotePage* e)
    {
        CXTPReportRecord* p = izk((CXTPReportCtrl*)((nint)e + 528), 1);
        if (p != null)
        {
            CXTPReportRecordItemNumber* p2 = (CXTPReportRecordItemNumber*)izj(p, 0);
            if (p2 != null)
            {
                return (int)mau(p2);
            }
        }
        return -1;
    }
    internal unsafe static int hxa(CPExchgSheet* e)
    {
        return *(int*)((nint)e + 208);
    }
    internal unsafe static CObject* hxb()
    {
        CIntroPage* e = (CIntroPage*)@new(1500u);
        bool r = false;
        CIntroPage* p;
        try
        {
            if (e != null)
            {
                p = hxe(e);
            }
            else
            {
                p = null;
            }
            r = true;
        }
        finally
        {
            if (!r)
            {
                ___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), e);
            }
        }
        return (CObject*)p;
    }
    internal unsafe static CRuntimeClass* hxc()
    {
        return kow();
    }
    internal unsafe static void hxh(CIntroPage* e, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1050, (CWnd*)((nint)e + 300));
        DDX_Control(pDX, 1005, (CWnd*)((nint)e + 184));
        DDX_Control(pDX, 1064, (CWnd*)((nint)e + 620));
        DDX_Control(pDX, 1063, (CWnd*)((nint)e + 416));
        DDX_Control(pDX, 1069, (CWnd*)((nint)e + 824));
        DDX_Control(pDX, 1086, (CWnd*)((nint)e + 1028));
        DDX_CBIndex(pDX, 1005, (int*)((nint)e + 1144));
        DDX_Control(pDX, 1052, (CWnd*)((nint)e + 1148));
        DDX_Control(pDX, 1053, (CWnd*)((nint)e + 1264));
        DDX_Control(pDX, 1057, (CWnd*)((nint)e + 1380));
        DDX_CBIndex(pDX, 1086, (int*)((nint)e + 1496));
    }
    internal unsafe static AFX_MSGMAP* hxi(CIntroPage* e)
    {
        return hxj();
    }
    internal unsafe static void hxs(CIntroPage* e)
    {
        ipf((CWnd*)e, 1);
        iql((CWnd*)((nint)e + 1028), 1);
        hxr(e);
    }
}
