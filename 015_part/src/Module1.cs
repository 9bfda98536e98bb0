using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Security;

internal partial class Module1
{
    internal static unsafe void CAboutDlg_DoDataExchange(CAboutDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1165, (CWnd*)((long)(ulong)pThis + 148L));
        DDX_Control(pDX, 1806, (CWnd*)((long)(ulong)pThis + 264L));
        DDX_Text(pDX, 2413, (CStringW*)((long)(ulong)pThis + 568L));
        DDX_Text(pDX, 1807, (CStringW*)((long)(ulong)pThis + 572L));
        DDX_Text(pDX, 1805, (CStringW*)((long)(ulong)pThis + 576L));
        DDX_Text(pDX, 1806, (CStringW*)((long)(ulong)pThis + 580L));
        DDX_Text(pDX, 1808, (CStringW*)((long)(ulong)pThis + 584L));
        DDX_Text(pDX, 1212, (CStringW*)((long)(ulong)pThis + 600L));
        DDX_Text(pDX, 1209, (CStringW*)((long)(ulong)pThis + 592L));
        DDX_Text(pDX, 1211, (CStringW*)((long)(ulong)pThis + 596L));
        DDX_Text(pDX, 1210, (CStringW*)((long)(ulong)pThis + 588L));
        DDX_Text(pDX, 1213, (CStringW*)((long)(ulong)pThis + 604L));
    }

    internal static unsafe AFX_MSGMAP* CAboutDlg_GetMessageMap(CAboutDlg* pThis)
    {
        return cfy();
    }

    internal static unsafe void CAboutDlg_OnOK(CAboutDlg* pThis)
    {
        ehe((CDialog*)pThis);
    }

    internal static unsafe int CDialog_Create(CDialog* pThis, uint nIDTemplate, CWnd* pParentWnd)
    {
        return cgb(pThis, (ushort)nIDTemplate, pParentWnd);
    }

    internal static unsafe CWinApp* AfxGetApp()
    {
        return *(CWinApp**)((int*)AfxGetModuleState() + 1);
    }

    internal static unsafe HICON__* CWinApp_LoadIcon(CWinApp* pThis, uint nIDResource)
    {
        // The resource ID is cut to 16 bits and used twice: to find the module that holds the
        // resource (type argument 14) and as the resource name itself. IDs above 65535 therefore
        // wrap. Bitmap_LoadBitmap does the same with type 2.
        ushort resourceId = (ushort)nIDResource;
        return LoadIconW(AfxFindResourceHandle(resourceId, 14), resourceId);
    }

    internal static unsafe HICON__* CStatic_SetIcon(CStatic* pThis, HICON__* hIcon)
    {
        // Every window wrapper in this file reads the window handle from offset 32 of the wrapped
        // object. Here the icon travels as wParam, lParam is 0, and SendMessageA's result is cast
        // back to an icon handle.
        return (HICON__*)SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 368u, hIcon, 0);
    }

    internal static unsafe CRuntimeClass* AddLicenceDlg_GetBaseClass()
    {
        return elb();
    }

    /// <summary>
    /// Passes the object to ekw as a CObArray, so ObjectArray is handled with the CObArray layout.
    /// </summary>
    internal static unsafe void ObjectArray_Destroy(ObjectArray* pThis)
    {
        ekw((CObArray*)pThis);
    }

    /// <summary>
    /// Binds one control, at offset 276, to ID 1291; no data fields are exchanged.
    /// </summary>
    internal static unsafe void CAddLicenceDlg_DoDataExchange(CAddLicenceDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1291, (CWnd*)((long)(ulong)pThis + 276L));
    }

    internal static unsafe AFX_MSGMAP* CAddLicenceDlg_GetMessageMap(CAddLicenceDlg* pThis)
    {
        return cgv();
    }

    /// <summary>
    /// The item is passed by pointer as lParam with wParam 0, and SendMessageA's result is returned
    /// unchanged.
    /// </summary>
    internal static unsafe int ListCtrl_InsertItem(CListCtrl* pThis, tagLVITEMA* pItem)
    {
        return SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 4103u, 0u, pItem);
    }

    internal static unsafe ATL.COleDateTime.DateTimeStatus COleDateTime_GetStatus(ATL.COleDateTime* pThis)
    {
        // The status is an int at offset 8, cast straight to the enum with no range check.
        return (ATL.COleDateTime.DateTimeStatus)(*(int*)((long)(ulong)pThis + 8L));
    }

    internal static unsafe void* AllocateMemory(uint nSize)
    {
        return @new(nSize);
    }

    /// <summary>
    /// Returns the raw int at offset 200 without normalizing it, unlike Database_IsOpen. Callers
    /// should test for nonzero rather than for 1.
    /// </summary>
    internal static unsafe int Recordset_IsOpen(CRecordset* pThis)
    {
        return *(int*)((long)(ulong)pThis + 200L);
    }

    /// <summary>
    /// pLink is not used; cleanup goes through AfxTryCleanup alone.
    /// </summary>
    internal static unsafe void ExceptionLink_Cleanup(AFX_EXCEPTION_LINK* pLink)
    {
        AfxTryCleanup();
    }

    /// <summary>
    /// Elements are 4-byte slots; the data pointer is at offset 4 and the count at offset 8. For
    /// index 2 with data at 0x1000 the result is 0x1008. An index below 0, or at or above the
    /// count, raises the invalid-argument exception instead.
    /// </summary>
    internal static unsafe CStringW* StringArray_ElementAt(CStringArray* pThis, int nIndex)
    {
        if (nIndex >= 0 && nIndex < *(int*)((long)(ulong)pThis + 8L))
        {
            return (CStringW*)(nIndex * 4 + *(int*)((long)(ulong)pThis + 4L));
        }
        AfxThrowInvalidArgException();
        return null;
    }

    internal static unsafe int Database_IsOpen(CDatabase* pThis)
    {
        int bOpen;
        // Any nonzero value at offset 4 is normalized to exactly 1, so callers get 0 or 1.
        if (*(int*)((long)(ulong)pThis + 4L) == 0)
        {
            bOpen = 0;
        }
        else
        {
            bOpen = 1;
        }
        return bOpen;
    }

    internal static unsafe int StringArray_GetSize(CStringArray* pThis)
    {
        // This is the same count field that ElementAt and GetAt check indices against.
        return *(int*)((long)(ulong)pThis + 8L);
    }

    internal static unsafe int ListCtrl_DeleteAllItems(CListCtrl* pThis)
    {
        return SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 4105u, 0u, 0);
    }

    /// <summary>
    /// Only calls eku with the application object; nothing in pThis is written, and pThis is
    /// returned as given.
    /// </summary>
    internal static unsafe CWaitCursor* WaitCursor_Construct(CWaitCursor* pThis)
    {
        eku(AfxGetApp());
        return pThis;
    }

    internal static unsafe int ObArray_GetSize(CObArray* pThis)
    {
        return *(int*)((long)(ulong)pThis + 8L);
    }

    internal static unsafe void FreeMemory(void* p)
    {
        delete(p);
    }

    /// <summary>
    /// One HRESULT value is routed to the memory exception; every other value goes to the OLE
    /// exception with hr attached.
    /// </summary>
    internal static void ThrowOleError(int hr)
    {
        if (hr == -2147024882)
        {
            AfxThrowMemoryException();
        }
        AfxThrowOleException(hr);
    }

    /// <summary>
    /// Thirteen controls are bound, mostly at 116-byte steps from 236. The seven combo boxes 1235
    /// to 1241 also exchange their selection indices into ints at 2104 to 2128, which
    /// CAddToTreeDlg_ReadSelection reads later.
    /// </summary>
    internal static unsafe void CAddToTreeDlg_DoDataExchange(CAddToTreeDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1235, (CWnd*)((long)(ulong)pThis + 236L));
        DDX_Control(pDX, 1236, (CWnd*)((long)(ulong)pThis + 352L));
        DDX_Control(pDX, 1237, (CWnd*)((long)(ulong)pThis + 468L));
        DDX_Control(pDX, 1238, (CWnd*)((long)(ulong)pThis + 584L));
        DDX_Control(pDX, 1239, (CWnd*)((long)(ulong)pThis + 700L));
        DDX_Control(pDX, 1240, (CWnd*)((long)(ulong)pThis + 816L));
        DDX_Control(pDX, 1241, (CWnd*)((long)(ulong)pThis + 932L));
        DDX_Control(pDX, 1249, (CWnd*)((long)(ulong)pThis + 1048L));
        DDX_Control(pDX, 1243, (CWnd*)((long)(ulong)pThis + 1524L));
        DDX_Control(pDX, 1245, (CWnd*)((long)(ulong)pThis + 1640L));
        DDX_Control(pDX, 1246, (CWnd*)((long)(ulong)pThis + 1756L));
        DDX_Control(pDX, 1247, (CWnd*)((long)(ulong)pThis + 1872L));
        DDX_Control(pDX, 1248, (CWnd*)((long)(ulong)pThis + 1988L));
        DDX_CBIndex(pDX, 1235, (int*)((long)(ulong)pThis + 2104L));
        DDX_CBIndex(pDX, 1236, (int*)((long)(ulong)pThis + 2108L));
        DDX_CBIndex(pDX, 1237, (int*)((long)(ulong)pThis + 2112L));
        DDX_CBIndex(pDX, 1238, (int*)((long)(ulong)pThis + 2116L));
        DDX_CBIndex(pDX, 1239, (int*)((long)(ulong)pThis + 2120L));
        DDX_CBIndex(pDX, 1240, (int*)((long)(ulong)pThis + 2124L));
        DDX_CBIndex(pDX, 1241, (int*)((long)(ulong)pThis + 2128L));
    }

    internal static unsafe AFX_MSGMAP* CAddToTreeDlg_GetMessageMap(CAddToTreeDlg* pThis)
    {
        return chz();
    }

    /// <summary>
    /// Passes 2 to elk, the same call that CAddToTree2Dlg_OnCancel makes.
    /// </summary>
    internal static unsafe void CAddToTreeDlg_OnCancel(CAddToTreeDlg* pThis)
    {
        elk((CDialog*)pThis, 2);
    }

    /// <summary>
    /// Must run after DoDataExchange has stored the seven selection indices. It reads the item data
    /// behind each chosen entry into seven ints at offset 200. It then writes a new ID into the
    /// first slot holding -1 and records that slot's index at offset 228 as the level.
    /// </summary>
    internal static unsafe void CAddToTreeDlg_ReadSelection(CAddToTreeDlg* pThis)
    {
        // The seven ints run from offset 200 up to 224, just before the level field at 228.
        int* itemData = (int*)((long)(ulong)pThis + 200L);
        int* level = (int*)((long)(ulong)pThis + 228L);
        // Message 336 is the one ComboBox_GetItemData sends. Each handle offset is a control
        // offset from DoDataExchange plus 32, for example 236 + 32 = 268. Each is paired with the
        // matching selection index, for example the one at 2104.
        itemData[0] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 268L), 336u, (uint)*(int*)((long)(ulong)pThis + 2104L), 0);
        itemData[1] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 384L), 336u, (uint)*(int*)((long)(ulong)pThis + 2108L), 0);
        itemData[2] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 500L), 336u, (uint)*(int*)((long)(ulong)pThis + 2112L), 0);
        itemData[3] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 616L), 336u, (uint)*(int*)((long)(ulong)pThis + 2116L), 0);
        itemData[4] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 732L), 336u, (uint)*(int*)((long)(ulong)pThis + 2120L), 0);
        itemData[5] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 848L), 336u, (uint)*(int*)((long)(ulong)pThis + 2124L), 0);
        itemData[6] = SendMessageA(*(HWND__**)((long)(ulong)pThis + 964L), 336u, (uint)*(int*)((long)(ulong)pThis + 2128L), 0);
        // The new ID is the int at 192 plus one when the int at 196 is positive, and 0 otherwise.
        // For example, 41 at 192 with 3 at 196 gives 42.
        int nNewId = 0;
        if (*(int*)((long)(ulong)pThis + 196L) > 0)
        {
            nNewId = *(int*)((long)(ulong)pThis + 192L) + 1;
        }
        // The chain picks the first slot holding -1. With data {7, 12, -1, ...}, slot 2 receives
        // the new ID and level becomes 2. When no branch matches, nothing is written.
        if (itemData[0] == -1)
        {
            itemData[0] = nNewId;
            *level = 0;
        }
        else if (itemData[1] == -1)
        {
            itemData[1] = nNewId;
            *level = 1;
        }
        else if (itemData[1] != -1 && itemData[2] == -1)
        {
            itemData[2] = nNewId;
            *level = 2;
        }
        else if (itemData[2] != -1 && itemData[3] == -1)
        {
            itemData[3] = nNewId;
            *level = 3;
        }
        else if (itemData[3] != -1 && itemData[4] == -1)
        {
            itemData[4] = nNewId;
            *level = 4;
        }
        else if (itemData[4] != -1 && itemData[5] == -1)
        {
            itemData[5] = nNewId;
            *level = 5;
        }
        else if (itemData[5] != -1 || itemData[6] != -1)
        {
            // This branch is reached only when slots 0 through 5 all hold values other than -1, so
            // its test is then true. Slot 6 receives the new ID whatever it held.
            itemData[6] = nNewId;
            *level = 6;
        }
    }

    /// <summary>
    /// Stores dwItemData against the entry at nIndex with message 337. ComboBox_GetItemData and
    /// CAddToTreeDlg_ReadSelection read it back with message 336.
    /// </summary>
    internal static unsafe int ComboBox_SetItemData(CComboBox* pThis, int nIndex, uint dwItemData)
    {
        return SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 337u, (uint)nIndex, (int)dwItemData);
    }

    internal static unsafe int ComboBox_AddString(CComboBox* pThis, sbyte* lpszString)
    {
        return SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 323u, 0u, lpszString);
    }

    /// <summary>
    /// nItems is passed as wParam, and the result of SendMessageA is discarded.
    /// </summary>
    internal static unsafe void ListCtrl_SetItemCount(CListCtrl* pThis, int nItems)
    {
        SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 4143u, (uint)nItems, 0);
    }

    /// <summary>
    /// The new element goes at the current count read from offset 8, and that count is returned as
    /// its index. With 3 elements it is stored at index 3 and 3 comes back.
    /// </summary>
    internal static unsafe int UIntArray_Add(CUIntArray* pThis, uint newElement)
    {
        int nIndex = *(int*)((long)(ulong)pThis + 8L);
        elf(pThis, nIndex, newElement);
        return nIndex;
    }

    /// <summary>
    /// Same pattern as UIntArray_Add, with the string handed to elh at index equal to the old
    /// count.
    /// </summary>
    internal static unsafe int StringArray_Add(CStringArray* pThis, CStringW* newElement)
    {
        int nIndex = *(int*)((long)(ulong)pThis + 8L);
        elh(pThis, nIndex, newElement);
        return nIndex;
    }

    /// <summary>
    /// Passes 0 and -1 to eli; StringArray_RemoveAll makes the same call shape through els.
    /// </summary>
    internal static unsafe void UIntArray_RemoveAll(CUIntArray* pThis)
    {
        eli(pThis, 0, -1);
    }

    internal static unsafe void ComboBox_ResetContent(CComboBox* pThis)
    {
        SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 331u, 0u, 0);
    }

    internal static unsafe uint ComboBox_GetItemData(CComboBox* pThis, int nIndex)
    {
        return (uint)SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 336u, (uint)nIndex, 0);
    }

    /// <summary>
    /// Same bounds check and 4-byte element arithmetic as StringArray_ElementAt. Both hand back a
    /// pointer into the array's storage, not a copy.
    /// </summary>
    internal static unsafe CStringW* StringArray_GetAt(CStringArray* pThis, int nIndex)
    {
        if (nIndex >= 0 && nIndex < *(int*)((long)(ulong)pThis + 8L))
        {
            return (CStringW*)(nIndex * 4 + *(int*)((long)(ulong)pThis + 4L));
        }
        AfxThrowInvalidArgException();
        return null;
    }

    /// <summary>
    /// nSelect is reinterpreted as unsigned for wParam, so -1 travels as all ones.
    /// </summary>
    internal static unsafe int ComboBox_SetCurSel(CComboBox* pThis, int nSelect)
    {
        return SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 334u, (uint)nSelect, 0);
    }

    internal static unsafe void StringArray_RemoveAll(CStringArray* pThis)
    {
        els(pThis, 0, -1);
    }

    /// <summary>
    /// Five controls at 116-byte steps from 232 share their IDs with five string fields at 1496 to
    /// 1512. The two integer edits at 816 and 1040 exchange ints at 1516 and 1520 through the
    /// IntEdit DDX routines.
    /// </summary>
    internal static unsafe void CAddToTree2Dlg_DoDataExchange(CAddToTree2Dlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1209, (CWnd*)((long)(ulong)pThis + 232L));
        DDX_Control(pDX, 1210, (CWnd*)((long)(ulong)pThis + 348L));
        DDX_Control(pDX, 1211, (CWnd*)((long)(ulong)pThis + 464L));
        DDX_Control(pDX, 1212, (CWnd*)((long)(ulong)pThis + 580L));
        DDX_Control(pDX, 1213, (CWnd*)((long)(ulong)pThis + 696L));
        DDX_IntEditControl(pDX, 1250, (CIntEdit*)((long)(ulong)pThis + 816L));
        DDX_IntEditControl(pDX, 1251, (CIntEdit*)((long)(ulong)pThis + 1040L));
        DDX_Text(pDX, 1209, (CStringW*)((long)(ulong)pThis + 1496L));
        DDX_Text(pDX, 1210, (CStringW*)((long)(ulong)pThis + 1500L));
        DDX_Text(pDX, 1211, (CStringW*)((long)(ulong)pThis + 1504L));
        DDX_Text(pDX, 1212, (CStringW*)((long)(ulong)pThis + 1508L));
        DDX_Text(pDX, 1213, (CStringW*)((long)(ulong)pThis + 1512L));
        DDX_IntEditInt(pDX, 1250, (int*)((long)(ulong)pThis + 1516L));
        DDX_IntEditInt(pDX, 1251, (int*)((long)(ulong)pThis + 1520L));
    }

    internal static unsafe AFX_MSGMAP* CAddToTree2Dlg_GetMessageMap(CAddToTree2Dlg* pThis)
    {
        return cjq();
    }

    internal static unsafe void CAddToTree2Dlg_OnCancel(CAddToTree2Dlg* pThis)
    {
        elk((CDialog*)pThis, 2);
    }

    /// <summary>
    /// IDs 1 and 2 are bound to control objects at 616 and 500 like any other control; the offsets
    /// do not follow ID order.
    /// </summary>
    internal static unsafe void CBatchUpgradeStatusDlg_DoDataExchange(CBatchUpgradeStatusDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1176, (CWnd*)((long)(ulong)pThis + 268L));
        DDX_Control(pDX, 2, (CWnd*)((long)(ulong)pThis + 500L));
        DDX_Control(pDX, 1, (CWnd*)((long)(ulong)pThis + 616L));
        DDX_Control(pDX, 1173, (CWnd*)((long)(ulong)pThis + 384L));
        DDX_Control(pDX, 1178, (CWnd*)((long)(ulong)pThis + 152L));
    }

    internal static unsafe AFX_MSGMAP* CBatchUpgradeStatusDlg_GetMessageMap(CBatchUpgradeStatusDlg* pThis)
    {
        return ckd();
    }

    internal static unsafe void CBatchUpgradeStatusDlg_OnOK(CBatchUpgradeStatusDlg* pThis)
    {
        ehe((CDialog*)pThis);
    }

    /// <summary>
    /// Hands the int at offset 148 to emd. The field is not cleared afterwards, so a second call
    /// passes the same value again.
    /// </summary>
    internal static unsafe void CBatchUpgradeStatusDlg_ProcessHandle(CBatchUpgradeStatusDlg* pThis)
    {
        emd(*(int*)((long)(ulong)pThis + 148L));
    }

    /// <summary>
    /// Two string fields at 148 and 152 are exchanged with IDs 1267 and 1265, and control 1178 is
    /// bound at 156.
    /// </summary>
    internal static unsafe void CCheckServerDlg_DoDataExchange(CCheckServerDlg* pThis, CDataExchange* pDX)
    {
        DDX_Text(pDX, 1267, (CStringW*)((long)(ulong)pThis + 148L));
        DDX_Text(pDX, 1265, (CStringW*)((long)(ulong)pThis + 152L));
        DDX_Control(pDX, 1178, (CWnd*)((long)(ulong)pThis + 156L));
    }

    internal static unsafe AFX_MSGMAP* CCheckServerDlg_GetMessageMap(CCheckServerDlg* pThis)
    {
        return ckp();
    }

    internal static unsafe CRuntimeClass* CodeDlg_GetBaseClass()
    {
        return elb();
    }

    /// <summary>
    /// Six controls and six string fields are bound. The control for 1002 sits at 768, after the
    /// others, while its string is last at 904.
    /// </summary>
    internal static unsafe void CCodeDlg_DoDataExchange(CCodeDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1017, (CWnd*)((long)(ulong)pThis + 148L));
        DDX_Control(pDX, 1002, (CWnd*)((long)(ulong)pThis + 768L));
        DDX_Control(pDX, 1001, (CWnd*)((long)(ulong)pThis + 272L));
        DDX_Control(pDX, 1136, (CWnd*)((long)(ulong)pThis + 396L));
        DDX_Control(pDX, 1137, (CWnd*)((long)(ulong)pThis + 520L));
        DDX_Control(pDX, 1138, (CWnd*)((long)(ulong)pThis + 644L));
        DDX_Text(pDX, 1017, (CStringW*)((long)(ulong)pThis + 884L));
        DDX_Text(pDX, 1001, (CStringW*)((long)(ulong)pThis + 888L));
        DDX_Text(pDX, 1136, (CStringW*)((long)(ulong)pThis + 892L));
        DDX_Text(pDX, 1137, (CStringW*)((long)(ulong)pThis + 896L));
        DDX_Text(pDX, 1138, (CStringW*)((long)(ulong)pThis + 900L));
        DDX_Text(pDX, 1002, (CStringW*)((long)(ulong)pThis + 904L));
    }

    internal static unsafe AFX_MSGMAP* CCodeDlg_GetMessageMap(CCodeDlg* pThis)
    {
        return cky();
    }

    /// <summary>
    /// The key handle lives in the first int and is closed only when nonzero. It is then zeroed, so
    /// a second call skips RegCloseKey. The int at offset 4 is reset on every call, whether or not
    /// a key was closed.
    /// </summary>
    internal static unsafe void RegKey_Close(ATL.CRegKey* pThis)
    {
        uint hKey = (uint)(*(int*)pThis);
        if (hKey != 0u)
        {
            RegCloseKey(hKey);
            *(int*)pThis = 0;
        }
        *(int*)((long)(ulong)pThis + 4L) = 0;
    }

    /// <summary>
    /// emq returns 0 for equal strings, as StringEquals relies on, so nonzero means they differ.
    /// This overload takes a narrow string directly; the CStringW overload converts its argument
    /// through ehv first.
    /// </summary>
    internal static unsafe bool StringNotEqual(CStringW* str1, sbyte* psz2)
    {
        return emq(str1, psz2) != 0;
    }

    /// <summary>
    /// Passes through the Win32 result: the characters written, the size needed if the buffer is
    /// too small, or 0 on failure.
    /// </summary>
    internal static unsafe uint GetCurrentDirectory(uint nBufferLength, sbyte* lpBuffer)
    {
        return GetCurrentDirectoryA(nBufferLength, lpBuffer);
    }

    internal static unsafe void Edit_LimitText(CEdit* pThis, int nChars)
    {
        SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 197u, (uint)nChars, 0);
    }

    /// <summary>
    /// Creates a GCHandle with no target and stores its value in the first int of pThis.
    /// ReportRoot_Assign later sets the target and ReportRoot_Destroy frees the handle, so
    /// Construct must come first and Destroy last.
    /// </summary>
    [DebuggerStepThrough]
    [SecuritySafeCritical]
    internal static unsafe ReportRoot* ReportRoot_Construct(ReportRoot* pThis)
    {
        // The handle is kept as a 32-bit int, and every later call rebuilds the GCHandle from that
        // int.
        IntPtr handle = (IntPtr)GCHandle.Alloc(null);
        *(int*)pThis = (int)handle;
        return pThis;
    }

    /// <summary>
    /// Frees the handle and zeroes the stored int; the report object is no longer held through it.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe void ReportRoot_Destroy(ReportRoot* pThis)
    {
        IntPtr handleValue = new IntPtr(*(int*)pThis);
        GCHandle gcHandle = (GCHandle)handleValue;
        gcHandle.Free();
        *(int*)pThis = 0;
    }

    /// <summary>
    /// Replaces the target of the existing handle, so one handle can point to a new report without
    /// a new allocation. The previous target is simply dropped from the handle.
    /// </summary>
    [SecurityCritical]
    [DebuggerStepThrough]
    internal static unsafe ReportRoot* ReportRoot_Assign(ReportRoot* pThis, PrintEngine.CCReport report)
    {
        IntPtr handleValue = new IntPtr(*(int*)pThis);
        GCHandle gcHandle = (GCHandle)handleValue;
        gcHandle.Target = report;
        return pThis;
    }

    /// <summary>
    /// Converts a RECT to position and size. With left 10, top 20, right 110 and bottom 70, clr
    /// receives x 10, y 20, width 100 and height 50.
    /// </summary>
    internal static unsafe void Wnd_MoveWindow(CWnd* pThis, tagRECT* lpRect, int bRepaint)
    {
        int top = *(int*)((long)(ulong)lpRect + 4L);
        int left = *(int*)lpRect;
        clr(pThis, left, top, *(int*)((long)(ulong)lpRect + 8L) - left, *(int*)((long)(ulong)lpRect + 12L) - top, bRepaint);
    }

    internal static unsafe void Wnd_GetWindowRect(CWnd* pThis, tagRECT* lpRect)
    {
        // Fills lpRect from the handle at offset 32; the result of GetWindowRect is not checked.
        GetWindowRect(*(HWND__**)((long)(ulong)pThis + 32L), lpRect);
    }

    internal static unsafe CRuntimeClass* DatabaseDlg_GetBaseClass()
    {
        return elb();
    }

    /// <summary>
    /// Three combos at 168, 284 and 400 keep their selection indices at 968 to 976. The integer
    /// edits 1025 and 1002 exchange ints at 980 and 984.
    /// </summary>
    internal static unsafe void CDatabaseDlg_DoDataExchange(CDatabaseDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1022, (CWnd*)((long)(ulong)pThis + 168L));
        DDX_Control(pDX, 1023, (CWnd*)((long)(ulong)pThis + 284L));
        DDX_Control(pDX, 1024, (CWnd*)((long)(ulong)pThis + 400L));
        DDX_IntEditControl(pDX, 1025, (CIntEdit*)((long)(ulong)pThis + 520L));
        DDX_IntEditControl(pDX, 1002, (CIntEdit*)((long)(ulong)pThis + 744L));
        DDX_CBIndex(pDX, 1022, (int*)((long)(ulong)pThis + 968L));
        DDX_CBIndex(pDX, 1023, (int*)((long)(ulong)pThis + 972L));
        DDX_CBIndex(pDX, 1024, (int*)((long)(ulong)pThis + 976L));
        DDX_IntEditInt(pDX, 1025, (int*)((long)(ulong)pThis + 980L));
        DDX_IntEditInt(pDX, 1002, (int*)((long)(ulong)pThis + 984L));
    }

    internal static unsafe AFX_MSGMAP* CDatabaseDlg_GetMessageMap(CDatabaseDlg* pThis)
    {
        return cma();
    }

    internal static unsafe int ComboBox_FindString(CComboBox* pThis, int nStartAfter, sbyte* lpszString)
    {
        // nStartAfter is passed as wParam and the string pointer as lParam; the result is returned
        // unchanged.
        return SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 332u, (uint)nStartAfter, lpszString);
    }

    internal static unsafe CRuntimeClass* DataSourcesDlg_GetBaseClass()
    {
        return elb();
    }

    /// <summary>
    /// Check boxes 1022 and 1023 exchange into ints at 160 and 164, which GetFirstOption and
    /// GetSecondOption return. Check box 1021 goes to 888, after the controls.
    /// </summary>
    internal static unsafe void CDataSourcesDlg_DoDataExchange(CDataSourcesDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1020, (CWnd*)((long)(ulong)pThis + 412L));
        DDX_Check(pDX, 1021, (int*)((long)(ulong)pThis + 888L));
        DDX_Check(pDX, 1022, (int*)((long)(ulong)pThis + 160L));
        DDX_Check(pDX, 1023, (int*)((long)(ulong)pThis + 164L));
        DDX_Control(pDX, 1022, (CWnd*)((long)(ulong)pThis + 180L));
        DDX_Control(pDX, 1023, (CWnd*)((long)(ulong)pThis + 296L));
        DDX_Control(pDX, 1166, (CWnd*)((long)(ulong)pThis + 892L));
    }

    internal static unsafe AFX_MSGMAP* CDataSourcesDlg_GetMessageMap(CDataSourcesDlg* pThis)
    {
        return cmq();
    }

    /// <summary>
    /// Negative indices are ignored. Otherwise message 4115 goes to the list handle at 444, which
    /// is the list control at 412 plus the usual 32. enz is then called on that list with 3 and 3.
    /// </summary>
    internal static unsafe void CDataSourcesDlg_SelectItem(CDataSourcesDlg* pThis, int nIndex)
    {
        if (nIndex >= 0)
        {
            SendMessageA(*(HWND__**)((long)(ulong)pThis + 444L), 4115u, (uint)nIndex, 0);
            enz((CListCtrl*)((long)(ulong)pThis + 412L), nIndex, 3u, 3u);
        }
    }

    /// <summary>
    /// Returns whatever DoDataExchange last stored for check box 1022.
    /// </summary>
    internal static unsafe int CDataSourcesDlg_GetFirstOption(CDataSourcesDlg* pThis)
    {
        return *(int*)((long)(ulong)pThis + 160L);
    }

    internal static unsafe int CDataSourcesDlg_GetSecondOption(CDataSourcesDlg* pThis)
    {
        return *(int*)((long)(ulong)pThis + 164L);
    }

    /// <summary>
    /// The position value is the node itself. The node's first int is its link to the next node,
    /// and its string sits at offset 8. The position is moved on before the current string is
    /// returned, so a null link ends the walk. A null position raises the invalid-argument
    /// exception.
    /// </summary>
    internal static unsafe CStringW* StringList_GetNext(CStringList* pThis, __POSITION** rPosition)
    {
        CStringList.CNode* node = *(CStringList.CNode**)rPosition;
        if (node == null)
        {
            AfxThrowInvalidArgException();
        }
        *(int*)rPosition = *(int*)node;
        return (CStringW*)((long)(ulong)node + 8L);
    }

    /// <summary>
    /// The second string is converted through ehv before emq compares the two; a result of 0 means
    /// equal.
    /// </summary>
    internal static unsafe bool StringEquals(CStringW* str1, CStringW* str2)
    {
        return emq(str1, ehv((SimpleString*)str2)) == 0;
    }

    /// <summary>
    /// Writes through ehs into the string at offset 8 of the node named by pos, the same layout
    /// that GetNext and GetAt use.
    /// </summary>
    internal static unsafe void StringList_SetAt(CStringList* pThis, __POSITION* pos, CStringW* newElement)
    {
        if (pos == null)
        {
            AfxThrowInvalidArgException();
        }
        ehs((CStringW*)((long)(ulong)pos + 8L), newElement);
    }

    internal static unsafe CStringW* StringList_GetAt(CStringList* pThis, __POSITION* position)
    {
        if (position == null)
        {
            AfxThrowInvalidArgException();
        }
        return (CStringW*)((long)(ulong)position + 8L);
    }

    /// <summary>
    /// A null image list sends a null handle; otherwise the handle at offset 4 of the image list is
    /// sent, with nImageList as wParam. The raw result passes through eob before it is returned.
    /// </summary>
    internal static unsafe CImageList* ListCtrl_SetImageList(CListCtrl* pThis, CImageList* pImageList, int nImageList)
    {
        _IMAGELIST* imageListHandle;
        if (pImageList == null)
        {
            imageListHandle = null;
        }
        else
        {
            imageListHandle = *(_IMAGELIST**)((long)(ulong)pImageList + 4L);
        }
        return eob(SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 4099u, (uint)nImageList, imageListHandle));
    }

    /// <summary>
    /// The module handle is cached at offset 4 and is looked up only while that field is zero. An
    /// already loaded module is found with GetModuleHandleA, and LoadLibraryA is used only if that
    /// fails. In that case the byte at offset 8 is set to 1 on success and 0 on failure. If both
    /// fail the cache stays null, and the next call tries again.
    /// </summary>
    internal static unsafe HINSTANCE__* DllIsolationWrapper_GetModule(CDllIsolationWrapperBase* pThis)
    {
        if (*(int*)((long)(ulong)pThis + 4L) == 0)
        {
            // The DLL name is a string object at offset 12, read through eoh for both lookups.
            CDllIsolationWrapperBase* dllName = (CDllIsolationWrapperBase*)((long)(ulong)pThis + 12L);
            HINSTANCE__* module = GetModuleHandleA(eoh((SimpleString*)dllName));
            *(HINSTANCE__**)((long)(ulong)pThis + 4L) = module;
            if (module == null)
            {
                module = LoadLibraryA(eoh((SimpleString*)dllName));
                *(HINSTANCE__**)((long)(ulong)pThis + 4L) = module;
                *(sbyte*)((long)(ulong)pThis + 8L) = (sbyte)(module == null ? 0 : 1);
            }
        }
        return *(HINSTANCE__**)((long)(ulong)pThis + 4L);
    }

    internal static unsafe int Bitmap_LoadBitmap(CBitmap* pThis, uint nIDResource)
    {
        ushort resourceId = (ushort)nIDResource;
        // The loaded bitmap handle is attached through eod, and eod's result is returned.
        return eod((CGdiObject*)pThis, (void*)LoadBitmapW(AfxFindResourceHandle(resourceId, 2), resourceId));
    }

    internal static unsafe int StringList_GetCount(CStringList* pThis)
    {
        // The count is at offset 12 here, unlike the arrays, which keep theirs at 8.
        return *(int*)((long)(ulong)pThis + 12L);
    }

    /// <summary>
    /// The check list box bound at 148 is the one CDeleteViewsTablesDlg_SetAllChecks walks through
    /// its handle at 180. Combo 1289 also exchanges its selection index into 404.
    /// </summary>
    internal static unsafe void CDeleteViewsTablesDlg_DoDataExchange(CDeleteViewsTablesDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1178, (CWnd*)((long)(ulong)pThis + 148L));
        DDX_Control(pDX, 1289, (CWnd*)((long)(ulong)pThis + 272L));
        DDX_CBIndex(pDX, 1289, (int*)((long)(ulong)pThis + 404L));
    }

    internal static unsafe AFX_MSGMAP* CDeleteViewsTablesDlg_GetMessageMap(CDeleteViewsTablesDlg* pThis)
    {
        return cnz();
    }

    internal static unsafe void CDeleteViewsTablesDlg_CheckAll(CDeleteViewsTablesDlg* pThis)
    {
        CDeleteViewsTablesDlg_SetAllChecks(pThis, 1);
    }

    internal static unsafe void CDeleteViewsTablesDlg_UncheckAll(CDeleteViewsTablesDlg* pThis)
    {
        CDeleteViewsTablesDlg_SetAllChecks(pThis, 0);
    }

    /// <summary>
    /// Before every pass the loop re-reads the handle and asks the list for its count with message
    /// 395, so the bound follows the list as it is now. When the first count is zero or less,
    /// nothing is changed. eok receives each index together with bCheck.
    /// </summary>
    internal static unsafe void CDeleteViewsTablesDlg_SetAllChecks(CDeleteViewsTablesDlg* pThis, int bCheck)
    {
        int index = 0;
        HWND__* listHandle = *(HWND__**)((long)(ulong)pThis + 180L);
        if (0 < SendMessageA(listHandle, 395u, 0u, 0))
        {
            CCheckListBox* listBox = (CCheckListBox*)((long)(ulong)pThis + 148L);
            do
            {
                eok(listBox, index, bCheck);
                index = index + 1;
                listHandle = *(HWND__**)((long)(ulong)pThis + 180L);
            }
            while (index < SendMessageA(listHandle, 395u, 0u, 0));
        }
    }

    internal static unsafe void CheckListBox_ResetContent(CCheckListBox* pThis)
    {
        emh((CListBox*)pThis);
    }

    internal static unsafe CRuntimeClass* ErrorDlg_GetBaseClass()
    {
        return epf();
    }

    internal static unsafe void CErrorHandler_Destroy(CErrorHandler* pThis)
    {
    }

    internal static unsafe int CErrorHandler_GetCode(CErrorHandler* pThis)
    {
        // The code is the int at offset 8.
        return *(int*)((long)(ulong)pThis + 8L);
    }

    /// <summary>
    /// Sixteen string fields are exchanged at 4-byte steps from 2148 to 2208, and seventeen
    /// controls are bound from 168 to 2032. ID 1295 is bound only as a control, with no text field.
    /// </summary>
    internal static unsafe void CGroupDlg_DoDataExchange(CGroupDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1038, (CWnd*)((long)(ulong)pThis + 168L));
        DDX_Control(pDX, 1037, (CWnd*)((long)(ulong)pThis + 284L));
        DDX_Text(pDX, 1037, (CStringW*)((long)(ulong)pThis + 2148L));
        DDX_Text(pDX, 1038, (CStringW*)((long)(ulong)pThis + 2152L));
        DDX_Text(pDX, 1254, (CStringW*)((long)(ulong)pThis + 2156L));
        DDX_Text(pDX, 1255, (CStringW*)((long)(ulong)pThis + 2160L));
        DDX_Text(pDX, 1256, (CStringW*)((long)(ulong)pThis + 2164L));
        DDX_Control(pDX, 1254, (CWnd*)((long)(ulong)pThis + 408L));
        DDX_Control(pDX, 1255, (CWnd*)((long)(ulong)pThis + 524L));
        DDX_Control(pDX, 1256, (CWnd*)((long)(ulong)pThis + 640L));
        DDX_Text(pDX, 1257, (CStringW*)((long)(ulong)pThis + 2168L));
        DDX_Text(pDX, 1258, (CStringW*)((long)(ulong)pThis + 2172L));
        DDX_Text(pDX, 1259, (CStringW*)((long)(ulong)pThis + 2176L));
        DDX_Control(pDX, 1257, (CWnd*)((long)(ulong)pThis + 756L));
        DDX_Control(pDX, 1258, (CWnd*)((long)(ulong)pThis + 872L));
        DDX_Control(pDX, 1259, (CWnd*)((long)(ulong)pThis + 988L));
        DDX_Text(pDX, 1264, (CStringW*)((long)(ulong)pThis + 2180L));
        DDX_Text(pDX, 1266, (CStringW*)((long)(ulong)pThis + 2184L));
        DDX_Text(pDX, 1268, (CStringW*)((long)(ulong)pThis + 2188L));
        DDX_Control(pDX, 1264, (CWnd*)((long)(ulong)pThis + 1104L));
        DDX_Control(pDX, 1266, (CWnd*)((long)(ulong)pThis + 1220L));
        DDX_Control(pDX, 1268, (CWnd*)((long)(ulong)pThis + 1336L));
        DDX_Text(pDX, 1260, (CStringW*)((long)(ulong)pThis + 2192L));
        DDX_Text(pDX, 1261, (CStringW*)((long)(ulong)pThis + 2196L));
        DDX_Text(pDX, 1262, (CStringW*)((long)(ulong)pThis + 2200L));
        DDX_Text(pDX, 1263, (CStringW*)((long)(ulong)pThis + 2204L));
        DDX_Text(pDX, 1294, (CStringW*)((long)(ulong)pThis + 2208L));
        DDX_Control(pDX, 1260, (CWnd*)((long)(ulong)pThis + 1452L));
        DDX_Control(pDX, 1261, (CWnd*)((long)(ulong)pThis + 1568L));
        DDX_Control(pDX, 1262, (CWnd*)((long)(ulong)pThis + 1684L));
        DDX_Control(pDX, 1263, (CWnd*)((long)(ulong)pThis + 1800L));
        DDX_Control(pDX, 1294, (CWnd*)((long)(ulong)pThis + 1916L));
        DDX_Control(pDX, 1295, (CWnd*)((long)(ulong)pThis + 2032L));
    }

    internal static unsafe AFX_MSGMAP* CGroupDlg_GetMessageMap(CGroupDlg* pThis)
    {
        return cov();
    }

    /// <summary>
    /// Sets the flag at offset 164 to 1; nothing in this file clears it.
    /// </summary>
    internal static unsafe void CGroupDlg_SetModified(CGroupDlg* pThis)
    {
        *(int*)((long)(ulong)pThis + 164L) = 1;
    }

    /// <summary>
    /// No real position is produced here. A map whose count at offset 12 is nonzero yields ~0,
    /// which is -1, as the start value; an empty map yields null.
    /// </summary>
    internal static unsafe __POSITION* MapStringToOb_GetStartPosition(CMapStringToOb* pThis)
    {
        int nPosition = 0;
        if (*(int*)((long)(ulong)pThis + 12L) != 0)
        {
            nPosition = ~nPosition;
        }
        return (__POSITION*)nPosition;
    }

    /// <summary>
    /// Sends 177 with start and end. The second message, 183, follows only when bNoScroll is zero,
    /// so a nonzero flag sends just the first.
    /// </summary>
    internal static unsafe void Edit_SetSel(CEdit* pThis, int nStartChar, int nEndChar, int bNoScroll)
    {
        SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 177u, (uint)nStartChar, nEndChar);
        if (bNoScroll == 0)
        {
            SendMessageA(*(HWND__**)((long)(ulong)pThis + 32L), 183u, 0u, 0);
        }
    }

    internal static unsafe bool StringNotEqual(CStringW* str1, CStringW* str2)
    {
        return emq(str1, ehv((SimpleString*)str2)) != 0;
    }

    internal static unsafe CRuntimeClass* GroupView_GetBaseClass()
    {
        return epf();
    }

    internal static unsafe CRuntimeClass* CommandTarget_GetBaseClass()
    {
        return ept();
    }

    /// <summary>
    /// epm returns the slot for the key, and the value is written into it, overwriting whatever the
    /// slot held.
    /// </summary>
    internal static unsafe void MapStringToOb_SetAt(CMapStringToOb* pThis, sbyte* key, CObject* newValue)
    {
        *(CObject**)epm(pThis, key) = newValue;
    }

    internal static unsafe CRuntimeClass* ImportExportPbfDlg_GetBaseClass()
    {
        return elb();
    }

    /// <summary>
    /// Control 3570 is bound both as a control at 268 and as the string at 384.
    /// </summary>
    internal static unsafe void CImportExportPbfDlg_DoDataExchange(CImportExportPbfDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 3668, (CWnd*)((long)(ulong)pThis + 152L));
        DDX_Control(pDX, 3570, (CWnd*)((long)(ulong)pThis + 268L));
        DDX_Text(pDX, 3570, (CStringW*)((long)(ulong)pThis + 384L));
    }

    internal static unsafe AFX_MSGMAP* CImportExportPbfDlg_GetMessageMap(CImportExportPbfDlg* pThis)
    {
        return cpy();
    }

    /// <summary>
    /// Uses the same GCHandle-in-the-first-int scheme as ReportRoot: the handle is freed and the
    /// stored int is zeroed.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe void JallavioLightRoot_Destroy(JallavioLightRoot* pThis)
    {
        IntPtr handleValue = new IntPtr(*(int*)pThis);
        GCHandle gcHandle = (GCHandle)handleValue;
        gcHandle.Free();
        *(int*)pThis = 0;
    }

    /// <summary>
    /// Sets the target of the handle already stored in the first int to the server object, which
    /// requires a constructed handle.
    /// </summary>
    [DebuggerStepThrough]
    [SecurityCritical]
    internal static unsafe JallavioLightRoot* JallavioLightRoot_Assign(JallavioLightRoot* pThis, ZenneBex.CJallavioLight server)
    {
        IntPtr handleValue = new IntPtr(*(int*)pThis);
        GCHandle gcHandle = (GCHandle)handleValue;
        gcHandle.Target = server;
        return pThis;
    }

    /// <summary>
    /// Reads the target back. A null target gives null, and a target of another type makes the cast
    /// throw InvalidCastException. The Get wrapper below does the same.
    /// </summary>
    [SecuritySafeCritical]
    internal static unsafe ZenneBex.CJallavioLight JallavioLightRoot_Deref(JallavioLightRoot* pThis)
    {
        IntPtr handleValue = new IntPtr(*(int*)pThis);
        GCHandle gcHandle = (GCHandle)handleValue;
        return (ZenneBex.CJallavioLight)gcHandle.Target;
    }

    [SecuritySafeCritical]
    internal static unsafe ZenneBex.CJallavioLight JallavioLightRoot_Get(JallavioLightRoot* pThis)
    {
        IntPtr handleValue = new IntPtr(*(int*)pThis);
        GCHandle gcHandle = (GCHandle)handleValue;
        return (ZenneBex.CJallavioLight)gcHandle.Target;
    }

    internal static unsafe CRuntimeClass* InitSqlServersDlg_GetBaseClass()
    {
        return elb();
    }

    internal static unsafe void CInitSqlServersDlg_DoDataExchange(CInitSqlServersDlg* pThis, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1292, (CWnd*)((long)(ulong)pThis + 264L));
    }

    internal static unsafe AFX_MSGMAP* CInitSqlServersDlg_GetMessageMap(CInitSqlServersDlg* pThis)
    {
        return cqs();
    }

    /// <summary>
    /// Queries the list at 296 (264 + 32) with a start of uint.MaxValue, which is -1 when read as
    /// signed, and flags 3. Only a non-negative item reaches cqy and sets *pResult to 0; otherwise
    /// *pResult is left untouched.
    /// </summary>
    internal static unsafe void CInitSqlServersDlg_OnDblClkServerList(CInitSqlServersDlg* pThis, tagNMHDR* pNMHDR, int* pResult)
    {
        int nItem = SendMessageA(*(HWND__**)((long)(ulong)pThis + 296L), 4108u, uint.MaxValue, 3);
        if (nItem >= 0)
        {
            cqy(pThis, nItem);
            *pResult = 0;
        }
    }
}
