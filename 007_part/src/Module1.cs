internal partial class Module1 {

    /// <summary>
    /// Placement form: the storage at _Where is returned as is and nothing is allocated, so the
    /// caller owns that memory and must keep it alive.
    /// </summary>
    internal static unsafe void* @new(uint __unnamed000, void* _Where) {
        return _Where;
    }

    /// <summary>
    /// Matches the placement form above and does nothing, because nothing was allocated.
    /// </summary>
    internal static unsafe void delete(void* f, void* h) {
    }

    internal static unsafe int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam) {
        return SendMessageA(hWnd, Msg, wParam, lParam);
    }

    /// <summary>
    /// E_OUTOFMEMORY (-2147024882) becomes an MFC memory exception, so handlers for out-of-memory
    /// catch it. Every other HRESULT, success codes included, becomes an OLE exception, so call
    /// this only after a failure has been detected.
    /// </summary>
    internal static void ThrowHResult(int hr) {
        if (hr == -2147024882) {
            AfxThrowMemoryException();
        } else {
            AfxThrowOleException(hr);
        }
    }

    /// <summary>
    /// Always reports 0; DeleteCriticalSection returns nothing that could be checked.
    /// </summary>
    internal static unsafe int TermCriticalSection(ATL.CComCriticalSection* f) {
        DeleteCriticalSection((_RTL_CRITICAL_SECTION*)f);
        return 0;
    }

    internal static unsafe ATL.bo* AssignDateTime(ATL.bo* f, ATL.bo* lp) {
        daq((ATL.fc*)f, *(int*)lp);
        return f;
    }

    internal static unsafe ATL.bp* AssignDateTimeSpan(ATL.bp* f, ATL.bp* lp) {
        das((ATL.bq*)f, *(int*)lp);
        return f;
    }

    internal static unsafe void InitDateTimeSpan(ATL.bq* f) {
        dat((ATL.fe*)f);
    }

    /// <summary>
    /// The copy is stored before the check. A null result counts as an allocation failure only when
    /// the source was not null, because copying a null BSTR is meant to give null.
    /// </summary>
    internal static unsafe ATL.CComBSTR* CopyBstr(ATL.CComBSTR* f, ATL.CComBSTR* src) {
        *(int*)f = (int)BstrCopy(src);
        if (!IsBstrNull(src) && IsBstrNull(f)) {
            ThrowHResult(-2147024882);
        }
        return f;
    }

    /// <summary>
    /// Three cases: a null source gives null, an empty but non-null source gives a new empty BSTR
    /// (not null), and anything else is copied with its byte length. A byte copy keeps odd byte
    /// counts and embedded zeros.
    /// </summary>
    internal static unsafe char* BstrCopy(ATL.CComBSTR* f) {
        char* h;
        if (IsBstrNull(f)) {
            h = null;
        } else if (*(int*)f != 0) {
            h = SysAllocStringByteLen(*(int*)f, SysStringByteLen(*(int*)f));
        } else {
            h = SysAllocStringByteLen(0, 0u);
        }
        return h;
    }

    internal static unsafe bool IsBstrNull(ATL.CComBSTR* f) {
        int o;
        if (*(int*)f == 0) {
            o = 1;
        } else {
            o = 0;
        }
        return o != 0;
    }

    /// <summary>
    /// The handle is not cleared afterwards, so the caller must not free or use it again.
    /// </summary>
    internal static unsafe void FreeBstr(ATL.CComBSTR* f) {
        SysFreeString(*(int*)f);
    }

    /// <summary>
    /// The type is set to VT_EMPTY (0) first because VariantCopy clears the destination before
    /// writing. Clearing leftover bytes as if they were a live variant would go wrong.
    /// </summary>
    internal static unsafe ATL.CComVariant* CopyVariant(ATL.CComVariant* f, ATL.CComVariant* varSrc) {
        *(short*)f = 0;
        InternalCopyVariant(f, (tagVARIANT*)varSrc);
        return f;
    }

    internal static unsafe int VariantCopyInternal(ATL.CComVariant* f, tagVARIANT* pSrc) {
        return VariantCopy((tagVARIANT*)f, pSrc);
    }

    /// <summary>
    /// On failure the variant is left as VT_ERROR (10) holding the failing HRESULT at offset 8, so
    /// it is valid and can be cleared, and then the error is thrown.
    /// </summary>
    internal static unsafe void InternalCopyVariant(ATL.CComVariant* f, tagVARIANT* pSrc) {
        int h = VariantCopyInternal(f, pSrc);
        if (h < 0) {
            *(short*)f = 10;
            *(int*)((nint)f + 8) = h;
            ThrowHResult(h);
        }
    }

    internal static unsafe ATL.CTime* SetTime(ATL.CTime* f, long time) {
        *(long*)f = time;
        return f;
    }

    internal static unsafe ATL.CFileTimeSpan* CopyFileTimeSpan(ATL.CFileTimeSpan* f, ATL.CFileTimeSpan* span) {
        *(long*)f = *(long*)span;
        return f;
    }

    internal static int _AfxInitManaged() {
        return 0;
    }

    internal static unsafe CObject* ConstructObject(CObject* f) {
        return f;
    }

    internal static unsafe void DestructObject(CObject* f) {
    }

    internal static unsafe void SerializeObject(CObject* f, CArchive* ar) {
    }

    internal static unsafe void FreeObject(void* p) {
        delete(p);
    }

    internal static unsafe void AssertValidObject(CObject* f) {
    }

    internal static unsafe void DumpObject(CObject* f, CDumpContext* dc) {
    }

    /// <summary>
    /// Returns 1 when bit 0 of the mode word at offset 24 is clear, and 0 when it is set.
    /// </summary>
    internal static unsafe int IsArchiveStoring(CArchive* f) {
        int o;
        if ((*(int*)((nint)f + 24) & 1) == 0) {
            o = 1;
        } else {
            o = 0;
        }
        return o;
    }

    internal static unsafe CArchive* CopyArchive(CArchive* f, CArchive* arSrc) {
        ebz((ATL.bl*)((nint)f + 20));
        return f;
    }

    /// <summary>
    /// A short read throws an archive exception with cause 3, so callers never see a partly filled
    /// buffer.
    /// </summary>
    internal static unsafe void ReadExact(CArchive* f, void* lpBuf, uint nCount) {
        uint h = ecf(f, lpBuf, nCount);
        if (h != nCount) {
            AfxThrowArchiveException(3, 0);
        }
    }

    internal static unsafe CDumpContext* CopyDumpContext(CDumpContext* f, CDumpContext* dcSrc) {
        return f;
    }

    /// <summary>
    /// Transfers ownership: the source handle is detached, leaving it 0, so only the destination
    /// closes it. The destination is zeroed first so that attaching does not see a stale value.
    /// </summary>
    internal static unsafe ATL.CHandle* CopyHandle(ATL.CHandle* f, ATL.CHandle* h) {
        *(int*)f = 0;
        AttachHandle(f, DetachHandle(h));
        return f;
    }

    internal static unsafe void AttachHandle(ATL.CHandle* f, void* h) {
        *(int*)f = (int)h;
    }

    /// <summary>
    /// Clears the stored handle, so the object no longer closes it and the caller now owns it.
    /// </summary>
    internal static unsafe void* DetachHandle(ATL.CHandle* f) {
        void* h;
        void* o = (void*)*(int*)f;
        *(int*)f = 0;
        h = o;
        return h;
    }

    internal static unsafe ATL.CAtlReleaseManagedClassFactories* ConstructReleaseFactories(ATL.CAtlReleaseManagedClassFactories* f) {
        return f;
    }

    /// <summary>
    /// Ownership of the key moves from the source, which is left at 0, to the destination.
    /// </summary>
    internal static unsafe ATL.CRegKey* CopyRegKey(ATL.CRegKey* f, ATL.CRegKey* key) {
        *(int*)f = 0;
        *(int*)((nint)f + 4) = *(int*)((nint)key + 4);
        *(int*)((nint)f + 8) = *(int*)((nint)key + 8);
        AttachRegKey(f, DetachRegKey(key));
        return f;
    }

    /// <summary>
    /// Clears the handle and both following fields, so the object no longer releases the key.
    /// </summary>
    internal static unsafe HKEY__* DetachRegKey(ATL.CRegKey* f) {
        HKEY__* h;
        HKEY__* o = (HKEY__*)*(int*)f;
        *(int*)f = 0;
        *(int*)((nint)f + 4) = 0;
        *(int*)((nint)f + 8) = 0;
        h = o;
        return h;
    }

    internal static unsafe void AttachRegKey(ATL.CRegKey* f, HKEY__* hKey) {
        *(int*)f = (int)hKey;
        *(int*)((nint)f + 4) = 0;
        *(int*)((nint)f + 8) = 0;
    }

    /// <summary>
    /// The data begins 4 bytes after the block header.
    /// </summary>
    internal static unsafe void* PlexData(CPlex* f) {
        return (void*)((nint)f + 4);
    }

    internal static unsafe void InvalidateWindow(CWnd* f, int bErase) {
        InvalidateRect(*(int*)((nint)f + 32), 0, bErase);
    }

    internal static unsafe CWnd* GetParentWindow(CWnd* f) {
        return ecm(GetParent(*(int*)((nint)f + 32)));
    }

    internal static unsafe void DoDataExchange(CWnd* f, CDataExchange* pDX) {
    }

    internal static unsafe void DisableControl(CWnd* f) {
        EnableWindow(*(int*)((nint)f + 32), 0);
    }

    internal static unsafe void EnableControl(CWnd* f) {
        EnableWindow(*(int*)((nint)f + 32), 1);
    }

    internal static unsafe int CreateDialog(CDialog* f, uint nIDTemplate, CWnd* pParentWnd) {
        return cpb(f, (ushort)nIDTemplate, pParentWnd);
    }

    internal static unsafe ATL.COleDateTimeSpan* ConstructDateTimeSpan(ATL.COleDateTimeSpan* f, int lDays, int nHours, int nMins, int nSecs) {
        SetDateTimeSpan(f, lDays, nHours, nMins, nSecs);
        return f;
    }

    internal static unsafe double GetTotalDays(ATL.COleDateTimeSpan* f) {
        return *(double*)f;
    }

    /// <summary>
    /// The span is stored in days. Example: 1 day, 12 hours, 30 minutes gives 1 + 0.5 + 30/1440 ≈
    /// 1.5208. The status is set to 0 (valid) and then range-checked, so a span that was invalid
    /// before becomes valid again if it is in range.
    /// </summary>
    internal static unsafe void SetDateTimeSpan(ATL.COleDateTimeSpan* f, int lDays, int nHours, int nMins, int nSecs) {
        *(double*)f = lDays + nHours / 24d + nMins / 1440d + nSecs / 86400d;
        *(int*)((nint)f + 8) = 0;
        CheckSpanRange(f);
    }

    /// <summary>
    /// Marks the span with status 1 when it lies outside the symmetric bound. The value itself is
    /// kept and not clamped.
    /// </summary>
    internal static unsafe void CheckSpanRange(ATL.COleDateTimeSpan* f) {
        if (*(double*)f < -3.615897e+06 || *(double*)f > 3.615897e+06) {
            *(int*)((nint)f + 8) = 1;
        }
    }

    internal static unsafe ATL.COleDateTime* ConstructFromCurrentTime(ATL.COleDateTime* f) {
        cpj(f, _time64(0));
        return f;
    }

    /// <summary>
    /// Value 0.0 with status 0 (valid).
    /// </summary>
    internal static unsafe ATL.COleDateTime* ConstructDateTime(ATL.COleDateTime* f) {
        *(double*)f = 0d;
        *(int*)((nint)f + 8) = 0;
        return f;
    }

    internal static unsafe ATL.COleDateTime* ConstructDateTime(ATL.COleDateTime* f, int nYear, int nMonth, int nDay, int nHour, int nMin, int nSec) {
        cpo(f, nYear, nMonth, nDay, nHour, nMin, nSec);
        return f;
    }

    internal static unsafe ATL.COleDateTime.DateTimeStatus GetDateTimeStatus(ATL.COleDateTime* f) {
        return (ATL.COleDateTime.DateTimeStatus)(*(int*)((nint)f + 8));
    }

    internal static unsafe int SetFromSystemTime(ATL.COleDateTime* f, _SYSTEMTIME* systimeSrc) {
        return clx(systimeSrc, (double*)f);
    }

    /// <summary>
    /// Values at or above the threshold pass through unchanged. Below it the whole days stay and
    /// the fractional part is reflected, because in the stored form the time of day counts positive
    /// even for negative days. Example: -1.25 gives ceil -1, then -1 - (-0.25) = -0.75.
    /// </summary>
    internal static double DoubleFromDate(double date) {
        double f, h;
        if (date > -bog) {
            h = date;
        } else {
            f = ceil(date);
            h = f - (date - f);
        }
        return h;
    }

    /// <summary>
    /// Inverse of DoubleFromDate, with the same threshold. Example: -0.75 gives floor -1, then -1 +
    /// (-1 + 0.75) = -1.25.
    /// </summary>
    internal static double DateFromDouble(double f) {
        double h;
        if (f > -bog) {
            h = f;
        } else {
            double o = floor(f);
            h = o + (o - f);
        }
        return h;
    }

    internal static unsafe dq* CopyAssign(dq* f, dq* cp) {
        dav((gn*)f, (gn*)cp);
        return f;
    }

    /// <summary>
    /// Drops the low 4 bits, so keys that differ only there hash the same. Example: 0x130 and 0x13F
    /// both give 0x13.
    /// </summary>
    internal static uint HashKey(uint key) {
        return key >> 4;
    }

    /// <summary>
    /// Only negative HRESULTs count as errors; success codes such as S_FALSE pass.
    /// </summary>
    internal static void CheckHResult(int hr) {
        if (hr < 0) {
            _com_issue_error(hr);
        }
    }

    /// <summary>
    /// Shares the source's data block and adds a reference to it, so both objects must release it.
    /// A null block is shared without counting.
    /// </summary>
    internal static unsafe _bstr_t* CopyBstrT(_bstr_t* f, _bstr_t* s) {
        *(int*)f = *(int*)s;
        AddRefBstrT(f);
        return f;
    }

    internal static unsafe void AddRefBstrT(_bstr_t* f) {
        if (*(int*)f != 0) {
            AddRefData((_bstr_t.Data_t*)*(int*)f);
        }
    }

    /// <summary>
    /// The count at offset 8 is incremented atomically.
    /// </summary>
    internal static unsafe uint AddRefData(_bstr_t.Data_t* f) {
        InterlockedIncrement((int*)((nint)f + 8));
        return (uint)(*(int*)((nint)f + 8));
    }

    /// <summary>
    /// VariantInit comes first so that VariantCopy never clears uninitialised memory. A failed copy
    /// throws through _com_issue_error.
    /// </summary>
    internal static unsafe _variant_t* CopyVariantT(_variant_t* f, _variant_t* varSrc) {
        VariantInit((tagVARIANT*)f);
        CheckHResult(VariantCopy((tagVARIANT*)f, (tagVARIANT*)varSrc));
        return f;
    }

    /// <summary>
    /// The registered ID is shared by every process that registers the same string. It is 0 if
    /// registration fails.
    /// </summary>
    internal static unsafe void InitMessageId1() {
        bej = RegisterWindowMessageA(brx);
    }

    internal static unsafe void InitMessageId2() {
        bcu = RegisterWindowMessageA(bjd);
    }

    internal static unsafe void InitMessageId3() {
        bfi = RegisterWindowMessageA(bis);
    }

    internal static unsafe Gdiplus.SizeF* CopySizeF(Gdiplus.SizeF* f, Gdiplus.SizeF* size) {
        *(float*)f = *(float*)size;
        *(float*)((nint)f + 4) = *(float*)((nint)size + 4);
        return f;
    }

    internal static unsafe Gdiplus.Size* CopySize(Gdiplus.Size* f, Gdiplus.Size* size) {
        *(int*)f = *(int*)size;
        *(int*)((nint)f + 4) = *(int*)((nint)size + 4);
        return f;
    }

    internal static unsafe Gdiplus.PointF* CopyPointF(Gdiplus.PointF* f, Gdiplus.PointF* point) {
        *(float*)f = *(float*)point;
        *(float*)((nint)f + 4) = *(float*)((nint)point + 4);
        return f;
    }

    internal static unsafe Gdiplus.Point* CopyPoint(Gdiplus.Point* f, Gdiplus.Point* point) {
        *(int*)f = *(int*)point;
        *(int*)((nint)f + 4) = *(int*)((nint)point + 4);
        return f;
    }

    /// <summary>
    /// The handle is zeroed before the clone so a failed clone leaves a null handle. The status of
    /// the clone is kept at offset 4.
    /// </summary>
    internal static unsafe Gdiplus.StringFormat* CloneStringFormat(Gdiplus.StringFormat* f, Gdiplus.StringFormat* source) {
        *(int*)f = 0;
        *(int*)((nint)f + 4) = (int)GdipCloneStringFormat(*(int*)source, (Gdiplus.GpStringFormat**)f);
        return f;
    }

    internal static unsafe void SetNativePath(Gdiplus.GraphicsPath* f, Gdiplus.GpPath* nativePath) {
        *(int*)f = (int)nativePath;
    }

    /// <summary>
    /// Only a non-zero status is recorded, so an earlier error is not overwritten by a later
    /// success. The status passed in is always returned.
    /// </summary>
    internal static unsafe Gdiplus.Status SetPathStatus(Gdiplus.GraphicsPath* f, Gdiplus.Status status) {
        Gdiplus.Status h;
        if ((int)status != 0) {
            *(int*)((nint)f + 4) = (int)status;
            h = status;
        } else {
            h = status;
        }
        return h;
    }

    internal static unsafe IXMLDOMDocument* GetXmlDocument(CStatisticInfoXmlFile* f) {
        return ebj(*(int*)((nint)f + 48));
    }

    /// <summary>
    /// Mode setters repaint without erasing the background.
    /// </summary>
    internal static unsafe void SetListBoxMode0(CXListBox* f) {
        *(int*)((nint)f + 212) = 0;
        InvalidateWindow((CWnd*)f, 0);
    }

    internal static unsafe void SetListBoxMode1(CXListBox* f) {
        *(int*)((nint)f + 212) = 1;
        InvalidateWindow((CWnd*)f, 0);
    }

    internal static unsafe void SetListBoxMode2(CXListBox* f) {
        *(int*)((nint)f + 212) = 2;
        InvalidateWindow((CWnd*)f, 0);
    }

    internal static unsafe int GetListBoxMode(CXListBox* f) {
        return *(int*)((nint)f + 212);
    }

    internal static unsafe void SetLineHeight(CXListBox* f, int NewHeight) {
        *(int*)((nint)f + 180) = NewHeight;
    }

    internal static unsafe int GetLineHeight(CXListBox* f) {
        return *(int*)((nint)f + 180);
    }

    /// <summary>
    /// The low word of GetDialogBaseUnits is the average character width in pixels, and a quarter
    /// of it is one horizontal dialog unit. The division happens before the multiplication.
    /// Example: width 8 and offset 3 give 8 / 4 * 3 = 6 pixels, while width 7 gives 1 * 3 = 3.
    /// </summary>
    internal static unsafe void SetTextOffset(CXListBox* f, int TextOffset) {
        *(int*)((nint)f + 188) = (ushort)(GetDialogBaseUnits() & 65535) / 4 * TextOffset;
    }

    internal static unsafe void SetImageOffset(CXListBox* f, int ImageOffset) {
        *(int*)((nint)f + 192) = (ushort)(GetDialogBaseUnits() & 65535) / 4 * ImageOffset;
    }

    internal static unsafe int AddListLine(CXListBox* f, sbyte* psz) {
        return crj(f, psz, 0u);
    }

    internal static unsafe int InsertListLine(CXListBox* f, int nIndex, sbyte* psz) {
        return crk(f, nIndex, psz, 0u);
    }

    internal static unsafe int SetListItem(CXListBox* f, int nIndex, sbyte* psz) {
        return crl(f, nIndex, psz, 0u);
    }

    internal static unsafe int UpdateListItem(CXListBox* f, int nIndex, sbyte* psz) {
        return crm(f, nIndex, psz, 0u);
    }

    internal static unsafe int FindListString(CXListBox* f, int nSearchAfter, sbyte* psz) {
        return crn(f, nSearchAfter, psz, 0u);
    }

    internal static unsafe int FindListStringExact(CXListBox* f, int nSearchAfter, sbyte* psz) {
        return cro(f, nSearchAfter, psz, 0u);
    }

    internal static unsafe void ResetListBoxFlag(CXListBox* f) {
        *(int*)((nint)f + 232) = 0;
    }

    internal static unsafe void SetResourceId(CXMDIChildWnd* f, uint nIDR) {
        *(int*)((nint)f + 196) = (int)nIDR;
    }

    internal static unsafe void DestructMdiChild(CMDIChildWnd* f) {
        een((CFrameWnd*)f);
    }

    internal static unsafe uint GetDefaultId(CXPropertyView* f) {
        return uint.MaxValue;
    }

    internal static unsafe void OnViewInit(CXPropertyView* f) {
    }

    internal static unsafe CWnd* GetViewWindow(CXPropertyView* f) {
        return null;
    }

    internal static unsafe void OnViewUpdate(CXPropertyView* f) {
    }

    internal static unsafe void OnSheetInit(CXPropertySheet* f) {
    }

    internal static unsafe void SetSheetIcon(CXPropertySheet* f, uint nIDIcon) {
        crz(f, (ushort)nIDIcon);
    }

    /// <summary>
    /// Sets bit 128 and leaves the other flags as they are.
    /// </summary>
    internal static unsafe void SetSheetFlag(CXPropertySheet* f) {
        *(int*)((nint)f + 120) = *(int*)((nint)f + 120) | 128;
    }

    internal static unsafe int GetPageFlags(CXPropertyPage* f) {
        return *(int*)((nint)f + 168);
    }

    internal static unsafe void SetPageIcon(CXPropertyPage* f, uint nIDIcon) {
        csc(f, (ushort)nIDIcon);
    }

    internal static unsafe int OnPageCommand(CXPropertyPage* f, int h, int o, int p) {
        return 1;
    }

    internal static unsafe void OnPageInit(CXPropertyPage* f) {
    }

    internal static unsafe int GetPageState(CXPropertyPage* f) {
        return 0;
    }

    internal static unsafe CXPropertySheet* GetPropertySheet(CXPropertyPage* f) {
        return (CXPropertySheet*)GetParentWindow((CWnd*)f);
    }

    internal static unsafe CXPropertyView* GetPropertyView(CXPropertyPage* f) {
        return eeo(GetPropertySheet(f));
    }

    internal static unsafe uint GetPageId(CXPropertyPage* f) {
        return (uint)(*(int*)((nint)f + 116));
    }

    internal static unsafe void ResetPage(CXPropertyPage* f) {
        efo(f, 0u);
    }

    internal static unsafe void SetSizeSheetIcon(CSizePropertySheet* f, uint nIDIcon) {
        csk(f, (ushort)nIDIcon);
    }

    internal static unsafe void SetMenuBarId(CODListCtrl* f, int nMenuBarID) {
        *(int*)((nint)f + 464) = nMenuBarID;
    }

    internal static unsafe void SetCompareFunction(CODListCtrl* f, uint* pdw) {
        *(int*)((nint)f + 416) = (int)pdw;
    }

    internal static unsafe void SetItemMenu(CODListCtrl* f, CMenu* pMenuItem) {
        *(int*)((nint)f + 444) = (int)pMenuItem;
    }

    internal static unsafe void SetListMenu(CODListCtrl* f, CMenu* pMenuList) {
        *(int*)((nint)f + 448) = (int)pMenuList;
    }

    internal static unsafe void SetMultiLine(CODListCtrl* f, int bMultiLine) {
        *(int*)((nint)f + 460) = bMultiLine;
    }

    internal static unsafe void SetChanged(CODListCtrl* f, int bChange) {
        *(int*)((nint)f + 440) = bChange;
    }

    internal static unsafe int GetStyleByte(CODListCtrl* f) {
        return *(byte*)((nint)f + 137);
    }

    internal static unsafe int GetListFlags(CODListCtrl* f) {
        return *(int*)((nint)f + 128);
    }

    internal static unsafe void EnableHeaderMenus(CODListCtrl* f, int bEnableMenus) {
        ebh((CXTPHeaderCtrl*)((nint)f + 196), bEnableMenus);
    }

    internal static unsafe void DestructListCtrl(CODListCtrl* f) {
        edx((CXTPListCtrl*)f);
    }

    internal static unsafe CMapStringToOb* GetFirstMap(CXODListCtrl* f) {
        return (CMapStringToOb*)((nint)f + 476);
    }

    internal static unsafe CMapStringToOb* GetSecondMap(CXODListCtrl* f) {
        return (CMapStringToOb*)((nint)f + 532);
    }

    internal static unsafe void SetPopupItemId(CXTreeCtrl* f, int nPopupItemID) {
        *(int*)((nint)f + 116) = nPopupItemID;
    }

    internal static unsafe void SetTreeItemMenu(CXTreeCtrl* f, CMenu* pMenuItem) {
        *(int*)((nint)f + 124) = (int)pMenuItem;
    }

    internal static unsafe void SetTreeMenuBarId(CXTreeCtrl* f, int nMenuBarID) {
        *(int*)((nint)f + 120) = nMenuBarID;
    }

    /// <summary>
    /// VT_BOOL.
    /// </summary>
    internal static short GetBoolType() {
        return 11;
    }

    /// <summary>
    /// Theme stubs always report no theme: a null handle, E_FAIL, or 0 for "not active".
    /// </summary>
    internal static unsafe void* OpenThemeDataStub(HWND__* f, char* h) {
        return null;
    }

    internal static unsafe int CloseThemeDataStub(void* f) {
        return -2147467259;
    }

    internal static unsafe int DrawThemeBackgroundStub(void* f, HDC__* h, int o, int p, tagRECT* r, tagRECT* s) {
        return -2147467259;
    }

    internal static unsafe int DrawThemeTextStub(void* f, HDC__* h, int o, int p, char* r, int s, uint t, uint ar, tagRECT* @as) {
        return -2147467259;
    }

    internal static int IsThemeActiveStub() {
        return 0;
    }

    internal static int IsAppThemedStub() {
        return 0;
    }

    internal static unsafe CThemeHelperST* CopyThemeHelper(CThemeHelperST* f, CThemeHelperST* h) {
        *(int*)((nint)f + 4) = *(int*)((nint)h + 4);
        return f;
    }

    /// <summary>
    /// Bit 0 of h decides whether the memory is released after destruction as well. Without it only
    /// the destructor runs, as for objects held inside another object.
    /// </summary>
    internal static unsafe void* DeleteThemeHelper(CThemeHelperST* f, uint h) {
        edv(f);
        if ((h & 1u) != 0u) {
            delete(f);
        }
        return f;
    }

    internal static unsafe _ITEMIDLIST* GetItemIdList(CSHBrowseForFolder* f) {
        return (_ITEMIDLIST*)*(int*)((nint)f + 32);
    }

    internal static unsafe void SetInitialItemIdList(CSHBrowseForFolder* f, _ITEMIDLIST* lpItemIdList) {
        *(int*)((nint)f + 28) = (int)lpItemIdList;
    }

    internal static unsafe void SetBrowseWindow(CSHBrowseForFolder* f, HWND__* hWnd) {
        *(int*)((nint)f + 24) = (int)hWnd;
    }

    /// <summary>
    /// BFFM_ENABLEOK. This and the other browse messages need the dialog window stored at offset 24
    /// by SetBrowseWindow, so they only work while the dialog is open.
    /// </summary>
    internal static unsafe void EnableOk(CSHBrowseForFolder* f, int bEnable) {
        SendMessage((HWND__*)*(int*)((nint)f + 24), 1125u, 0u, bEnable);
    }

    /// <summary>
    /// BFFM_SETSELECTION with wParam 0, meaning lParam is an item ID list.
    /// </summary>
    internal static unsafe void SetSelection(CSHBrowseForFolder* f, _ITEMIDLIST* lpItemIdList) {
        SendMessage((HWND__*)*(int*)((nint)f + 24), 1126u, 0u, (int)lpItemIdList);
    }

    /// <summary>
    /// The same message with wParam 1, meaning lParam is a path string.
    /// </summary>
    internal static unsafe void SetSelection(CSHBrowseForFolder* f, sbyte* szPath) {
        SendMessage((HWND__*)*(int*)((nint)f + 24), 1126u, 1u, (int)szPath);
    }

    /// <summary>
    /// BFFM_SETSTATUSTEXT.
    /// </summary>
    internal static unsafe void SetStatusText(CSHBrowseForFolder* f, sbyte* szText) {
        SendMessage((HWND__*)*(int*)((nint)f + 24), 1124u, 0u, (int)szText);
    }

    internal static unsafe ATL.bl* GetTitleBuffer(CSHBrowseForFolder* f) {
        return (ATL.bl*)((nint)f + 8);
    }

    internal static unsafe ATL.bl* GetNameBuffer(CSHBrowseForFolder* f) {
        return (ATL.bl*)((nint)f + 16);
    }

    internal static unsafe int GetFlags(CSHBrowseForFolder* f) {
        return *(int*)((nint)f + 12);
    }

    internal static unsafe _ITEMIDLIST* GetCurrentItemIdList(CSHBrowseForFolder* f) {
        return (_ITEMIDLIST*)*(int*)((nint)f + 32);
    }

    internal static unsafe _ITEMIDLIST* GetInitialItemIdList(CSHBrowseForFolder* f) {
        return (_ITEMIDLIST*)*(int*)((nint)f + 28);
    }

    internal static unsafe void SelectInitialPath(CTrsfBrowse* f) {
        SetSelection((CSHBrowseForFolder*)f, ebv((ATL.fm*)((nint)f + 72)));
    }

    /// <summary>
    /// Copies the base part first and then the string held at offset 72.
    /// </summary>
    internal static unsafe CTrsfBrowse* CopyTrsfBrowse(CTrsfBrowse* f, CTrsfBrowse* h) {
        cub((CSHBrowseForFolder*)f, (CSHBrowseForFolder*)h);
        ecb((ATL.bl*)((nint)f + 72), (ATL.bl*)((nint)h + 72));
        return f;
    }

    internal static unsafe int GetMaskState(CMaskEdit* f) {
        return *(int*)((nint)f + 160);
    }

    internal static unsafe void InitMaskEdit(CMaskEdit* f) {
        eer(f, 0, 0, 1);
    }

    internal static unsafe sbyte* GetBankText(CBankEdit* f) {
        return ebv((ATL.fm*)((nint)f + 168));
    }

    internal static unsafe void InitBankEdit(CBankEdit* f) {
        efs(f, 1);
    }

    internal static unsafe sbyte* GetIbanText(CIBANEdit* f) {
        return ebv((ATL.fm*)((nint)f + 168));
    }

    internal static unsafe void InitIbanEdit(CIBANEdit* f) {
        efq(f, 1);
    }

    internal static unsafe void InitVatEdit(CVATEdit* f) {
        eea(f, 1);
    }

    internal static unsafe void InitVcsEdit(CVCSEdit* f) {
        efn(f, 1);
    }

    internal static unsafe void InitVcsEuroEdit(CVCSEuroEdit* f) {
        edl(f, 1);
    }

    internal static unsafe void InitDateEdit(CDateEdit* f) {
        edu(f, 1);
    }

    internal static unsafe void SetInsertThousandsSeparator(CRealEdit* f, int bInsertThousandsSeparator) {
        *(int*)((nint)f + 220) = bInsertThousandsSeparator;
    }

    /// <summary>
    /// Arguments 15 and 2 are passed as given; together with 1 they set up the real-number edit.
    /// </summary>
    internal static unsafe void InitRealEdit(CRealEdit* f) {
        efd(f, 1, 15, 2);
    }

    internal static unsafe void ReleaseIntEdit(CIntEdit* f) {
        cuv((CRealEdit*)f);
    }

    internal static unsafe void InitIntEdit(CIntEdit* f) {
        efi(f, 1, 10);
    }

    internal static unsafe void InitFilterEdit(CFilterEdit* f) {
        eek(f, 1);
    }

    internal static unsafe void InitCreditorEdit(CCreditorEdit* f) {
        edj(f, 1);
    }

    internal static unsafe void InitDomEdit(CDomEdit* f) {
        eec(f, 1);
    }

    internal static unsafe void FreeStringDispId(ATL.CComTypeInfoHolder.stringdispid* f) {
        FreeBstr((ATL.CComBSTR*)f);
    }

    internal static unsafe void SetDownloadWindow(CFileDownloadSession* f, CWnd* pWnd) {
        *(int*)((nint)f + 20) = (int)pWnd;
    }

    internal static unsafe void SetProgressControl(CFileDownloadSession* f, CProgressCtrl* pWnd) {
        *(int*)((nint)f + 24) = (int)pWnd;
    }

    internal static unsafe int GetForceReload(CFileDownload* f) {
        return *(int*)((nint)f + 16);
    }

    internal static unsafe void SetForceReload(CFileDownload* f, int bForceReload) {
        *(int*)((nint)f + 16) = bForceReload;
    }

    /// <summary>
    /// Always reports ready.
    /// </summary>
    internal static unsafe int IsTwainReady(CTwain* f) {
        return 1;
    }

    /// <summary>
    /// Always returns 0 for any image info.
    /// </summary>
    internal static unsafe int ShouldAcceptImage(CTwain* f, TW_IMAGEINFO* h) {
        return 0;
    }

    internal static unsafe void SetQuietScan(CTwain* f, int bQuietScan) {
        *(int*)((nint)f + 380) = bQuietScan;
    }

    internal static unsafe short GetTwainState(CTwain* f) {
        return *(short*)((nint)f + 372);
    }

    internal static unsafe int GetTwainValueA(CTwain* f) {
        return *(int*)((nint)f + 44);
    }

    /// <summary>
    /// Open only when both fields at offsets 8 and 12 are non-zero.
    /// </summary>
    internal static unsafe int IsSourceOpen(CTwain* f) {
        int h;
        if (*(int*)((nint)f + 8) != 0 && *(int*)((nint)f + 12) != 0) {
            h = 1;
        } else {
            h = 0;
        }
        return h;
    }

    internal static unsafe int GetTwainValueB(CTwain* f) {
        return *(int*)((nint)f + 392);
    }

    internal static unsafe int GetTwainValueC(CTwain* f) {
        return *(int*)((nint)f + 404);
    }

    internal static unsafe int GetQuietScan(CTwain* f) {
        return *(int*)((nint)f + 380);
    }

    internal static unsafe int GetTwainValueD(CTwain* f) {
        return *(int*)((nint)f + 384);
    }

    internal static unsafe int GetTwainValueE(CTwain* f) {
        return *(int*)((nint)f + 408);
    }

    internal static unsafe void ResetTwain(CTwain* f) {
        efb(f, 0);
    }

    internal static unsafe void DestructSpinButton(CCustomItemSpinInplaceButton* f) {
        ees((CSpinButtonCtrl*)f);
    }

    /// <summary>
    /// Same rule as the other delete helpers: destruct always, and free the memory only when bit 0
    /// of h is set.
    /// </summary>
    internal static unsafe void* DeleteSpinButton(CCustomItemSpinInplaceButton* f, uint h) {
        DestructSpinButton(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe void DestructItemEdit(CCustomItemEdit* f) {
        ect((CXTPPropertyGridItem*)f);
    }

    internal static unsafe void* DeleteItemEdit(CCustomItemEdit* f, uint h) {
        DestructItemEdit(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe void* DeleteCheckBox(CInplaceCheckBox* f, uint h) {
        cwl(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe void DestructItemChilds(CCustomItemChilds* f) {
        ect((CXTPPropertyGridItem*)f);
    }

    internal static unsafe void DestructItemColor(CCustomItemColor* f) {
        edm((CXTPPropertyGridItemColor*)f);
    }

    internal static unsafe void DestructUpperCaseEdit(CInplaceUpperCase* f) {
        edg((CXTPPropertyGridInplaceEdit*)f);
    }

    internal static unsafe void* DeleteUpperCaseEdit(CInplaceUpperCase* f, uint h) {
        DestructUpperCaseEdit(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe CXTPPropertyGridInplaceEdit* GetUpperCaseEdit(CCustomItemUpperCase* f) {
        return (CXTPPropertyGridInplaceEdit*)((nint)f + 224);
    }

    internal static unsafe void* DeleteUpperCaseItem(CCustomItemUpperCase* f, uint h) {
        cxb(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe void DestructItemMenu(CCustomItemMenu* f) {
        ect((CXTPPropertyGridItem*)f);
    }

    internal static unsafe void* DeleteItemMenu(CCustomItemMenu* f, uint h) {
        DestructItemMenu(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe void* DeleteSlider(CInplaceSlider* f, uint h) {
        cxj(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe void DestructInplaceButton(CInplaceButton* f) {
        ede((CXTButton*)f);
    }

    internal static unsafe void* DeleteInplaceButton(CInplaceButton* f, uint h) {
        DestructInplaceButton(f);
        if ((h & 1u) != 0u) {
            FreeObject(f);
        }
        return f;
    }

    internal static unsafe sbyte* GetKeyText(CEditKeyDlg* f) {
        return ebv((ATL.fm*)((nint)f + 272));
    }

    internal static unsafe void OnParamDialogEvent1(CParamDialog* f) {
    }

    internal static unsafe void OnParamDialogEvent2(CParamDialog* f) {
    }

    internal static unsafe void OnParamDialogEvent3(CParamDialog* f) {
    }

    internal static unsafe void OnParamDialogEvent4(CParamDialog* f) {
    }

    internal static unsafe void ResetParamDialog(CParamDialog* f) {
        efp(f, 0u, 0, 0u);
    }

    internal static unsafe int ParamSheetDefault(CParamSheet* f) {
        return 1;
    }

    internal static unsafe void OnParamPageEvent1(CParamPage* f) {
    }

    internal static unsafe void OnParamPageEvent2(CParamPage* f) {
    }

    internal static unsafe void OnParamPageEvent3(CParamPage* f) {
    }

    internal static unsafe void SendParamPageCommand(CParamPage* f) {
        edp(f, 10402u, 0u, 1);
    }
}
