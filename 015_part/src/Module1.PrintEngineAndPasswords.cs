/*
 * Binds dialog controls and member values through MFC data exchange for several parameter, SMTP,
 * password, credential and print-engine dialogs and pages, and picks report file paths from combo
 * or batch selections. Methods that choose a report fetch a managed PrintEngine.CCReport from a
 * GCHandle stored as a native pointer in the page's report member, then set a relative report name
 * on it. Print-engine pages share one CPEParam. Load methods first store it through did and then
 * copy its fields into the page, while commit methods copy page fields back into it. Margin
 * helpers convert values with fixed factors and rounding.
 */
using System;
using ATL;

internal partial class Module1
{
    /// <summary>
    /// Wraps memmove_s and turns its return code into an MFC exception: 0 and 80 return normally,
    /// 12 throws a memory exception, and any other code throws an invalid-argument exception.
    /// _S1max is the destination capacity and _N the byte count, both passed through unchanged.
    /// </summary>
    internal static unsafe void ddm(void* _S1, uint _S1max, void* _S2, uint _N)
    {
        switch (memmove_s(_S1, _S1max, _S2, _N))
        {
            case 0:
            case 80: return;
            case 12:
                AfxThrowMemoryException();
                break;
            default:
                AfxThrowInvalidArgException();
                break;
        }
        // Every switch branch either returns or calls a throw helper, so this line runs only if a
        // throw helper returns; it then throws the invalid-argument exception as a fallback.
        AfxThrowInvalidArgException();
    }

    /// <summary>
    /// Sends message 4363 with wParam 9 and the item handle to the tree control's window, and
    /// returns the raw result as an int.
    /// </summary>
    internal static unsafe int ddn(CTreeCtrl* pThis, _TREEITEM* hItem) => SendMessageA(pThis->m_hWnd, 4363u, 9u, hItem);

    internal static unsafe void ddp(CParamPage* pThis)
    {
    }

    internal static unsafe void ddq(CParamPage* pThis)
    {
    }

    internal static unsafe void ddr(CParamPage* pThis)
    {
    }

    internal static unsafe void dds(CParamPage* pThis)
    {
    }

    /// <summary>
    /// Creates a CParamPage on the heap. It requests 1808 bytes, and if the allocation is non-null,
    /// ddx initialises it with 101 and 0. A null allocation yields a null result instead of an
    /// exception.
    /// </summary>
    internal static unsafe CObject* ddt()
    {
        CParamPage* pObject = (CParamPage*)@new(1808u);
        CParamPage* result;
        try
        {
            result = pObject != null ? ddx(pObject, 101u, 0u) : null;
        }
        catch
        {
            // If ddx throws, the partly built object goes to the unwind helper together with chs,
            // and the original exception is rethrown to the caller.
            ___CxxCallUnwindDelDtor((delegate*<void*, void>)&chs, pObject);
            throw;
        }
        return (CObject*)result;
    }

    internal static unsafe CRuntimeClass* ddu() => exh();

    /// <summary>
    /// Binds the three combo and list controls to their dialog items; no member values are
    /// exchanged here.
    /// </summary>
    internal static unsafe void dea(CParamPage* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1006, (CWnd*)&pThis->m_ComboPays);
        DDX_Control(pDX, 1005, (CWnd*)&pThis->m_ListSelect);
        DDX_Control(pDX, 1013, (CWnd*)&pThis->m_ListFields);
    }

    /// <summary>
    /// Each message-map accessor in this file ignores pThis and returns whatever map its helper
    /// returns.
    /// </summary>
    internal static unsafe AFX_MSGMAP* deb(CParamPage* pThis) => dec();

    /// <summary>
    /// Binds each SMTP field twice: first as a control object, then as a value (string, integer or
    /// check state). The two radio items 1265 and 4360 exchange text strings rather than a radio
    /// index. The delay edit uses the integer variants DDX_IntEditControl and DDX_IntEditInt.
    /// </summary>
    internal static unsafe void dek(CParamSmtpDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1265, (CWnd*)&pThis->m_RadioBouton1);
        DDX_Control(pDX, 4360, (CWnd*)&pThis->m_RadioBouton2);
        DDX_IntEditControl(pDX, 4361, &pThis->m_Edit_Delai);
        DDX_Control(pDX, 4092, (CWnd*)&pThis->m_EditFieldPrenom);
        DDX_Control(pDX, 4094, (CWnd*)&pThis->m_EditFieldLogin);
        DDX_Control(pDX, 4095, (CWnd*)&pThis->m_EditFieldPassword);
        DDX_Control(pDX, 4123, (CWnd*)&pThis->m_CheckReceiptAdvice);
        DDX_Text(pDX, 1265, (am*)&pThis->m_sRadio1);
        DDX_Text(pDX, 4360, (am*)&pThis->m_sRadio2);
        DDX_IntEditInt(pDX, 4361, &pThis->m_Delai);
        DDX_Text(pDX, 4092, (am*)&pThis->m_EditPrenom);
        DDX_Text(pDX, 4094, (am*)&pThis->m_EditLogin);
        DDX_Text(pDX, 4095, (am*)&pThis->m_EditPassword);
        DDX_Check(pDX, 4123, &pThis->m_Check);
    }

    internal static unsafe AFX_MSGMAP* del(CParamSmtpDlg* pThis) => dem();

    /// <summary>
    /// Binds the check box as a control only. The three edits are bound both as controls and as
    /// strings, with the user password, new password and user name exchanged in that order.
    /// </summary>
    internal static unsafe void des(CPasswordDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1165, (CWnd*)&pThis->m_Check_Password_Change);
        DDX_Control(pDX, 1000, (CWnd*)&pThis->m_Edit_New_Password);
        DDX_Control(pDX, 1001, (CWnd*)&pThis->m_Edit_User_Password);
        DDX_Control(pDX, 1002, (CWnd*)&pThis->m_Edit_User_Name);
        DDX_Text(pDX, 1001, (am*)&pThis->m_User_Password);
        DDX_Text(pDX, 1000, (am*)&pThis->m_New_Password);
        DDX_Text(pDX, 1002, (am*)&pThis->m_User_Name);
    }

    internal static unsafe AFX_MSGMAP* det(CPasswordDlg* pThis) => deu();

    /// <summary>
    /// Always returns 1 without touching the page.
    /// </summary>
    internal static unsafe int dex(CPEPage* pThis) => 1;

    internal static unsafe void dfb(fo* pThis)
    {
        ekw((CObArray*)pThis);
    }

    /// <summary>
    /// Binds the list and the three buttons for every batch. The six field check boxes, the job
    /// list and the plus button are bound only when m_iBatch is 1259, and the second primes check
    /// box only when it is 1261. Any other value, such as 1258, binds just the four common
    /// controls.
    /// </summary>
    internal static unsafe void dff(CPEBatchUpgradePage* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1169, (CWnd*)&pThis->m_ListSocietyItem);
        DDX_Control(pDX, 1170, (CWnd*)&pThis->m_PopupMenuButton);
        DDX_Control(pDX, 1171, (CWnd*)&pThis->m_RunButton);
        DDX_Control(pDX, 1194, (CWnd*)&pThis->m_MinusButton);
        // The value of m_iBatch at exchange time decides which of these dialog items take part in
        // the exchange.
        if (pThis->m_iBatch == 1259)
        {
            DDX_Control(pDX, 1179, (CWnd*)&pThis->m_CheckPrimesField);
            DDX_Control(pDX, 1181, (CWnd*)&pThis->m_CheckRecetteField);
            DDX_Control(pDX, 1180, (CWnd*)&pThis->m_CheckRetenueField);
            DDX_Control(pDX, 1183, (CWnd*)&pThis->m_CheckAssietteField);
            DDX_Control(pDX, 1182, (CWnd*)&pThis->m_CheckBaseField);
            DDX_Control(pDX, 1184, (CWnd*)&pThis->m_CheckInformations);
            DDX_Check(pDX, 1179, &pThis->m_UpdatePrimesField);
            DDX_Check(pDX, 1181, &pThis->m_UpdateRecetteField);
            DDX_Check(pDX, 1180, &pThis->m_UpdateRetenueField);
            DDX_Check(pDX, 1183, &pThis->m_UpdateAssietteField);
            DDX_Check(pDX, 1182, &pThis->m_UpdateBaseField);
            DDX_Check(pDX, 1184, &pThis->m_UpdateInformations);
            DDX_Control(pDX, 1185, (CWnd*)&pThis->m_ListJobCharacter);
            DDX_Control(pDX, 1186, (CWnd*)&pThis->m_PlusButton);
        }
        if (pThis->m_iBatch == 1261)
        {
            DDX_Control(pDX, 1284, (CWnd*)&pThis->m_CheckPrimesField2);
            DDX_Check(pDX, 1284, &pThis->m_UpdatePrimesField2);
        }
    }

    internal static unsafe AFX_MSGMAP* dfg(CPEBatchUpgradePage* pThis) => dfh();

    /// <summary>
    /// Looks up an item in the society list with message 4108, starting point uint.MaxValue and
    /// flags 3. A negative result means no item was found; dfn is then not called and *pResult is
    /// left untouched.
    /// </summary>
    internal static unsafe void dfl(CPEBatchUpgradePage* pThis, tagNMHDR* __unnamed000, int* pResult)
    {
        int nItem = SendMessageA(pThis->m_ListSocietyItem.m_hWnd, 4108u, uint.MaxValue, 3);
        if (nItem >= 0)
        {
            dfn(pThis, nItem);
            *pResult = 0;
        }
    }

    /// <summary>
    /// Uses the same lookup as dfl, but dfn runs only when the key code in the list key-down
    /// notification is 32. *pResult is set to 0 whenever an item is found, even for other keys, and
    /// left untouched when none is found.
    /// </summary>
    internal static unsafe void dfm(CPEBatchUpgradePage* pThis, tagNMHDR* pNMHDR, int* pResult)
    {
        int nItem = SendMessageA(pThis->m_ListSocietyItem.m_hWnd, 4108u, uint.MaxValue, 3);
        if (nItem >= 0)
        {
            if (((tagLVKEYDOWN*)pNMHDR)->wVKey == 32)
            {
                dfn(pThis, nItem);
            }
            *pResult = 0;
        }
    }

    /// <summary>
    /// dfp and dfq are the two entry points to dfo, passing 1 and 0 respectively.
    /// </summary>
    internal static unsafe void dfp(CPEBatchUpgradePage* pThis) => dfo(pThis, 1);

    internal static unsafe void dfq(CPEBatchUpgradePage* pThis) => dfo(pThis, 0);

    /// <summary>
    /// Selects the report file from m_iBatch. Values 1258 and 1261 use files under the Admin
    /// reports folder, and 1259 uses a file directly under Reports. Any other value returns without
    /// changing the report name.
    /// </summary>
    internal static unsafe void dfv(CPEBatchUpgradePage* pThis)
    {
        if (pThis->m_iBatch == 1258)
        {
            dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\BATCHUPG.RPT");
            return;
        }
        if (pThis->m_iBatch == 1259)
        {
            dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\VERIFBATCH.RPT");
            return;
        }
        if (pThis->m_iBatch != 1261)
        {
            return;
        }
        dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\BATCHDAT.RPT");
    }

    /// <summary>
    /// Recovers the managed report object: _nativeCCReport holds a GCHandle value, which is turned
    /// back into a handle whose Target is cast to PrintEngine.CCReport. A zero value makes the
    /// GCHandle conversion throw InvalidOperationException, and a target of another type throws
    /// InvalidCastException.
    /// </summary>
    [System.Security.SecuritySafeCritical]
    internal static unsafe PrintEngine.CCReport dga(dc* pThis)
    {
        return (PrintEngine.CCReport)((System.Runtime.InteropServices.GCHandle)new System.IntPtr(pThis->_nativeCCReport)).Target;
    }

    /// <summary>
    /// Appends by passing the current m_nSize as the index to eio and returning that index. With
    /// three elements, the new one goes to index 3 and 3 is returned. The size is read before eio
    /// runs, so it reflects the count before the insertion.
    /// </summary>
    internal static unsafe int dgb(fo* pThis, CBUSocietyList* newElement)
    {
        int nIndex = ((CObArray*)pThis)->m_nSize;
        eio((CObArray*)pThis, nIndex, (CObject*)newElement);
        return nIndex;
    }

    internal static unsafe void dge(CBUSocietyList* pThis) => eze(&pThis->m_SocietyListData);

    /// <summary>
    /// Binds both history combos as controls and as selection indexes. The m_Combo_auth_index
    /// exchanged here is what dgv later uses to choose the report.
    /// </summary>
    internal static unsafe void dgj(CPEHistoricPage* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1162, (CWnd*)&pThis->m_ComboSortSelect);
        DDX_Control(pDX, 1163, (CWnd*)&pThis->m_Combo_authentified_field);
        DDX_CBIndex(pDX, 1162, &pThis->m_Combosortindex);
        DDX_CBIndex(pDX, 1163, &pThis->m_Combo_auth_index);
    }

    internal static unsafe AFX_MSGMAP* dgk(CPEHistoricPage* pThis) => dgl();

    internal static unsafe void dgn(CPEHistoricPage* pThis) => ezk((CPropertyPage*)pThis);

    internal static unsafe void dgo(CPEHistoricPage* pThis) => ezj((CPropertyPage*)pThis);

    internal static unsafe int dgp(CPEHistoricPage* pThis) => 1;

    internal static unsafe int dgq(CPEHistoricPage* pThis) => ezi((CPropertyPage*)pThis);

    /// <summary>
    /// Runs ehf with 1 and then re-selects the report from the m_Combo_auth_index held at that
    /// point.
    /// </summary>
    internal static unsafe void dgu(CPEHistoricPage* pThis)
    {
        ehf((CWnd*)pThis, 1);
        dgv(pThis);
    }

    /// <summary>
    /// Index 0, 1 and 2 each map to one of three Admin history report files. Any other index, such
    /// as -1, keeps whatever report name was set before.
    /// </summary>
    internal static unsafe void dgv(CPEHistoricPage* pThis)
    {
        switch (pThis->m_Combo_auth_index)
        {
            case 0: 
            {
                dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\HISTJRNL.RPT");
                break;
            }
            case 1: 
            {
                dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\HISTUSER.RPT");
                break;
            }
            case 2: 
            {
                dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\HISTDATE.RPT");
                break;
            }
        }
    }

    /// <summary>
    /// Stores the index from dgw even when it is -1, so m_nSelectedItem also records that nothing
    /// is selected. dgt runs only for a real item, and *pResult is always set to 0.
    /// </summary>
    internal static unsafe void dgx(CPEHistoricPage* pThis, tagNMHDR* pNMHDR, int* pResult)
    {
        int nItem = dgw(pThis);
        pThis->m_nSelectedItem = nItem;
        if (nItem != -1)
        {
            dgt(pThis);
        }
        *pResult = 0;
    }

    internal static unsafe CRuntimeClass* dgy() => dhx();

    /// <summary>
    /// Binds the four margin edits as real-number edit controls and exchanges their values as
    /// doubles in the m_dUs fields. These fields are what dhk and dhl move to and from CPEParam.
    /// </summary>
    internal static unsafe void dhd(CPEMarginsPage* pThis, CDataExchange* pDX)
    {
        DDX_RealEditControl(pDX, 1141, (CRealEdit*)&pThis->m_LeftMargin);
        DDX_RealEditControl(pDX, 1143, (CRealEdit*)&pThis->m_RightMargin);
        DDX_RealEditControl(pDX, 1140, (CRealEdit*)&pThis->m_TopMargin);
        DDX_RealEditControl(pDX, 1142, (CRealEdit*)&pThis->m_BottomMargin);
        DDX_RealEditDouble(pDX, 1141, &pThis->m_dUsLeftMargin);
        DDX_RealEditDouble(pDX, 1143, &pThis->m_dUsRightMargin);
        DDX_RealEditDouble(pDX, 1140, &pThis->m_dUsTopMargin);
        DDX_RealEditDouble(pDX, 1142, &pThis->m_dUsBottomMargin);
    }

    /// <summary>
    /// Multiplies by 1440 and rounds to zero decimals before narrowing from int to short: 0.5
    /// becomes 720 and 1.25 becomes 1800.
    /// </summary>
    internal static unsafe short dhe(CPEMarginsPage* pThis, double dUs) => (short)(int)Round(dUs * 1440, 0);

    /// <summary>
    /// Inverse of dhe, rounded to three decimals: 720 gives 0.5, and 1000 gives 0.694 (1000 / 1440
    /// = 0.69444).
    /// </summary>
    internal static unsafe double dhf(CPEMarginsPage* pThis, short nTwip) => Round((double)nTwip / 1440, 3);

    /// <summary>
    /// Same shape with the factor 534.85, rounded to a whole number: 1.0 gives 535, and 2.5 gives
    /// 1337 (from 1337.125).
    /// </summary>
    internal static unsafe short dhg(CPEMarginsPage* pThis, double dMetric) => (short)(int)Round(dMetric * 534.85, 0);

    /// <summary>
    /// Inverse of dhg, rounded to two decimals: 535 gives 1.0 (535 / 534.85 = 1.00028), and 1337
    /// gives 2.5 (from 2.49977).
    /// </summary>
    internal static unsafe double dhh(CPEMarginsPage* pThis, short nTwip) => Round((double)nTwip / 534.85, 2);

    /// <summary>
    /// Picks two settings from the margin type: type 0 gives 4 and 2, type 1 gives 3 and 2, and any
    /// other type gives 5 and 0. The same pair, plus the fixed pair 0 and 99 passed to ezq, is
    /// applied to all four margin edits so they behave alike.
    /// </summary>
    internal static unsafe void dhi(CPEMarginsPage* pThis)
    {
        int num;
        int num1;
        switch (pThis->m_dwMarginType)
        {
            case 0: 
            {
                num = 4;
                num1 = 2;
                break;
            }
            case 1: 
            {
                num = 3;
                num1 = 2;
                break;
            }
            default:
            {
                num = 5;
                num1 = 0;
                break;
            }
        }
        ezs(&pThis->m_LeftMargin, num);
        ezr(&pThis->m_LeftMargin, num1);
        ezq(&pThis->m_LeftMargin, 0, 99);
        ezs(&pThis->m_RightMargin, num);
        ezr(&pThis->m_RightMargin, num1);
        ezq(&pThis->m_RightMargin, 0, 99);
        ezs(&pThis->m_TopMargin, num);
        ezr(&pThis->m_TopMargin, num1);
        ezq(&pThis->m_TopMargin, 0, 99);
        ezs(&pThis->m_BottomMargin, num);
        ezr(&pThis->m_BottomMargin, num1);
        ezq(&pThis->m_BottomMargin, 0, 99);
    }

    /// <summary>
    /// Commit direction: copies the four page margins into the shared CPEParam. A null pPEParam is
    /// ignored and nothing is written.
    /// </summary>
    internal static unsafe void dhk(CPEMarginsPage* pThis, CPEParam* pPEParam)
    {
        if (pPEParam != (CPEParam*)0)
        {
            pPEParam->nCommitLeftMargin = pThis->m_dUsLeftMargin;
            pPEParam->nCommitRightMargin = pThis->m_dUsRightMargin;
            pPEParam->nCommitTopMargin = pThis->m_dUsTopMargin;
            pPEParam->nCommitBottomMargin = pThis->m_dUsBottomMargin;
        }
    }

    /// <summary>
    /// Load direction: did first stores pPEParam in m_PPEParam, so the null check below tests the
    /// pointer just passed, and both names then refer to the same object. A null argument leaves
    /// the page's margins unchanged.
    /// </summary>
    internal static unsafe void dhl(CPEMarginsPage* pThis, CPEParam* pPEParam)
    {
        did((CPEPage*)pThis, pPEParam);
        if (pThis->m_PPEParam != (CPEParam*)0)
        {
            pThis->m_dUsLeftMargin = pPEParam->nCommitLeftMargin;
            pThis->m_dUsRightMargin = pPEParam->nCommitRightMargin;
            pThis->m_dUsTopMargin = pPEParam->nCommitTopMargin;
            pThis->m_dUsBottomMargin = pPEParam->nCommitBottomMargin;
        }
    }

    internal static unsafe AFX_MSGMAP* dhp(CPEMarginsPage* pThis) => dhq();

    internal static unsafe int dhv(CPEPage* pThis) => 1;

    internal static unsafe CRuntimeClass* dhw() => exh();

    internal static unsafe AFX_MSGMAP* dib(CPEPage* pThis) => dic();

    /// <summary>
    /// Stores the shared parameter block without validation. A null pointer is stored as is, which
    /// makes the later load steps in dhl and diu skip their copies.
    /// </summary>
    internal static unsafe void did(CPEPage* pThis, CPEParam* pPEParam) => pThis->m_PPEParam = pPEParam;

    /// <summary>
    /// Sets dwDown to 1 on a non-null CPEParam and does nothing for null; pThis is not used.
    /// </summary>
    internal static unsafe void die(CPEPage* pThis, CPEParam* pPEParam)
    {
        if (pPEParam != (CPEParam*)0)
        {
            pPEParam->dwDown = 1;
        }
    }

    /// <summary>
    /// Runs ehy on the page as a dialog, then always returns 1.
    /// </summary>
    internal static unsafe int dig(CPEPage* pThis)
    {
        ehy((CDialog*)pThis);
        return 1;
    }

    internal static unsafe void dih(COleDateTime* pThis, COleDateTime.DateTimeStatus status) => pThis->m_status = status;

    internal static unsafe CRuntimeClass* dii() => dhx();

    /// <summary>
    /// Exchanges the page combo as an exact string match, so m_sComboPage has to equal one of the
    /// combo's entries to be selected. The record month, year and range items are plain text, bound
    /// without control objects.
    /// </summary>
    internal static unsafe void din(CPEPrintPage* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1149, (CWnd*)&pThis->m_ComboPagePrint);
        DDX_Control(pDX, 1150, (CWnd*)&pThis->m_ComboRecordPrint);
        DDX_CBStringExact(pDX, 1149, (am*)&pThis->m_sComboPage);
        DDX_Text(pDX, 1154, (am*)&pThis->m_sFirstRecord);
        DDX_Text(pDX, 1151, (am*)&pThis->m_sRecordMonth);
        DDX_Text(pDX, 1152, (am*)&pThis->m_sRecordYear);
        DDX_Text(pDX, 1153, (am*)&pThis->m_sLastRecord);
    }

    /// <summary>
    /// Commit direction: passes chPrint and m_sComboPage to ehs in that order for a non-null
    /// CPEParam; diu passes them the other way round.
    /// </summary>
    internal static unsafe void dit(CPEPrintPage* pThis, CPEParam* pPEParam)
    {
        if (pPEParam != (CPEParam*)0)
        {
            ehs((am*)&pPEParam->chPrint, (am*)&pThis->m_sComboPage);
        }
    }

    /// <summary>
    /// Load direction: as in dhl, did runs first so that the null check and the read both use the
    /// new pointer, here reached through m_PPEParam.
    /// </summary>
    internal static unsafe void diu(CPEPrintPage* pThis, CPEParam* pPEParam)
    {
        did((CPEPage*)pThis, pPEParam);
        if (pThis->m_PPEParam != (CPEParam*)0)
        {
            ehs((am*)&pThis->m_sComboPage, (am*)&pThis->m_PPEParam->chPrint);
        }
    }

    internal static unsafe AFX_MSGMAP* dix(CPEPrintPage* pThis) => diy();

    internal static unsafe AFX_MSGMAP* djm(CPESheet* pThis) => djn();

    /// <summary>
    /// Identical to dga; both read the same _nativeCCReport field of a dc.
    /// </summary>
    [System.Security.SecuritySafeCritical]
    internal static unsafe PrintEngine.CCReport djr(dc* pThis)
    {
        return (PrintEngine.CCReport)((System.Runtime.InteropServices.GCHandle)new System.IntPtr(pThis->_nativeCCReport)).Target;
    }

    /// <summary>
    /// Binds the society, user and group combos both as controls and as indexes. The operation type
    /// and display-name items are bound as controls and strings. The m_Combosocietyindex exchanged
    /// here selects the report in dkg.
    /// </summary>
    internal static unsafe void djv(CPESocietyPage* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1152, (CWnd*)&pThis->m_ComboSociety);
        DDX_CBIndex(pDX, 1152, &pThis->m_Combosocietyindex);
        DDX_Control(pDX, 1153, (CWnd*)&pThis->m_ComboUser);
        DDX_CBIndex(pDX, 1153, &pThis->m_ComboUserindex);
        DDX_Control(pDX, 1157, (CWnd*)&pThis->m_ComboGroupe);
        DDX_Control(pDX, 1158, (CWnd*)&pThis->m_ComboUserGroup);
        DDX_CBIndex(pDX, 1157, &pThis->m_Combogroupeindex);
        DDX_CBIndex(pDX, 1158, &pThis->m_Combousergroupeindex);
        DDX_Control(pDX, 1156, (CWnd*)&pThis->m_ComboOperationType);
        DDX_Control(pDX, 1159, (CWnd*)&pThis->m_Societyname);
        DDX_Control(pDX, 1160, (CWnd*)&pThis->m_Usergroupe);
        DDX_Text(pDX, 1156, (am*)&pThis->m_OperationType);
        DDX_Text(pDX, 1159, (am*)&pThis->m_Society_displayname);
        DDX_Text(pDX, 1160, (am*)&pThis->m_UserGroup_displayname);
    }

    internal static unsafe AFX_MSGMAP* djw(CPESocietyPage* pThis) => djx();

    /// <summary>
    /// Initialisation order: dig runs first. The society combo is then set up through SetTextCombo
    /// with 205 and selected at m_Combosocietyindex via message 334. The user combo is set up with
    /// 183 and set to index 0. Finally dkh runs, and dkg picks the report last. It returns 1 like
    /// the other page initialisers.
    /// </summary>
    internal static unsafe int djy(CPESocietyPage* pThis)
    {
        dig((CPEPage*)pThis);
        SetTextCombo(&pThis->m_ComboSociety, 205);
        SendMessageA(pThis->m_ComboSociety.m_hWnd, 334u, (uint)pThis->m_Combosocietyindex, 0);
        SetTextCombo(&pThis->m_ComboUser, 183);
        SendMessageA(pThis->m_ComboUser.m_hWnd, 334u, 0u, 0);
        dkh(pThis);
        dkg(pThis);
        return 1;
    }

    internal static unsafe void djz(CPESocietyPage* pThis) => ezk((CPropertyPage*)pThis);

    internal static unsafe void dka(CPESocietyPage* pThis) => ezj((CPropertyPage*)pThis);

    internal static unsafe int dkc(CPESocietyPage* pThis) => ezi((CPropertyPage*)pThis);

    /// <summary>
    /// dke and dkf are identical: each runs ehf with 1 and then dkh.
    /// </summary>
    internal static unsafe void dke(CPESocietyPage* pThis)
    {
        ehf((CWnd*)pThis, 1);
        dkh(pThis);
    }

    internal static unsafe void dkf(CPESocietyPage* pThis)
    {
        ehf((CWnd*)pThis, 1);
        dkh(pThis);
    }

    /// <summary>
    /// Society index 0, 1 and 2 choose the Society, SocietyGroup and SocietyUser reports under
    /// Admin. Any other index keeps the previous report name.
    /// </summary>
    internal static unsafe void dkg(CPESocietyPage* pThis)
    {
        switch (pThis->m_Combosocietyindex)
        {
            case 0: 
            {
                dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\Society.RPT");
                break;
            }
            case 1: 
            {
                dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\SocietyGroup.RPT");
                break;
            }
            case 2: 
            {
                dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\SocietyUser.RPT");
                break;
            }
        }
    }

    /// <summary>
    /// DDX_CBIndex covers only three of the four combos; m_ComboUserGroup at item 1153 is bound as
    /// a control without an index.
    /// </summary>
    internal static unsafe void dkp(CPEUsersPage* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1152, (CWnd*)&pThis->m_ComboGroupe);
        DDX_Control(pDX, 1153, (CWnd*)&pThis->m_ComboUserGroup);
        DDX_CBIndex(pDX, 1152, &pThis->m_Comboindex_type);
        DDX_Control(pDX, 1157, (CWnd*)&pThis->m_ComboAccessType);
        DDX_Control(pDX, 1158, (CWnd*)&pThis->m_ComboCompuType);
        DDX_CBIndex(pDX, 1157, &pThis->m_Comboindex_access);
        DDX_CBIndex(pDX, 1158, &pThis->m_Comboindex_authentif);
        DDX_Control(pDX, 1156, (CWnd*)&pThis->m_ComboOperationType);
        DDX_Control(pDX, 1159, (CWnd*)&pThis->m_Credentialname);
        DDX_Control(pDX, 1160, (CWnd*)&pThis->m_Usergroupname);
        DDX_Text(pDX, 1156, (am*)&pThis->m_OperationType);
        DDX_Text(pDX, 1159, (am*)&pThis->m_userGroup_displayname);
        DDX_Text(pDX, 1160, (am*)&pThis->m_UserCredential_displayname);
    }

    internal static unsafe AFX_MSGMAP* dkq(CPEUsersPage* pThis) => dkr();

    /// <summary>
    /// Follows the same order as djy. dig runs first, then the group combo is set up with 61656 and
    /// selected at m_Comboindex_type. The user-group combo is then passed to ely with 0, dla runs,
    /// and dkz chooses the report last.
    /// </summary>
    internal static unsafe int dks(CPEUsersPage* pThis)
    {
        dig((CPEPage*)pThis);
        SetTextCombo(&pThis->m_ComboGroupe, 61656);
        SendMessageA(pThis->m_ComboGroupe.m_hWnd, 334u, (uint)pThis->m_Comboindex_type, 0);
        ely((CWnd*)&pThis->m_ComboUserGroup, 0);
        dla(pThis);
        dkz(pThis);
        return 1;
    }

    internal static unsafe void dkt(CPEUsersPage* pThis) => ezk((CPropertyPage*)pThis);

    internal static unsafe void dku(CPEUsersPage* pThis) => ezj((CPropertyPage*)pThis);

    internal static unsafe int dkw(CPEUsersPage* pThis) => ezi((CPropertyPage*)pThis);

    /// <summary>
    /// Runs ehf with 1 and then dla.
    /// </summary>
    internal static unsafe void dky(CPEUsersPage* pThis)
    {
        ehf((CWnd*)pThis, 1);
        dla(pThis);
    }

    /// <summary>
    /// Type index 0 selects GROUP.RPT and 1 selects USERS.RPT under Admin; other values leave the
    /// report name unchanged.
    /// </summary>
    internal static unsafe void dkz(CPEUsersPage* pThis)
    {
        int comboindexType = pThis->m_Comboindex_type;
        if (comboindexType == 0)
        {
            dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\GROUP.RPT");
            return;
        }
        if (comboindexType != 1)
        {
            return;
        }
        dga(&pThis->m_CrystalReport).SetReportName(".\\Reports\\Admin\\USERS.RPT");
    }

    /// <summary>
    /// Binds items 1254, 1255 and 1256 to the reference, login and password, each as a control and
    /// as a string. dlp, dlz and dmr follow the same pattern with the same item numbers.
    /// </summary>
    internal static unsafe void dlh(CPWDCompanyWebDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1254, (CWnd*)&pThis->m_EditFieldReference);
        DDX_Control(pDX, 1255, (CWnd*)&pThis->m_EditFieldLogin);
        DDX_Control(pDX, 1256, (CWnd*)&pThis->m_EditFieldPassword);
        DDX_Text(pDX, 1254, (am*)&pThis->m_EditReference);
        DDX_Text(pDX, 1255, (am*)&pThis->m_EditLogin);
        DDX_Text(pDX, 1256, (am*)&pThis->m_EditPassword);
    }

    internal static unsafe AFX_MSGMAP* dli(CPWDCompanyWebDlg* pThis) => dlj();

    internal static unsafe void dlp(CPWDMyJallavioDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1254, (CWnd*)&pThis->m_EditFieldReference);
        DDX_Control(pDX, 1255, (CWnd*)&pThis->m_EditFieldLogin);
        DDX_Control(pDX, 1256, (CWnd*)&pThis->m_EditFieldPassword);
        DDX_Text(pDX, 1254, (am*)&pThis->m_EditReference);
        DDX_Text(pDX, 1255, (am*)&pThis->m_EditLogin);
        DDX_Text(pDX, 1256, (am*)&pThis->m_EditPassword);
    }

    internal static unsafe AFX_MSGMAP* dlq(CPWDMyJallavioDlg* pThis) => dlr();

    internal static unsafe CRuntimeClass* dlu() => elb();

    internal static unsafe void dlz(CPWDPROSCANWebserviceDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1254, (CWnd*)&pThis->m_EditFieldReference);
        DDX_Control(pDX, 1255, (CWnd*)&pThis->m_EditFieldLogin);
        DDX_Control(pDX, 1256, (CWnd*)&pThis->m_EditFieldPassword);
        DDX_Text(pDX, 1254, (am*)&pThis->m_EditReference);
        DDX_Text(pDX, 1255, (am*)&pThis->m_EditLogin);
        DDX_Text(pDX, 1256, (am*)&pThis->m_EditPassword);
    }

    internal static unsafe AFX_MSGMAP* dma(CPWDPROSCANWebserviceDlg* pThis) => dmb();

    internal static unsafe void dme(CPWDPROSCANWebserviceDlg* pThis) => exv((CDialog*)pThis);

    /// <summary>
    /// Adds a designation item and two address items to the shared reference, login and password
    /// trio. Item 1295 is bound as a control only, with no string exchanged for it.
    /// </summary>
    internal static unsafe void dmi(CPWDRemunerationUCMDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1254, (CWnd*)&pThis->m_EditFieldReference);
        DDX_Control(pDX, 1255, (CWnd*)&pThis->m_EditFieldLogin);
        DDX_Control(pDX, 1256, (CWnd*)&pThis->m_EditFieldPassword);
        DDX_Control(pDX, 1257, (CWnd*)&pThis->m_EditFieldDesignation);
        DDX_Control(pDX, 1294, (CWnd*)&pThis->m_EditFieldAddress);
        DDX_Control(pDX, 1295, (CWnd*)&pThis->m_EditFieldAddress2);
        DDX_Text(pDX, 1254, (am*)&pThis->m_EditReference);
        DDX_Text(pDX, 1255, (am*)&pThis->m_EditLogin);
        DDX_Text(pDX, 1256, (am*)&pThis->m_EditPassword);
        DDX_Text(pDX, 1257, (am*)&pThis->m_EditDesignation);
        DDX_Text(pDX, 1294, (am*)&pThis->m_EditAddress);
    }

    internal static unsafe AFX_MSGMAP* dmj(CPWDRemunerationUCMDlg* pThis) => dmk();

    internal static unsafe void dmr(CPWDSePDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1254, (CWnd*)&pThis->m_EditFieldReference);
        DDX_Control(pDX, 1255, (CWnd*)&pThis->m_EditFieldLogin);
        DDX_Control(pDX, 1256, (CWnd*)&pThis->m_EditFieldPassword);
        DDX_Text(pDX, 1254, (am*)&pThis->m_EditReference);
        DDX_Text(pDX, 1255, (am*)&pThis->m_EditLogin);
        DDX_Text(pDX, 1256, (am*)&pThis->m_EditPassword);
    }

    internal static unsafe AFX_MSGMAP* dms(CPWDSePDlg* pThis) => dmt();

    internal static unsafe CRuntimeClass* dmw() => elb();

    /// <summary>
    /// Only the logo is bound as a control. Items 3172 and 2725 exchange the new and current
    /// password strings without control objects.
    /// </summary>
    internal static unsafe void dnb(CPwdSQLDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1164, (CWnd*)&pThis->m_Logo);
        DDX_Text(pDX, 3172, (am*)&pThis->m_Edit_New_Password);
        DDX_Text(pDX, 2725, (am*)&pThis->m_Edit_User_Password);
    }

    internal static unsafe AFX_MSGMAP* dnc(CPwdSQLDlg* pThis) => dnd();

    /// <summary>
    /// Runs ehy, then loads the logo bitmap chosen by GetProductID: product 2 uses resource 158 and
    /// every other ID uses resource 137, each looked up through AfxFindResourceHandle before
    /// LoadBitmapW. The handle is read from BmUnknown after eod, so the one sent to the logo with
    /// message 370 is the stored one. ehf then runs with 0, and 1 is returned.
    /// </summary>
    internal static unsafe int dne(CPwdSQLDlg* pThis)
    {
        ehy((CDialog*)pThis);
        uint productID = GetProductID();
        switch (productID)
        {
            case 2:
            {
                eod((CGdiObject*)&pThis->BmUnknown, (void*)LoadBitmapW(AfxFindResourceHandle(158, 2), 158));
                break;
            }
            default:
            {
                eod((CGdiObject*)&pThis->BmUnknown, (void*)LoadBitmapW(AfxFindResourceHandle(137, 2), 137));
                break;
            }
        }
        void* hBitmap = pThis->BmUnknown.m_hObject;
        SendMessageA(pThis->m_Logo.m_hWnd, 370u, 0u, hBitmap);
        ehf((CWnd*)pThis, 0);
        return 1;
    }

    /// <summary>
    /// Runs ehf with 1 before ehe.
    /// </summary>
    internal static unsafe void dnf(CPwdSQLDlg* pThis)
    {
        ehf((CWnd*)pThis, 1);
        ehe((CDialog*)pThis);
    }

    internal static unsafe CRuntimeClass* dng() => epf();

    internal static unsafe void dnk(CRightsItem* pThis) => eib((am*)&pThis->m_sFormInt);

    internal static unsafe CRuntimeClass* dnl() => ept();

    /// <summary>
    /// dns and dnt are the two entry points to doj, passing 1 and 0 respectively.
    /// </summary>
    internal static unsafe void dns(CRightsModel* pThis) => doj(pThis, 1);

    internal static unsafe void dnt(CRightsModel* pThis) => doj(pThis, 0);
}
