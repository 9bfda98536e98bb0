internal partial class Module1 {

    /// <summary>
    /// Placement form of new: it allocates nothing and returns the caller's buffer unchanged, so
    /// the object is built in memory the caller already owns.
    /// </summary>
    internal static unsafe void* @new(uint __unnamed000, void* _Where) {
        return _Where;
    }

    /// <summary>
    /// Matching placement delete does nothing, because the buffer belongs to whoever supplied it to
    /// the placement new above.
    /// </summary>
    internal static unsafe void delete(void* pMemory, void* _Where) {
    }

    /// <summary>
    /// Forwards to the ANSI SendMessageA with the same four arguments and returns its result
    /// unchanged; the browse-dialog helpers further down send their messages through here.
    /// </summary>
    internal static unsafe int SendMessage(HWND__* hWnd, uint Msg, uint wParam, int lParam) {
        return SendMessageA(hWnd, Msg, wParam, lParam);
    }

    /// <summary>
    /// Exactly one HRESULT value goes to AfxThrowMemoryException; every other value, including
    /// non-negative ones, becomes an OLE exception carrying hr. Callers such as CopyBstr pass that
    /// first value directly when an allocation returns null.
    /// </summary>
    internal static void ThrowHResult(int hr) {
        if (hr == -2147024882) {
            AfxThrowMemoryException();
        } else {
            AfxThrowOleException(hr);
        }
    }

    /// <summary>
    /// Deletes the critical section stored at the start of the object and always reports 0. The
    /// section must not be entered again after this call.
    /// </summary>
    internal static unsafe int TermCriticalSection(ATL.CComCriticalSection* self) {
        DeleteCriticalSection((_RTL_CRITICAL_SECTION*)self);
        return 0;
    }

    /// <summary>
    /// Only the first 32-bit word of lp is passed on to daq, together with self viewed as the other
    /// type.
    /// </summary>
    internal static unsafe ATL.bo* AssignDateTime(ATL.bo* self, ATL.bo* lp) {
        daq((ATL.fc*)self, *(int*)lp);
        return self;
    }

    /// <summary>
    /// Same pattern as AssignDateTime: the first 32-bit word of lp goes to das, and self is
    /// returned so assignments can be chained.
    /// </summary>
    internal static unsafe ATL.bp* AssignDateTimeSpan(ATL.bp* self, ATL.bp* lp) {
        das((ATL.bq*)self, *(int*)lp);
        return self;
    }

    internal static unsafe void InitDateTimeSpan(ATL.bq* self) {
        dat((ATL.fe*)self);
    }

    /// <summary>
    /// The source is copied into self before anything is checked. A null result from a non-null
    /// source can only mean the allocation failed, so that case throws. A null source legitimately
    /// leaves self null and does not throw.
    /// </summary>
    internal static unsafe ATL.CComBSTR* CopyBstr(ATL.CComBSTR* self, ATL.CComBSTR* src) {
        *(int*)self = (int)BstrCopy(src);
        if (!IsBstrNull(src) && IsBstrNull(self)) {
            ThrowHResult(-2147024882);
        }
        return self;
    }

    /// <summary>
    /// A null BSTR copies to null. A non-null one is duplicated with SysAllocStringByteLen using
    /// the source's byte length, so embedded zero characters survive the copy. The result is newly
    /// allocated, and whoever stores it must later free it with SysFreeString.
    /// </summary>
    internal static unsafe char* BstrCopy(ATL.CComBSTR* self) {
        char* result;
        if (IsBstrNull(self)) {
            result = null;
        } else if (*(int*)self != 0) {
            result = SysAllocStringByteLen(*(int*)self, SysStringByteLen(*(int*)self));
        } else {
            result = SysAllocStringByteLen(0, 0u);
        }
        return result;
    }

    /// <summary>
    /// Null is tested by reading the string pointer stored in the first 32-bit slot. An empty but
    /// allocated BSTR is not null.
    /// </summary>
    internal static unsafe bool IsBstrNull(ATL.CComBSTR* self) {
        int isNull;
        if (*(int*)self == 0) {
            isNull = 1;
        } else {
            isNull = 0;
        }
        return isNull != 0;
    }

    /// <summary>
    /// Frees the string referenced by the first slot without clearing that slot. Calling this twice
    /// on the same object would free the same pointer twice, so the owner must drop or overwrite
    /// the slot afterwards.
    /// </summary>
    internal static unsafe void FreeBstr(ATL.CComBSTR* self) {
        SysFreeString(*(int*)self);
    }

    /// <summary>
    /// The type word is zeroed before copying. VariantCopy clears its destination first, and
    /// clearing whatever bytes happened to be in self would act on garbage.
    /// </summary>
    internal static unsafe ATL.CComVariant* CopyVariant(ATL.CComVariant* self, ATL.CComVariant* varSrc) {
        *(short*)self = 0;
        InternalCopyVariant(self, (tagVARIANT*)varSrc);
        return self;
    }

    internal static unsafe int VariantCopyInternal(ATL.CComVariant* self, tagVARIANT* pSrc) {
        return VariantCopy((tagVARIANT*)self, pSrc);
    }

    /// <summary>
    /// On failure the variant is not left half-copied. Its type word is set to 10 and hr is stored
    /// in the value slot at offset 8, and only then is the error thrown, so the object holds the
    /// failing code.
    /// </summary>
    internal static unsafe void InternalCopyVariant(ATL.CComVariant* self, tagVARIANT* pSrc) {
        int hr = VariantCopyInternal(self, pSrc);
        if (hr < 0) {
            *(short*)self = 10;
            *(int*)((nint)self + 8) = hr;
            ThrowHResult(hr);
        }
    }

    /// <summary>
    /// Stores the 64-bit time value as it is; no range or sign check is made.
    /// </summary>
    internal static unsafe ATL.CTime* SetTime(ATL.CTime* self, long time) {
        *(long*)self = time;
        return self;
    }

    /// <summary>
    /// Copies the single 64-bit span value. No other state is involved, so this is a plain value
    /// copy.
    /// </summary>
    internal static unsafe ATL.CFileTimeSpan* CopyFileTimeSpan(ATL.CFileTimeSpan* self, ATL.CFileTimeSpan* span) {
        *(long*)self = *(long*)span;
        return self;
    }

    /// <summary>
    /// Always reports 0; nothing is initialised here.
    /// </summary>
    internal static int _AfxInitManaged() {
        return 0;
    }

    internal static unsafe CObject* ConstructObject(CObject* self) {
        return self;
    }

    internal static unsafe void DestructObject(CObject* self) {
    }

    internal static unsafe void SerializeObject(CObject* self, CArchive* ar) {
    }

    /// <summary>
    /// Releases the memory only and runs no destructor. The Delete helpers below call their
    /// destructor first and come here only when bit 0 of flags is set.
    /// </summary>
    internal static unsafe void FreeObject(void* p) {
        delete(p);
    }

    internal static unsafe void AssertValidObject(CObject* self) {
    }

    internal static unsafe void DumpObject(CObject* self, CDumpContext* dc) {
    }

    /// <summary>
    /// Storing mode is bit 0 of the flags word at offset 24 being clear. With the bit set the
    /// method returns 0; with it clear, for example flags 2, it returns 1.
    /// </summary>
    internal static unsafe int IsArchiveStoring(CArchive* self) {
        int storing;
        if ((*(int*)((nint)self + 24) & 1) == 0) {
            storing = 1;
        } else {
            storing = 0;
        }
        return storing;
    }

    internal static unsafe CArchive* CopyArchive(CArchive* self, CArchive* arSrc) {
        ebz((ATL.bl*)((nint)self + 20));
        return self;
    }

    /// <summary>
    /// Reads through ecf and requires the full count. A short read, for example 6 bytes when 8 were
    /// asked for, throws archive exception code 3 instead of returning partial data.
    /// </summary>
    internal static unsafe void ReadExact(CArchive* self, void* lpBuf, uint nCount) {
        uint nRead = ecf(self, lpBuf, nCount);
        if (nRead != nCount) {
            AfxThrowArchiveException(3, 0);
        }
    }

    internal static unsafe CDumpContext* CopyDumpContext(CDumpContext* self, CDumpContext* dcSrc) {
        return self;
    }

    /// <summary>
    /// Ownership moves rather than being shared. DetachHandle zeroes the source, so only self holds
    /// the handle afterwards and only one object will ever close it.
    /// </summary>
    internal static unsafe ATL.CHandle* CopyHandle(ATL.CHandle* self, ATL.CHandle* h) {
        *(int*)self = 0;
        AttachHandle(self, DetachHandle(h));
        return self;
    }

    internal static unsafe void AttachHandle(ATL.CHandle* self, void* h) {
        *(int*)self = (int)h;
    }

    /// <summary>
    /// Reads the handle, then zeroes the slot so the source no longer owns it. The caller receives
    /// the only reference.
    /// </summary>
    internal static unsafe void* DetachHandle(ATL.CHandle* self) {
        void* h = (void*)*(int*)self;
        *(int*)self = 0;
        return h;
    }

    internal static unsafe ATL.CAtlReleaseManagedClassFactories* ConstructReleaseFactories(ATL.CAtlReleaseManagedClassFactories* self) {
        return self;
    }

    /// <summary>
    /// Like CopyHandle, this moves the key instead of duplicating it. DetachRegKey clears all three
    /// slots of the source, and AttachRegKey writes the handle into self with both following slots
    /// zeroed.
    /// </summary>
    internal static unsafe ATL.CRegKey* CopyRegKey(ATL.CRegKey* self, ATL.CRegKey* key) {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = *(int*)((nint)key + 4);
        *(int*)((nint)self + 8) = *(int*)((nint)key + 8);
        AttachRegKey(self, DetachRegKey(key));
        return self;
    }

    internal static unsafe HKEY__* DetachRegKey(ATL.CRegKey* self) {
        HKEY__* hKey = (HKEY__*)*(int*)self;
        *(int*)self = 0;
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 0;
        return hKey;
    }

    internal static unsafe void AttachRegKey(ATL.CRegKey* self, HKEY__* hKey) {
        *(int*)self = (int)hKey;
        *(int*)((nint)self + 4) = 0;
        *(int*)((nint)self + 8) = 0;
    }

    /// <summary>
    /// The block's payload begins 4 bytes after its start, just past the header word.
    /// </summary>
    internal static unsafe void* PlexData(CPlex* self) {
        return (void*)((nint)self + 4);
    }

    /// <summary>
    /// Every CWnd helper here reads the window handle from offset 32. A null rectangle invalidates
    /// the whole client area, and bErase decides whether the background is erased on repaint.
    /// </summary>
    internal static unsafe void InvalidateWindow(CWnd* self, int bErase) {
        InvalidateRect(*(int*)((nint)self + 32), 0, bErase);
    }

    /// <summary>
    /// The parent handle is passed through ecm and its result is returned as a CWnd pointer;
    /// GetPropertySheet relies on this.
    /// </summary>
    internal static unsafe CWnd* GetParentWindow(CWnd* self) {
        return ecm(GetParent(*(int*)((nint)self + 32)));
    }

    internal static unsafe void DoDataExchange(CWnd* self, CDataExchange* pDX) {
    }

    /// <summary>
    /// Passes 0 to EnableWindow; EnableControl below passes 1. Both act on the handle at offset 32.
    /// </summary>
    internal static unsafe void DisableControl(CWnd* self) {
        EnableWindow(*(int*)((nint)self + 32), 0);
    }

    internal static unsafe void EnableControl(CWnd* self) {
        EnableWindow(*(int*)((nint)self + 32), 1);
    }

    /// <summary>
    /// The resource ID is narrowed to 16 bits before it reaches cpb, so IDs above 65535 lose their
    /// high bits.
    /// </summary>
    internal static unsafe int CreateDialog(CDialog* self, uint nIDTemplate, CWnd* pParentWnd) {
        return cpb(self, (ushort)nIDTemplate, pParentWnd);
    }

    /// <summary>
    /// All the work happens in SetDateTimeSpan, including the range check that can mark the span's
    /// status.
    /// </summary>
    internal static unsafe ATL.COleDateTimeSpan* ConstructDateTimeSpan(ATL.COleDateTimeSpan* self, int lDays, int nHours, int nMins, int nSecs) {
        SetDateTimeSpan(self, lDays, nHours, nMins, nSecs);
        return self;
    }

    /// <summary>
    /// The span is kept as a double counting days, so this is a plain read with no conversion.
    /// </summary>
    internal static unsafe double GetTotalDays(ATL.COleDateTimeSpan* self) {
        return *(double*)self;
    }

    /// <summary>
    /// Each part is turned into a fraction of a day and the parts are added. For example, 1 day, 12
    /// h, 30 min, 0 s gives 1 + 0.5 + 0.0208333 = 1.5208333. The status at offset 8 is reset to 0
    /// before the range check, because CheckSpanRange can only set it and never clear it.
    /// </summary>
    internal static unsafe void SetDateTimeSpan(ATL.COleDateTimeSpan* self, int lDays, int nHours, int nMins, int nSecs) {
        *(double*)self = lDays + nHours / 24d + nMins / 1440d + nSecs / 86400d;
        *(int*)((nint)self + 8) = 0;
        CheckSpanRange(self);
    }

    /// <summary>
    /// Any span beyond plus or minus 3615897 days sets the status at offset 8 to 1. A span inside
    /// the range leaves the status as it was.
    /// </summary>
    internal static unsafe void CheckSpanRange(ATL.COleDateTimeSpan* self) {
        if (*(double*)self < -3.615897e+06 || *(double*)self > 3.615897e+06) {
            *(int*)((nint)self + 8) = 1;
        }
    }

    /// <summary>
    /// Gets the current time with _time64 and hands it to cpj, which fills self.
    /// </summary>
    internal static unsafe ATL.COleDateTime* ConstructFromCurrentTime(ATL.COleDateTime* self) {
        cpj(self, _time64(0));
        return self;
    }

    /// <summary>
    /// Default state: day value 0.0 with status 0 in the slot at offset 8.
    /// </summary>
    internal static unsafe ATL.COleDateTime* ConstructDateTime(ATL.COleDateTime* self) {
        *(double*)self = 0d;
        *(int*)((nint)self + 8) = 0;
        return self;
    }

    internal static unsafe ATL.COleDateTime* ConstructDateTime(ATL.COleDateTime* self, int nYear, int nMonth, int nDay, int nHour, int nMin, int nSec) {
        cpo(self, nYear, nMonth, nDay, nHour, nMin, nSec);
        return self;
    }

    /// <summary>
    /// The status is the 32-bit value at offset 8, the same slot the constructors and
    /// SetDateTimeSpan write.
    /// </summary>
    internal static unsafe ATL.COleDateTime.DateTimeStatus GetDateTimeStatus(ATL.COleDateTime* self) {
        return (ATL.COleDateTime.DateTimeStatus)(*(int*)((nint)self + 8));
    }

    /// <summary>
    /// clx writes the converted day value straight into the double at the start of self; its return
    /// value is passed back to the caller unchanged.
    /// </summary>
    internal static unsafe int SetFromSystemTime(ATL.COleDateTime* self, _SYSTEMTIME* systimeSrc) {
        return clx(systimeSrc, (double*)self);
    }

    /// <summary>
    /// Values above -bog pass through unchanged. Otherwise the fractional part is mirrored around
    /// the integer part. For example, if -1.25 takes this branch, ceil gives -1, and -1 - (-1.25 +
    /// 1) = -0.75.
    /// </summary>
    internal static double DoubleFromDate(double date) {
        double fTemp, result;
        if (date > -bog) {
            result = date;
        } else {
            fTemp = ceil(date);
            result = fTemp - (date - fTemp);
        }
        return result;
    }

    /// <summary>
    /// Reverses DoubleFromDate on the same branch, using floor instead of ceil. For example, -0.75
    /// gives floor -1, and -1 + (-1 + 0.75) = -1.25, which restores the value from the example
    /// above.
    /// </summary>
    internal static double DateFromDouble(double f) {
        double result;
        if (f > -bog) {
            result = f;
        } else {
            double fTemp = floor(f);
            result = fTemp + (fTemp - f);
        }
        return result;
    }

    internal static unsafe dq* CopyAssign(dq* self, dq* cp) {
        dav((gn*)self, (gn*)cp);
        return self;
    }

    /// <summary>
    /// Drops the low 4 bits. For example, 0x1230 and 0x123F both hash to 0x123, so keys that differ
    /// only in those bits share a bucket.
    /// </summary>
    internal static uint HashKey(uint key) {
        return key >> 4;
    }

    /// <summary>
    /// Only negative HRESULTs are errors here. Success codes above zero pass through silently, and
    /// failures are raised through _com_issue_error.
    /// </summary>
    internal static void CheckHResult(int hr) {
        if (hr < 0) {
            _com_issue_error(hr);
        }
    }

    /// <summary>
    /// Shares the source's data block instead of copying the string. The pointer is copied and then
    /// its reference count is raised, so both objects must each release it once.
    /// </summary>
    internal static unsafe _bstr_t* CopyBstrT(_bstr_t* self, _bstr_t* s) {
        *(int*)self = *(int*)s;
        AddRefBstrT(self);
        return self;
    }

    /// <summary>
    /// A null data pointer, meaning an empty string, has no count to raise, so it is skipped.
    /// </summary>
    internal static unsafe void AddRefBstrT(_bstr_t* self) {
        if (*(int*)self != 0) {
            AddRefData((_bstr_t.Data_t*)*(int*)self);
        }
    }

    /// <summary>
    /// The reference count at offset 8 is raised with InterlockedIncrement so that concurrent
    /// copies do not lose updates.
    /// </summary>
    internal static unsafe uint AddRefData(_bstr_t.Data_t* self) {
        InterlockedIncrement((int*)((nint)self + 8));
        return (uint)(*(int*)((nint)self + 8));
    }

    /// <summary>
    /// VariantInit runs first so that VariantCopy clears an empty destination rather than
    /// uninitialised bytes. A failed copy raises through CheckHResult.
    /// </summary>
    internal static unsafe _variant_t* CopyVariantT(_variant_t* self, _variant_t* varSrc) {
        VariantInit((tagVARIANT*)self);
        CheckHResult(VariantCopy((tagVARIANT*)self, (tagVARIANT*)varSrc));
        return self;
    }

    /// <summary>
    /// RegisterWindowMessageA returns the same message ID for the same string throughout the
    /// session, so windows that register the same string can exchange this message. The three
    /// InitMessageId methods each store one such ID.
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

    /// <summary>
    /// Member-wise copy of the two 4-byte fields. CopySize, CopyPointF and CopyPoint below follow
    /// the same layout with int or float fields.
    /// </summary>
    internal static unsafe Gdiplus.SizeF* CopySizeF(Gdiplus.SizeF* self, Gdiplus.SizeF* size) {
        *(float*)self = *(float*)size;
        *(float*)((nint)self + 4) = *(float*)((nint)size + 4);
        return self;
    }

    internal static unsafe Gdiplus.Size* CopySize(Gdiplus.Size* self, Gdiplus.Size* size) {
        *(int*)self = *(int*)size;
        *(int*)((nint)self + 4) = *(int*)((nint)size + 4);
        return self;
    }

    internal static unsafe Gdiplus.PointF* CopyPointF(Gdiplus.PointF* self, Gdiplus.PointF* point) {
        *(float*)self = *(float*)point;
        *(float*)((nint)self + 4) = *(float*)((nint)point + 4);
        return self;
    }

    internal static unsafe Gdiplus.Point* CopyPoint(Gdiplus.Point* self, Gdiplus.Point* point) {
        *(int*)self = *(int*)point;
        *(int*)((nint)self + 4) = *(int*)((nint)point + 4);
        return self;
    }

    /// <summary>
    /// The native pointer slot is zeroed before cloning so it starts out null.
    /// GdipCloneStringFormat writes the new native object there, and its status is kept at offset
    /// 4.
    /// </summary>
    internal static unsafe Gdiplus.StringFormat* CloneStringFormat(Gdiplus.StringFormat* self, Gdiplus.StringFormat* source) {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = (int)GdipCloneStringFormat(*(int*)source, (Gdiplus.GpStringFormat**)self);
        return self;
    }

    internal static unsafe void SetNativePath(Gdiplus.GraphicsPath* self, Gdiplus.GpPath* nativePath) {
        *(int*)self = (int)nativePath;
    }

    /// <summary>
    /// Only non-zero statuses are recorded at offset 4, so a later success never overwrites an
    /// earlier error. The status passed in is returned either way.
    /// </summary>
    internal static unsafe Gdiplus.Status SetPathStatus(Gdiplus.GraphicsPath* self, Gdiplus.Status status) {
        Gdiplus.Status result;
        if ((int)status != 0) {
            *(int*)((nint)self + 4) = (int)status;
            result = status;
        } else {
            result = status;
        }
        return result;
    }

    /// <summary>
    /// The value stored at offset 48 is passed to ebj, whose result is returned as the XML document
    /// pointer.
    /// </summary>
    internal static unsafe IXMLDOMDocument* GetXmlDocument(CStatisticInfoXmlFile* self) {
        return ebj(*(int*)((nint)self + 48));
    }

    /// <summary>
    /// The three SetListBoxMode methods store 0, 1 or 2 at offset 212 and invalidate without
    /// erasing the background, so the list repaints in the new mode. GetListBoxMode reads the same
    /// slot.
    /// </summary>
    internal static unsafe void SetListBoxMode0(CXListBox* self) {
        *(int*)((nint)self + 212) = 0;
        InvalidateWindow((CWnd*)self, 0);
    }

    internal static unsafe void SetListBoxMode1(CXListBox* self) {
        *(int*)((nint)self + 212) = 1;
        InvalidateWindow((CWnd*)self, 0);
    }

    internal static unsafe void SetListBoxMode2(CXListBox* self) {
        *(int*)((nint)self + 212) = 2;
        InvalidateWindow((CWnd*)self, 0);
    }

    internal static unsafe int GetListBoxMode(CXListBox* self) {
        return *(int*)((nint)self + 212);
    }

    /// <summary>
    /// Only the field at offset 180 is stored; no redraw is requested, so the new height shows only
    /// after the next repaint.
    /// </summary>
    internal static unsafe void SetLineHeight(CXListBox* self, int NewHeight) {
        *(int*)((nint)self + 180) = NewHeight;
    }

    internal static unsafe int GetLineHeight(CXListBox* self) {
        return *(int*)((nint)self + 180);
    }

    /// <summary>
    /// Units come from the low word of GetDialogBaseUnits, divided by 4 using integer division. For
    /// example, a low word of 8 gives 2 per unit, and TextOffset 3 gives 6. A low word of 7 gives 1
    /// per unit, so the same call gives 3.
    /// </summary>
    internal static unsafe void SetTextOffset(CXListBox* self, int TextOffset) {
        *(int*)((nint)self + 188) = (ushort)(GetDialogBaseUnits() & 65535) / 4 * TextOffset;
    }

    /// <summary>
    /// Same scaling as SetTextOffset, but the result is stored at offset 192.
    /// </summary>
    internal static unsafe void SetImageOffset(CXListBox* self, int ImageOffset) {
        *(int*)((nint)self + 192) = (ushort)(GetDialogBaseUnits() & 65535) / 4 * ImageOffset;
    }

    /// <summary>
    /// These string wrappers each pass 0 as their last argument to the corresponding routine and
    /// return its result unchanged.
    /// </summary>
    internal static unsafe int AddListLine(CXListBox* self, sbyte* psz) {
        return crj(self, psz, 0u);
    }

    internal static unsafe int InsertListLine(CXListBox* self, int nIndex, sbyte* psz) {
        return crk(self, nIndex, psz, 0u);
    }

    internal static unsafe int SetListItem(CXListBox* self, int nIndex, sbyte* psz) {
        return crl(self, nIndex, psz, 0u);
    }

    internal static unsafe int UpdateListItem(CXListBox* self, int nIndex, sbyte* psz) {
        return crm(self, nIndex, psz, 0u);
    }

    internal static unsafe int FindListString(CXListBox* self, int nSearchAfter, sbyte* psz) {
        return crn(self, nSearchAfter, psz, 0u);
    }

    internal static unsafe int FindListStringExact(CXListBox* self, int nSearchAfter, sbyte* psz) {
        return cro(self, nSearchAfter, psz, 0u);
    }

    /// <summary>
    /// Clears the flag at offset 232 without repainting.
    /// </summary>
    internal static unsafe void ResetListBoxFlag(CXListBox* self) {
        *(int*)((nint)self + 232) = 0;
    }

    internal static unsafe void SetResourceId(CXMDIChildWnd* self, uint nIDR) {
        *(int*)((nint)self + 196) = (int)nIDR;
    }

    /// <summary>
    /// Treats the MDI child as a CFrameWnd and runs een on it.
    /// </summary>
    internal static unsafe void DestructMdiChild(CMDIChildWnd* self) {
        een((CFrameWnd*)self);
    }

    /// <summary>
    /// The default ID is all bits set, the largest uint. The empty view hooks below do nothing, and
    /// GetViewWindow returns null.
    /// </summary>
    internal static unsafe uint GetDefaultId(CXPropertyView* self) {
        return uint.MaxValue;
    }

    internal static unsafe void OnViewInit(CXPropertyView* self) {
    }

    internal static unsafe CWnd* GetViewWindow(CXPropertyView* self) {
        return null;
    }

    internal static unsafe void OnViewUpdate(CXPropertyView* self) {
    }

    internal static unsafe void OnSheetInit(CXPropertySheet* self) {
    }

    /// <summary>
    /// The icon ID is narrowed to 16 bits before it reaches crz; SetPageIcon and SetSizeSheetIcon
    /// do the same.
    /// </summary>
    internal static unsafe void SetSheetIcon(CXPropertySheet* self, uint nIDIcon) {
        crz(self, (ushort)nIDIcon);
    }

    /// <summary>
    /// ORs 128 into the field at offset 120, keeping every other bit as it was.
    /// </summary>
    internal static unsafe void SetSheetFlag(CXPropertySheet* self) {
        *(int*)((nint)self + 120) = *(int*)((nint)self + 120) | 128;
    }

    internal static unsafe int GetPageFlags(CXPropertyPage* self) {
        return *(int*)((nint)self + 168);
    }

    internal static unsafe void SetPageIcon(CXPropertyPage* self, uint nIDIcon) {
        csc(self, (ushort)nIDIcon);
    }

    internal static unsafe int OnPageCommand(CXPropertyPage* self, int h, int o, int p) {
        return 1;
    }

    internal static unsafe void OnPageInit(CXPropertyPage* self) {
    }

    internal static unsafe int GetPageState(CXPropertyPage* self) {
        return 0;
    }

    /// <summary>
    /// The sheet is taken to be the page's parent window, so this works only while the page is
    /// hosted in a sheet.
    /// </summary>
    internal static unsafe CXPropertySheet* GetPropertySheet(CXPropertyPage* self) {
        return (CXPropertySheet*)GetParentWindow((CWnd*)self);
    }

    /// <summary>
    /// Goes from the page to its sheet and then through eeo, so it depends on GetPropertySheet
    /// finding the parent.
    /// </summary>
    internal static unsafe CXPropertyView* GetPropertyView(CXPropertyPage* self) {
        return eeo(GetPropertySheet(self));
    }

    internal static unsafe uint GetPageId(CXPropertyPage* self) {
        return (uint)(*(int*)((nint)self + 116));
    }

    internal static unsafe void ResetPage(CXPropertyPage* self) {
        efo(self, 0u);
    }

    internal static unsafe void SetSizeSheetIcon(CSizePropertySheet* self, uint nIDIcon) {
        csk(self, (ushort)nIDIcon);
    }

    internal static unsafe void SetMenuBarId(CODListCtrl* self, int nMenuBarID) {
        *(int*)((nint)self + 464) = nMenuBarID;
    }

    /// <summary>
    /// Each setter in this group stores its value at a fixed offset with no validation or redraw.
    /// Pointers are kept, not copied, so the caller must keep the menus alive.
    /// </summary>
    internal static unsafe void SetCompareFunction(CODListCtrl* self, uint* pdw) {
        *(int*)((nint)self + 416) = (int)pdw;
    }

    internal static unsafe void SetItemMenu(CODListCtrl* self, CMenu* pMenuItem) {
        *(int*)((nint)self + 444) = (int)pMenuItem;
    }

    internal static unsafe void SetListMenu(CODListCtrl* self, CMenu* pMenuList) {
        *(int*)((nint)self + 448) = (int)pMenuList;
    }

    internal static unsafe void SetMultiLine(CODListCtrl* self, int bMultiLine) {
        *(int*)((nint)self + 460) = bMultiLine;
    }

    internal static unsafe void SetChanged(CODListCtrl* self, int bChange) {
        *(int*)((nint)self + 440) = bChange;
    }

    /// <summary>
    /// Reads the single byte at offset 137, which is the second byte of the 32-bit word at offset
    /// 136.
    /// </summary>
    internal static unsafe int GetStyleByte(CODListCtrl* self) {
        return *(byte*)((nint)self + 137);
    }

    internal static unsafe int GetListFlags(CODListCtrl* self) {
        return *(int*)((nint)self + 128);
    }

    /// <summary>
    /// The header control is embedded at offset 196 inside the list control, so its address is
    /// computed rather than loaded from a field.
    /// </summary>
    internal static unsafe void EnableHeaderMenus(CODListCtrl* self, int bEnableMenus) {
        ebh((CXTPHeaderCtrl*)((nint)self + 196), bEnableMenus);
    }

    internal static unsafe void DestructListCtrl(CODListCtrl* self) {
        edx((CXTPListCtrl*)self);
    }

    /// <summary>
    /// Both maps are embedded in the control, at offsets 476 and 532, and are returned by address.
    /// The caller must not free them.
    /// </summary>
    internal static unsafe CMapStringToOb* GetFirstMap(CXODListCtrl* self) {
        return (CMapStringToOb*)((nint)self + 476);
    }

    internal static unsafe CMapStringToOb* GetSecondMap(CXODListCtrl* self) {
        return (CMapStringToOb*)((nint)self + 532);
    }

    /// <summary>
    /// Like the list-control setters, these store values at fixed offsets. The menu pointer is
    /// kept, not copied.
    /// </summary>
    internal static unsafe void SetPopupItemId(CXTreeCtrl* self, int nPopupItemID) {
        *(int*)((nint)self + 116) = nPopupItemID;
    }

    internal static unsafe void SetTreeItemMenu(CXTreeCtrl* self, CMenu* pMenuItem) {
        *(int*)((nint)self + 124) = (int)pMenuItem;
    }

    internal static unsafe void SetTreeMenuBarId(CXTreeCtrl* self, int nMenuBarID) {
        *(int*)((nint)self + 120) = nMenuBarID;
    }

    internal static short GetBoolType() {
        return 11;
    }

    /// <summary>
    /// The theme stubs report no theme. Open returns null, the Close and Draw calls return a
    /// negative HRESULT, and the Is-checks return 0.
    /// </summary>
    internal static unsafe void* OpenThemeDataStub(HWND__* hwnd, char* pszClassList) {
        return null;
    }

    internal static unsafe int CloseThemeDataStub(void* hTheme) {
        return -2147467259;
    }

    internal static unsafe int DrawThemeBackgroundStub(void* hTheme, HDC__* hdc, int iPartId, int iStateId, tagRECT* pRect, tagRECT* pClipRect) {
        return -2147467259;
    }

    internal static unsafe int DrawThemeTextStub(void* hTheme, HDC__* hdc, int iPartId, int iStateId, char* pszText, int cchText, uint dwTextFlags, uint dwTextFlags2, tagRECT* pRect) {
        return -2147467259;
    }

    internal static int IsThemeActiveStub() {
        return 0;
    }

    internal static int IsAppThemedStub() {
        return 0;
    }

    /// <summary>
    /// Copies only the field at offset 4; the word at offset 0 of self is left as it was.
    /// </summary>
    internal static unsafe CThemeHelperST* CopyThemeHelper(CThemeHelperST* self, CThemeHelperST* other) {
        *(int*)((nint)self + 4) = *(int*)((nint)other + 4);
        return self;
    }

    /// <summary>
    /// Bit 0 of flags decides whether the memory is released after destruction as well. Without it
    /// only the destructor runs, as for objects held inside another object.
    /// </summary>
    internal static unsafe void* DeleteThemeHelper(CThemeHelperST* self, uint flags) {
        edv(self);
        if ((flags & 1u) != 0u) {
            delete(self);
        }
        return self;
    }

    /// <summary>
    /// Reads the ID list pointer at offset 32; GetCurrentItemIdList reads the same slot.
    /// </summary>
    internal static unsafe _ITEMIDLIST* GetItemIdList(CSHBrowseForFolder* self) {
        return (_ITEMIDLIST*)*(int*)((nint)self + 32);
    }

    internal static unsafe void SetInitialItemIdList(CSHBrowseForFolder* self, _ITEMIDLIST* lpItemIdList) {
        *(int*)((nint)self + 28) = (int)lpItemIdList;
    }

    internal static unsafe void SetBrowseWindow(CSHBrowseForFolder* self, HWND__* hWnd) {
        *(int*)((nint)self + 24) = (int)hWnd;
    }

    /// <summary>
    /// Every browse-window message goes to the handle stored at offset 24 by SetBrowseWindow. It
    /// must be set before these calls, or the message targets a null window.
    /// </summary>
    internal static unsafe void EnableOk(CSHBrowseForFolder* self, int bEnable) {
        SendMessage((HWND__*)*(int*)((nint)self + 24), 1125u, 0u, bEnable);
    }

    /// <summary>
    /// This overload passes wParam 0 with an ID-list pointer. The string overload below passes
    /// wParam 1 with a path, and the receiver uses wParam to tell the two apart.
    /// </summary>
    internal static unsafe void SetSelection(CSHBrowseForFolder* self, _ITEMIDLIST* lpItemIdList) {
        SendMessage((HWND__*)*(int*)((nint)self + 24), 1126u, 0u, (int)lpItemIdList);
    }

    internal static unsafe void SetSelection(CSHBrowseForFolder* self, sbyte* szPath) {
        SendMessage((HWND__*)*(int*)((nint)self + 24), 1126u, 1u, (int)szPath);
    }

    internal static unsafe void SetStatusText(CSHBrowseForFolder* self, sbyte* szText) {
        SendMessage((HWND__*)*(int*)((nint)self + 24), 1124u, 0u, (int)szText);
    }

    /// <summary>
    /// The title and name buffers are embedded at offsets 8 and 16 and are returned by address.
    /// </summary>
    internal static unsafe ATL.bl* GetTitleBuffer(CSHBrowseForFolder* self) {
        return (ATL.bl*)((nint)self + 8);
    }

    internal static unsafe ATL.bl* GetNameBuffer(CSHBrowseForFolder* self) {
        return (ATL.bl*)((nint)self + 16);
    }

    internal static unsafe int GetFlags(CSHBrowseForFolder* self) {
        return *(int*)((nint)self + 12);
    }

    internal static unsafe _ITEMIDLIST* GetCurrentItemIdList(CSHBrowseForFolder* self) {
        return (_ITEMIDLIST*)*(int*)((nint)self + 32);
    }

    internal static unsafe _ITEMIDLIST* GetInitialItemIdList(CSHBrowseForFolder* self) {
        return (_ITEMIDLIST*)*(int*)((nint)self + 28);
    }

    /// <summary>
    /// Uses the path-string overload of SetSelection with the text held at offset 72. It needs the
    /// browse window already set, as the other message helpers do.
    /// </summary>
    internal static unsafe void SelectInitialPath(CTrsfBrowse* self) {
        SetSelection((CSHBrowseForFolder*)self, ebv((ATL.fm*)((nint)self + 72)));
    }

    /// <summary>
    /// Copies the base browse-dialog part first, then the extra field at offset 72.
    /// </summary>
    internal static unsafe CTrsfBrowse* CopyTrsfBrowse(CTrsfBrowse* self, CTrsfBrowse* other) {
        cub((CSHBrowseForFolder*)self, (CSHBrowseForFolder*)other);
        ecb((ATL.bl*)((nint)self + 72), (ATL.bl*)((nint)other + 72));
        return self;
    }

    internal static unsafe int GetMaskState(CMaskEdit* self) {
        return *(int*)((nint)self + 160);
    }

    /// <summary>
    /// The edit initialisers below each pass fixed arguments to their own setup routine; they keep
    /// no state of their own.
    /// </summary>
    internal static unsafe void InitMaskEdit(CMaskEdit* self) {
        eer(self, 0, 0, 1);
    }

    internal static unsafe sbyte* GetBankText(CBankEdit* self) {
        return ebv((ATL.fm*)((nint)self + 168));
    }

    internal static unsafe void InitBankEdit(CBankEdit* self) {
        efs(self, 1);
    }

    internal static unsafe sbyte* GetIbanText(CIBANEdit* self) {
        return ebv((ATL.fm*)((nint)self + 168));
    }

    internal static unsafe void InitIbanEdit(CIBANEdit* self) {
        efq(self, 1);
    }

    internal static unsafe void InitVatEdit(CVATEdit* self) {
        eea(self, 1);
    }

    internal static unsafe void InitVcsEdit(CVCSEdit* self) {
        efn(self, 1);
    }

    internal static unsafe void InitVcsEuroEdit(CVCSEuroEdit* self) {
        edl(self, 1);
    }

    internal static unsafe void InitDateEdit(CDateEdit* self) {
        edu(self, 1);
    }

    internal static unsafe void SetInsertThousandsSeparator(CRealEdit* self, int bInsertThousandsSeparator) {
        *(int*)((nint)self + 220) = bInsertThousandsSeparator;
    }

    internal static unsafe void InitRealEdit(CRealEdit* self) {
        efd(self, 1, 15, 2);
    }

    /// <summary>
    /// A CIntEdit is passed as a CRealEdit to cuv, so the two must share the layout cuv reads.
    /// </summary>
    internal static unsafe void ReleaseIntEdit(CIntEdit* self) {
        cuv((CRealEdit*)self);
    }

    internal static unsafe void InitIntEdit(CIntEdit* self) {
        efi(self, 1, 10);
    }

    internal static unsafe void InitFilterEdit(CFilterEdit* self) {
        eek(self, 1);
    }

    internal static unsafe void InitCreditorEdit(CCreditorEdit* self) {
        edj(self, 1);
    }

    internal static unsafe void InitDomEdit(CDomEdit* self) {
        eec(self, 1);
    }

    /// <summary>
    /// The string is the first member, so freeing it reuses FreeBstr directly.
    /// </summary>
    internal static unsafe void FreeStringDispId(ATL.CComTypeInfoHolder.stringdispid* self) {
        FreeBstr((ATL.CComBSTR*)self);
    }

    /// <summary>
    /// Stores the window and progress-control pointers without taking ownership; the caller keeps
    /// them alive for the whole download.
    /// </summary>
    internal static unsafe void SetDownloadWindow(CFileDownloadSession* self, CWnd* pWnd) {
        *(int*)((nint)self + 20) = (int)pWnd;
    }

    internal static unsafe void SetProgressControl(CFileDownloadSession* self, CProgressCtrl* pWnd) {
        *(int*)((nint)self + 24) = (int)pWnd;
    }

    internal static unsafe int GetForceReload(CFileDownload* self) {
        return *(int*)((nint)self + 16);
    }

    internal static unsafe void SetForceReload(CFileDownload* self, int bForceReload) {
        *(int*)((nint)self + 16) = bForceReload;
    }

    /// <summary>
    /// Readiness is always reported as 1, and ShouldAcceptImage always returns 0, whatever image
    /// info is passed.
    /// </summary>
    internal static unsafe int IsTwainReady(CTwain* self) {
        return 1;
    }

    internal static unsafe int ShouldAcceptImage(CTwain* self, TW_IMAGEINFO* info) {
        return 0;
    }

    internal static unsafe void SetQuietScan(CTwain* self, int bQuietScan) {
        *(int*)((nint)self + 380) = bQuietScan;
    }

    internal static unsafe short GetTwainState(CTwain* self) {
        return *(short*)((nint)self + 372);
    }

    internal static unsafe int GetTwainValueA(CTwain* self) {
        return *(int*)((nint)self + 44);
    }

    /// <summary>
    /// A source counts as open only when both slots, at offsets 8 and 12, are non-zero; either one
    /// being zero returns 0.
    /// </summary>
    internal static unsafe int IsSourceOpen(CTwain* self) {
        int isOpen;
        if (*(int*)((nint)self + 8) != 0 && *(int*)((nint)self + 12) != 0) {
            isOpen = 1;
        } else {
            isOpen = 0;
        }
        return isOpen;
    }

    internal static unsafe int GetTwainValueB(CTwain* self) {
        return *(int*)((nint)self + 392);
    }

    internal static unsafe int GetTwainValueC(CTwain* self) {
        return *(int*)((nint)self + 404);
    }

    internal static unsafe int GetQuietScan(CTwain* self) {
        return *(int*)((nint)self + 380);
    }

    internal static unsafe int GetTwainValueD(CTwain* self) {
        return *(int*)((nint)self + 384);
    }

    internal static unsafe int GetTwainValueE(CTwain* self) {
        return *(int*)((nint)self + 408);
    }

    internal static unsafe void ResetTwain(CTwain* self) {
        efb(self, 0);
    }

    internal static unsafe void DestructSpinButton(CCustomItemSpinInplaceButton* self) {
        ees((CSpinButtonCtrl*)self);
    }

    /// <summary>
    /// Same rule as the other delete helpers: destruct always, and free the memory only when bit 0
    /// of flags is set.
    /// </summary>
    internal static unsafe void* DeleteSpinButton(CCustomItemSpinInplaceButton* self, uint flags) {
        // The pointer returned is the same whether or not it was freed. After a call with bit 0
        // set, it must not be used again.
        DestructSpinButton(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe void DestructItemEdit(CCustomItemEdit* self) {
        ect((CXTPPropertyGridItem*)self);
    }

    internal static unsafe void* DeleteItemEdit(CCustomItemEdit* self, uint flags) {
        DestructItemEdit(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe void* DeleteCheckBox(CInplaceCheckBox* self, uint flags) {
        cwl(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe void DestructItemChilds(CCustomItemChilds* self) {
        ect((CXTPPropertyGridItem*)self);
    }

    internal static unsafe void DestructItemColor(CCustomItemColor* self) {
        edm((CXTPPropertyGridItemColor*)self);
    }

    internal static unsafe void DestructUpperCaseEdit(CInplaceUpperCase* self) {
        edg((CXTPPropertyGridInplaceEdit*)self);
    }

    internal static unsafe void* DeleteUpperCaseEdit(CInplaceUpperCase* self, uint flags) {
        DestructUpperCaseEdit(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe CXTPPropertyGridInplaceEdit* GetUpperCaseEdit(CCustomItemUpperCase* self) {
        return (CXTPPropertyGridInplaceEdit*)((nint)self + 224);
    }

    internal static unsafe void* DeleteUpperCaseItem(CCustomItemUpperCase* self, uint flags) {
        cxb(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe void DestructItemMenu(CCustomItemMenu* self) {
        ect((CXTPPropertyGridItem*)self);
    }

    internal static unsafe void* DeleteItemMenu(CCustomItemMenu* self, uint flags) {
        DestructItemMenu(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe void* DeleteSlider(CInplaceSlider* self, uint flags) {
        cxj(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe void DestructInplaceButton(CInplaceButton* self) {
        ede((CXTButton*)self);
    }

    internal static unsafe void* DeleteInplaceButton(CInplaceButton* self, uint flags) {
        DestructInplaceButton(self);
        if ((flags & 1u) != 0u) {
            FreeObject(self);
        }
        return self;
    }

    internal static unsafe sbyte* GetKeyText(CEditKeyDlg* self) {
        return ebv((ATL.fm*)((nint)self + 272));
    }

    internal static unsafe void OnParamDialogEvent1(CParamDialog* self) {
    }

    internal static unsafe void OnParamDialogEvent2(CParamDialog* self) {
    }

    internal static unsafe void OnParamDialogEvent3(CParamDialog* self) {
    }

    internal static unsafe void OnParamDialogEvent4(CParamDialog* self) {
    }

    /// <summary>
    /// Calls efp with all three arguments zero.
    /// </summary>
    internal static unsafe void ResetParamDialog(CParamDialog* self) {
        efp(self, 0u, 0, 0u);
    }

    internal static unsafe int ParamSheetDefault(CParamSheet* self) {
        return 1;
    }

    internal static unsafe void OnParamPageEvent1(CParamPage* self) {
    }

    internal static unsafe void OnParamPageEvent2(CParamPage* self) {
    }

    internal static unsafe void OnParamPageEvent3(CParamPage* self) {
    }

    /// <summary>
    /// Sends command 10402 through edp with 0 and 1 as the other arguments.
    /// </summary>
    internal static unsafe void SendParamPageCommand(CParamPage* self) {
        edp(self, 10402u, 0u, 1);
    }
}
