internal partial class Module1
{
    /// <summary>
    /// Like the other one-line methods down to cze (except czb), this forwards the list pointer to
    /// a single helper and passes zero for every other argument, so callers need only the pointer.
    /// The argument count differs per helper: cyt passes three extra zeros and cze passes one.
    /// </summary>
    internal static unsafe void cyf(CParamAmortGroupList* self)
    {
        efe(self, 0u, 0);
    }
    internal static unsafe void cyg(CParamAmortList* self)
    {
        ecj(self, 0u, 0);
    }
    internal static unsafe void cyh(CParamAmortLocList* self)
    {
        eez(self, 0u, 0);
    }
    internal static unsafe void cyi(CParamBankStatList* self)
    {
        edh(self, 0u, 0);
    }
    internal static unsafe void cyj(CParamBankStatModelList* self)
    {
        eep(self, 0u, 0);
    }
    /// <summary>
    /// Runs cyl on the object first. It then passes the same pointer to cnv only when bit 0 of
    /// flags is set; the other flag bits are ignored, and self is returned either way. For example,
    /// flags 3 reaches cnv and flags 2 does not. daa and dfk follow the same pattern.
    /// </summary>
    internal static unsafe void* cym(CItemCrcy* self, uint flags)
    {
        cyl(self);
        if ((flags & 1u) != 0u)
        {
            cnv(self);
        }
        return self;
    }
    internal static unsafe void cyo(CParamCrcyList* self)
    {
        efl(self, 0u, 0);
    }
    internal static unsafe void cyp(CParamDescriptionList* self)
    {
        eel(self, 0u, 0);
    }
    internal static unsafe void cyq(CParamDepotList* self)
    {
        ecp(self, 0u, 0);
    }
    internal static unsafe void cyr(CParamDocStatusList* self)
    {
        ecz(self, 0u, 0);
    }
    internal static unsafe void cys(CParamDNACodeList* self)
    {
        edz(self, 0u, 0);
    }
    internal static unsafe void cyt(CParamDiffList* self)
    {
        eei(self, 0u, 0, 0u);
    }
    internal static unsafe void cyu(CParamDueList* self)
    {
        eed(self, 0u, 0);
    }
    internal static unsafe void cyw(CParamIntrastatList* self)
    {
        eeg(self, 0u, 0);
    }
    internal static unsafe void cyx(CParamLabelList* self)
    {
        ecq(self, 0u, 0);
    }
    internal static unsafe void cyy(CParamLightPayList* self)
    {
        eeh(self, 0u, 0);
    }
    internal static unsafe void cza(CParamPayList* self)
    {
        edc(self, 0u, 0);
    }
    /// <summary>
    /// Unlike the neighbouring forwarders, this passes the fixed values 10526, 0 and 1 to edi
    /// rather than zeros. Changing them changes what edi receives for every caller of czb.
    /// </summary>
    internal static unsafe void czb(CParamPageStock* self)
    {
        edi(self, 10526u, 0u, 1);
    }
    internal static unsafe void czc(CParamUnitList* self)
    {
        edk(self, 0u, 0);
    }
    internal static unsafe void czd(CParamPriceList* self)
    {
        efh(self, 0u, 0);
    }
    internal static unsafe void cze(CParamRemunerationList* self)
    {
        ecy(self, 0);
    }
    /// <summary>
    /// Reads the 32-bit field at byte offset 3152 of the page. The offset must match the native
    /// layout of CParamAmortAcctPg.
    /// </summary>
    internal static unsafe int czf(CParamAmortAcctPg* self)
    {
        return *(int*)((nint)self + 3152);
    }
    /// <summary>
    /// czg, czh and czi read ints at offsets 224, 232 and 236 of the sheet, and czj reads a pointer
    /// at 216; offset 228 is not read by any of them, so the fields used here are not contiguous.
    /// </summary>
    internal static unsafe int czg(CParamAmortSheet* self)
    {
        return *(int*)((nint)self + 224);
    }
    internal static unsafe int czh(CParamAmortSheet* self)
    {
        return *(int*)((nint)self + 232);
    }
    internal static unsafe int czi(CParamAmortSheet* self)
    {
        return *(int*)((nint)self + 236);
    }
    internal static unsafe CAmortParam* czj(CParamAmortSheet* self)
    {
        return *(CAmortParam**)((nint)self + 216);
    }
    internal static unsafe void czn(CStockParamDocTextList* self)
    {
        eem(self, 0u, 0);
    }
    /// <summary>
    /// czo reads the int at offset 1500 of the group dialog, and czq reads the int at offset 1652
    /// of the order dialog.
    /// </summary>
    internal static unsafe int czo(CStockParamRebateGroupDlg* self)
    {
        return *(int*)((nint)self + 1500);
    }
    /// <summary>
    /// czp and czr each pass 0 as the single extra argument to their helper.
    /// </summary>
    internal static unsafe void czp(CStockParamRebateGroupDlg* self)
    {
        edw(self, 0);
    }
    internal static unsafe int czq(CStockParamRebateOrderDlg* self)
    {
        return *(int*)((nint)self + 1652);
    }
    internal static unsafe void czr(CStockParamRebateOrderDlg* self)
    {
        eew(self, 0);
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std._Exception_ptr* czs(std._Exception_ptr* self, std._Exception_ptr* _Rhs)
    {
        __ExceptionPtrCopy(self, _Rhs);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std._Iterator_base12* czt(std._Iterator_base12* self, std._Iterator_base12* _Right)
    {
        *(int*)self = 0;
        *(int*)((nint)self + 4) = 0;
        czu(self, _Right);
        return self;
    }
    /// <summary>
    /// Has no body, so calling it does nothing to the iterator.
    /// </summary>
    internal static unsafe void czw(std._Iterator_base12* self)
    {
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe std.ex* czx(std.ex* self, std.ex* other)
    {
        return self;
    }
    /// <summary>
    /// Steps self back by 236 bytes before calling efr, so efr gets the address 236 bytes before
    /// the one the event delivers. The sender and e arguments are not used. czz does the same with
    /// eeq.
    /// </summary>
    internal static unsafe void czy(Microsoft.VisualC.MFC.CWinFormsControlSite* self, object sender, System.EventArgs e)
    {
        efr((Microsoft.VisualC.MFC.CWinFormsControlSite*)((nint)self - 236));
    }
    internal static unsafe void czz(Microsoft.VisualC.MFC.CWinFormsControlSite* self, object sender, System.EventArgs e)
    {
        eeq((COleControlSite*)((nint)self - 236));
    }
    internal static unsafe void* daa(CStockJrnlDeliveryPg2* self, uint flags)
    {
        dag(self);
        if ((flags & 1u) != 0u)
        {
            cnv(self);
        }
        return self;
    }
    /// <summary>
    /// dac returns what dfn produces. dah returns what dai produces and never uses its self
    /// argument.
    /// </summary>
    internal static unsafe CRuntimeClass* dac()
    {
        return dfn();
    }
    internal static unsafe AFX_MSGMAP* dah(CStockJrnlDeliveryPg2* self)
    {
        return dai();
    }
    /// <summary>
    /// Runs dfr first, which binds all the controls, and then exchanges five values. The int at
    /// offset 8760 is used as a base address, and each value sits at a fixed distance from it, 36
    /// bytes apart: 312, 348, 384, 420 and 456. All five IDs used here (1033, 1051, 4635, 4637,
    /// 4639) are among the members that dfw and dga handle.
    /// </summary>
    internal static unsafe void daj(CStockJrnlDeliveryPg2* self, CDataExchange* pDX)
    {
        dfr((CStockJrnlDocPage*)self, pDX);
        DDX_Text(pDX, 1033, *(int*)((nint)self + 8760) + 312);
        // ID 1051 goes through DDX_CBString, while the other four IDs go through DDX_Text.
        DDX_CBString(pDX, 1051, *(int*)((nint)self + 8760) + 348);
        DDX_Text(pDX, 4635, *(int*)((nint)self + 8760) + 384);
        DDX_Text(pDX, 4637, *(int*)((nint)self + 8760) + 420);
        DDX_Text(pDX, 4639, *(int*)((nint)self + 8760) + 456);
    }
    /// <summary>
    /// dal, dam and dan have empty bodies, so calling them has no effect.
    /// </summary>
    internal static unsafe void dal(CStockJrnlDeliveryPg2* self)
    {
    }
    internal static unsafe void dam(CStockJrnlDeliveryPg2* self)
    {
    }
    internal static unsafe void dan(CStockJrnlDeliveryPg2* self)
    {
    }
    /// <summary>
    /// Hands lp to dbe, with self viewed as ATL.fe, and returns self.
    /// </summary>
    internal static unsafe ATL.bq* das(ATL.bq* self, IUnknown* lp)
    {
        dbe((ATL.fe*)self, lp);
        return self;
    }
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool dau(ATL.bl* str1, sbyte* psz2)
    {
        int equal;
        if (ece(str1, psz2) == 0)
        {
            equal = 1;
        }
        else
        {
            equal = 0;
        }
        return equal != 0;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe gn* dav(gn* self, gn* cp)
    {
        *(int*)self = *(int*)cp;
        dbf(self);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe gs* daw(gs* self, gs* cp)
    {
        *(int*)self = *(int*)cp;
        dbg(self);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe gt* dax(gt* self, gt* cp)
    {
        *(int*)self = *(int*)cp;
        dbh(self);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe gv* day(gv* self, gv* other)
    {
        *(float*)self = *(float*)other;
        *(float*)((nint)self + 4) = *(float*)((nint)other + 4);
        *(float*)((nint)self + 8) = *(float*)((nint)other + 8);
        *(float*)((nint)self + 12) = *(float*)((nint)other + 12);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe hw* daz(hw* self, hw* point)
    {
        *(double*)self = *(double*)point;
        *(double*)((nint)self + 8) = *(double*)((nint)point + 8);
        *(double*)((nint)self + 16) = *(double*)((nint)point + 16);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe hx* dba(hx* self, hx* other)
    {
        *(float*)self = *(float*)other;
        *(float*)((nint)self + 4) = *(float*)((nint)other + 4);
        return self;
    }
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe ATL.dx* dbb(ATL.dx* self, ATL.dx* lp)
    {
        dbi((ATL.ki*)self, *(int*)lp);
        return self;
    }

    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe kv* dbd(kv* self, kv* source)
    {
        nint handleValue = new System.IntPtr(*(int*)source);
        System.IntPtr copy;
        System.Runtime.InteropServices.GCHandle sourceHandle = (System.Runtime.InteropServices.GCHandle)handleValue;
        copy = (nint)System.Runtime.InteropServices.GCHandle.Alloc(sourceHandle.Target);
        *(void**)self = copy.ToPointer();
        return self;
    }
    /// <summary>
    /// Forwards to dbj and does nothing else.
    /// </summary>
    internal static unsafe void dbk(gn* self)
    {
        dbj(self);
    }
    /// <summary>
    /// Moves nCount 32-bit elements between pElements and the archive. If nCount is nonzero and
    /// pElements is null, it throws through AfxThrowInvalidArgException. With nCount 0, a null
    /// pointer is accepted and nothing is transferred. dbw and dbx repeat this logic for pointer
    /// arrays and int arrays.
    /// </summary>
    internal static unsafe void dbt(CArchive* ar, uint* pElements, int nCount)
    {
        uint readLeft, writeLeft, readChunk;
        uint* readPos;
        uint writeChunk;
        uint* writePos;
        int argsOk;
        if (nCount != 0 && pElements == null)
        {
            argsOk = 0;
        }
        else
        {
            argsOk = 1;
        }
        if (argsOk == 0)
        {
            AfxThrowInvalidArgException();
        }
        // A nonzero cny(ar) selects the ecg branch, otherwise coa is used. Both receive a byte
        // count, not an element count.
        if (cny(ar) != 0)
        {
            writeLeft = (uint)nCount;
            writePos = pElements;
            while (writeLeft > 0u)
            {
                uint limited;
                // Each pass is capped at 536870911 elements so that chunk times 4 stays in range:
                // 536870911 * 4 = 2147483644, which also fits the int cast used to advance the
                // pointer. For nCount 10 there is one pass of 40 bytes. For nCount 600000000 there
                // are two passes, 536870911 elements and then 63129089.
                if (writeLeft < 536870911u)
                {
                    limited = writeLeft;
                }
                else
                {
                    limited = 536870911u;
                }
                writeChunk = limited;
                ecg(ar, writePos, writeChunk * 4u);
                writeLeft -= writeChunk;
                // Advances by the bytes just handled, so the next chunk starts right after them.
                writePos = (uint*)((nint)writePos + (int)(writeChunk * 4u));
            }
        }
        else
        {
            readLeft = (uint)nCount;
            readPos = pElements;
            // Chunks the coa direction exactly as the ecg branch does.
            while (readLeft > 0u)
            {
                uint limited;
                if (readLeft < 536870911u)
                {
                    limited = readLeft;
                }
                else
                {
                    limited = 536870911u;
                }
                readChunk = limited;
                coa(ar, readPos, readChunk * 4u);
                readLeft -= readChunk;
                readPos = (uint*)((nint)readPos + (int)(readChunk * 4u));
            }
        }
    }
    /// <summary>
    /// Writes newValue into the slot whose address dce returns for key. Whatever pointer was in
    /// that slot before is simply replaced.
    /// </summary>
    internal static unsafe void dbu(lm* self, uint key, CXTPImageManagerIcon* newValue)
    {
        *(CXTPImageManagerIcon**)dce(self, key) = newValue;
    }
    /// <summary>
    /// Follows the same steps as dbt. Each pointer element is counted as 4 bytes, just as dbt
    /// counts its elements.
    /// </summary>
    internal static unsafe void dbw(CArchive* ar, CXTPImageManagerIcon** pElements, int nCount)
    {
        uint readLeft, writeLeft, readChunk;
        CXTPImageManagerIcon** readPos;
        uint writeChunk;
        CXTPImageManagerIcon** writePos;
        int argsOk;
        if (nCount != 0 && pElements == null)
        {
            argsOk = 0;
        }
        else
        {
            argsOk = 1;
        }
        if (argsOk == 0)
        {
            AfxThrowInvalidArgException();
        }
        if (cny(ar) != 0)
        {
            writeLeft = (uint)nCount;
            writePos = pElements;
            while (writeLeft > 0u)
            {
                uint limited;
                if (writeLeft < 536870911u)
                {
                    limited = writeLeft;
                }
                else
                {
                    limited = 536870911u;
                }
                writeChunk = limited;
                ecg(ar, writePos, writeChunk * 4u);
                writeLeft -= writeChunk;
                writePos = (CXTPImageManagerIcon**)((nint)writePos + (int)(writeChunk * 4u));
            }
        }
        else
        {
            readLeft = (uint)nCount;
            readPos = pElements;
            while (readLeft > 0u)
            {
                uint limited;
                if (readLeft < 536870911u)
                {
                    limited = readLeft;
                }
                else
                {
                    limited = 536870911u;
                }
                readChunk = limited;
                coa(ar, readPos, readChunk * 4u);
                readLeft -= readChunk;
                readPos = (CXTPImageManagerIcon**)((nint)readPos + (int)(readChunk * 4u));
            }
        }
    }
    /// <summary>
    /// Follows the same steps as dbt, for int elements.
    /// </summary>
    internal static unsafe void dbx(CArchive* ar, int* pElements, int nCount)
    {
        uint readLeft, writeLeft, readChunk;
        int* readPos;
        uint writeChunk;
        int* writePos;
        int argsOk;
        if (nCount != 0 && pElements == null)
        {
            argsOk = 0;
        }
        else
        {
            argsOk = 1;
        }
        if (argsOk == 0)
        {
            AfxThrowInvalidArgException();
        }
        if (cny(ar) != 0)
        {
            writeLeft = (uint)nCount;
            writePos = pElements;
            while (writeLeft > 0u)
            {
                uint limited;
                if (writeLeft < 536870911u)
                {
                    limited = writeLeft;
                }
                else
                {
                    limited = 536870911u;
                }
                writeChunk = limited;
                ecg(ar, writePos, writeChunk * 4u);
                writeLeft -= writeChunk;
                writePos = (int*)((nint)writePos + (int)(writeChunk * 4u));
            }
        }
        else
        {
            readLeft = (uint)nCount;
            readPos = pElements;
            while (readLeft > 0u)
            {
                uint limited;
                if (readLeft < 536870911u)
                {
                    limited = readLeft;
                }
                else
                {
                    limited = 536870911u;
                }
                readChunk = limited;
                coa(ar, readPos, readChunk * 4u);
                readLeft -= readChunk;
                readPos = (int*)((nint)readPos + (int)(readChunk * 4u));
            }
        }
    }
    /// <summary>
    /// Throws through AfxThrowInvalidArgException when either pointer is null. Otherwise it returns
    /// 1 when the two ints are equal and 0 when they are not. dcj does the same for uint values.
    /// </summary>
    internal static unsafe int dbz(int* pElement1, int* pElement2)
    {
        int argsOk;
        if (pElement1 != null && pElement2 != null)
        {
            argsOk = 1;
        }
        else
        {
            argsOk = 0;
        }
        if (argsOk == 0)
        {
            AfxThrowInvalidArgException();
        }
        int equal;
        if (*pElement1 == *pElement2)
        {
            equal = 1;
        }
        else
        {
            equal = 0;
        }
        return equal;
    }
    /// <summary>
    /// dcc treats the association as its pair and runs dcd. dcd calls eca on the member at offset 4
    /// and leaves the word at offset 0 as is.
    /// </summary>
    internal static unsafe void dcc(sr.CAssoc* self)
    {
        dcd((sr.CPair*)self);
    }
    internal static unsafe void dcd(sr.CPair* self)
    {
        eca((ATL.bl*)((nint)self + 4));
    }
    /// <summary>
    /// First frees any existing table at offset 4 through eeb and clears the field, so a repeated
    /// call never keeps the old table. When bAllocNow is zero, only the size at offset 8 changes
    /// and the table field stays zero. dck does the same for sr.
    /// </summary>
    internal static unsafe void dcg(lm* self, uint hashSize, int bAllocNow)
    {
        if (*(int*)((nint)self + 4) != 0)
        {
            eeb(*(int*)((nint)self + 4));
            *(int*)((nint)self + 4) = 0;
        }
        if (bAllocNow != 0)
        {
            uint count = hashSize;
            uint byteCount;
            // The byte count is hashSize * 4. Above 1073741823 that product would overflow uint,
            // so the request is pinned to uint.MaxValue instead. Example: hashSize 17 requests 68
            // bytes, and hashSize 1073741824 requests 4294967295.
            if (count <= 1073741823u)
            {
                byteCount = count * 4u;
            }
            else
            {
                byteCount = uint.MaxValue;
            }
            lm.CAssoc** table = (lm.CAssoc**)eff(byteCount);
            *(lm.CAssoc***)((nint)self + 4) = table;
            int allocated;
            if (*(int*)((nint)self + 4) != 0)
            {
                allocated = 1;
            }
            else
            {
                allocated = 0;
            }
            // A zero result from eff throws through AfxThrowInvalidArgException, so memset is
            // reached only with a nonzero table.
            if (allocated == 0)
            {
                AfxThrowInvalidArgException();
            }
            // Zeroes all hashSize four-byte slots, so every entry of the new table starts at zero.
            memset(*(int*)((nint)self + 4), 0, hashSize * 4u);
        }
        *(int*)((nint)self + 8) = (int)hashSize;
    }
    internal static unsafe int dcj(uint* pElement1, uint* pElement2)
    {
        int argsOk;
        if (pElement1 != null && pElement2 != null)
        {
            argsOk = 1;
        }
        else
        {
            argsOk = 0;
        }
        if (argsOk == 0)
        {
            AfxThrowInvalidArgException();
        }
        int equal;
        if (*(int*)pElement1 == *(int*)pElement2)
        {
            equal = 1;
        }
        else
        {
            equal = 0;
        }
        return equal;
    }
    internal static unsafe void dck(sr* self, uint hashSize, int bAllocNow)
    {
        if (*(int*)((nint)self + 4) != 0)
        {
            eeb(*(int*)((nint)self + 4));
            *(int*)((nint)self + 4) = 0;
        }
        if (bAllocNow != 0)
        {
            uint count = hashSize;
            uint byteCount;
            if (count <= 1073741823u)
            {
                byteCount = count * 4u;
            }
            else
            {
                byteCount = uint.MaxValue;
            }
            sr.CAssoc** table = (sr.CAssoc**)eff(byteCount);
            *(sr.CAssoc***)((nint)self + 4) = table;
            int allocated;
            if (*(int*)((nint)self + 4) != 0)
            {
                allocated = 1;
            }
            else
            {
                allocated = 0;
            }
            if (allocated == 0)
            {
                AfxThrowInvalidArgException();
            }
            memset(*(int*)((nint)self + 4), 0, hashSize * 4u);
        }
        *(int*)((nint)self + 8) = (int)hashSize;
    }
    /// <summary>
    /// dcn and dco prepare an association by running the pair setup on it. dcp only writes the key
    /// at offset 0. dcq writes the key and then calls ebz on the member at offset 4.
    /// </summary>
    internal static unsafe lm.CAssoc* dcn(lm.CAssoc* self, uint key)
    {
        dcp((lm.CPair*)self, key);
        return self;
    }
    internal static unsafe sr.CAssoc* dco(sr.CAssoc* self, int key)
    {
        dcq((sr.CPair*)self, key);
        return self;
    }
    internal static unsafe lm.CPair* dcp(lm.CPair* self, uint keyval)
    {
        *(int*)self = (int)keyval;
        return self;
    }
    internal static unsafe sr.CPair* dcq(sr.CPair* self, int keyval)
    {
        *(int*)self = keyval;
        ebz((ATL.bl*)((nint)self + 4));
        return self;
    }
    internal static unsafe void* dee(uint nSize)
    {
        return @new(nSize);
    }
    /// <summary>
    /// Reads the pointer at offset 4 of the block that AfxGetModuleState returns.
    /// </summary>
    internal static unsafe CWinApp* AfxGetApp()
    {
        return *(CWinApp**)((nint)AfxGetModuleState() + 4);
    }
    /// <summary>
    /// Sends message 322 to the window handle held at offset 32. nStartChar goes in the low 16 bits
    /// of the last argument and nEndChar in the high 16 bits. Example: start 2 and end 5 give 5
    /// &lt;&lt; 16 | 2 = 327682. Both values are masked to 16 bits, so -1 becomes 65535.
    /// </summary>
    internal static unsafe int del(CComboBox* self, int nStartChar, int nEndChar)
    {
        return SendMessage(*(int*)((nint)self + 32), 322u, 0u, (ushort)(nStartChar & 65535) | (ushort)(nEndChar & 65535) << 16);
    }
    /// <summary>
    /// dem and den send messages 323 and 331 to the same handle. dem passes lpszString as the last
    /// argument and returns the result of SendMessage; den discards the result.
    /// </summary>
    internal static unsafe int dem(CComboBox* self, sbyte* lpszString)
    {
        return SendMessage(*(int*)((nint)self + 32), 323u, 0u, lpszString);
    }
    internal static unsafe void den(CComboBox* self)
    {
        SendMessage(*(int*)((nint)self + 32), 331u, 0u, 0);
    }
    /// <summary>
    /// Passes nChars as the third SendMessage argument and 0 as the last.
    /// </summary>
    internal static unsafe void deq(CEdit* self, int nChars)
    {
        SendMessage(*(int*)((nint)self + 32), 197u, (uint)nChars, 0);
    }
    /// <summary>
    /// Always sends 177 with the start and end positions. Only when bNoScroll is zero does it send
    /// 183 as a second message.
    /// </summary>
    internal static unsafe void der(CEdit* self, int nStartChar, int nEndChar, int bNoScroll)
    {
        SendMessage(*(int*)((nint)self + 32), 177u, (uint)nStartChar, nEndChar);
        if (bNoScroll == 0)
        {
            SendMessage(*(int*)((nint)self + 32), 183u, 0u, 0);
        }
    }
    /// <summary>
    /// Stores the span value and sets the int at offset 8 to 0 before calling cph, so cph sees the
    /// new value and the cleared field.
    /// </summary>
    internal static unsafe ATL.COleDateTimeSpan* cpe(ATL.COleDateTimeSpan* self, double dblSpanSrc)
    {
        *(double*)self = dblSpanSrc;
        *(int*)((nint)self + 8) = 0;
        cph(self);
        return self;
    }
    [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.U1)]
    internal static unsafe bool des(ATL.COleDateTime* self, _SYSTEMTIME* sysTime)
    {
        int converted;
        if ((int)cpk(self) == 0 && VariantTimeToSystemTime(*(double*)self, sysTime) != 0)
        {
            converted = 1;
        }
        else
        {
            converted = 0;
        }
        return converted != 0;
    }
    /// <summary>
    /// Throws through AfxThrowDBException with nRetCode, the database and the int at offset 88 of
    /// the database object.
    /// </summary>
    internal static unsafe void dex(CDatabase* self, short nRetCode)
    {
        AfxThrowDBException(nRetCode, self, *(int*)((nint)self + 88));
    }
    /// <summary>
    /// Returns the int at offset 200 of the recordset.
    /// </summary>
    internal static unsafe int dey(CRecordset* self)
    {
        return *(int*)((nint)self + 200);
    }
    /// <summary>
    /// dfa, dfb and dfc each register one window message from a static string and keep the returned
    /// value in a static field (bsr, bsm or bsw). RegisterWindowMessageA returns 0 on failure, and
    /// that 0 is stored as is.
    /// </summary>
    internal static unsafe void dfa()
    {
        bsr = RegisterWindowMessageA(bvd);
    }
    internal static unsafe void dfb()
    {
        bsm = RegisterWindowMessageA(btt);
    }
    internal static unsafe void dfc()
    {
        bsw = RegisterWindowMessageA(btq);
    }
    /// <summary>
    /// Follows the same flags pattern as cym: dfq always runs, and cnv runs only when bit 0 is set.
    /// </summary>
    internal static unsafe void* dfk(CStockJrnlDocPage* self, uint flags)
    {
        dfq(self);
        if ((flags & 1u) != 0u)
        {
            cnv(self);
        }
        return self;
    }
    /// <summary>
    /// dfm returns egn's result. dfs returns dft's result and ignores self.
    /// </summary>
    internal static unsafe CRuntimeClass* dfm()
    {
        return egn();
    }
    /// <summary>
    /// After coy runs, binds 48 control IDs to member controls. Members from offset 168 to 3764 are
    /// 116 bytes apart, those from 3880 to 7928 are 368 apart, and those from 8296 to 8644 are
    /// again 116 apart. Each member also appears in exactly one of dfw, dfx, dfy and dfz, which
    /// split the members into four groups by taking every fourth one.
    /// </summary>
    internal static unsafe void dfr(CStockJrnlDocPage* self, CDataExchange* pDX)
    {
        coy((CWnd*)self, pDX);
        DDX_Control(pDX, 1048, (CWnd*)((nint)self + 168));
        DDX_Control(pDX, 1047, (CWnd*)((nint)self + 284));
        DDX_Control(pDX, 1049, (CWnd*)((nint)self + 400));
        DDX_Control(pDX, 1050, (CWnd*)((nint)self + 516));
        DDX_Control(pDX, 2134, (CWnd*)((nint)self + 632));
        DDX_Control(pDX, 2135, (CWnd*)((nint)self + 748));
        DDX_Control(pDX, 2136, (CWnd*)((nint)self + 864));
        DDX_Control(pDX, 2137, (CWnd*)((nint)self + 980));
        DDX_Control(pDX, 2138, (CWnd*)((nint)self + 1096));
        DDX_Control(pDX, 2139, (CWnd*)((nint)self + 1212));
        DDX_Control(pDX, 2140, (CWnd*)((nint)self + 1328));
        DDX_Control(pDX, 2141, (CWnd*)((nint)self + 1444));
        DDX_Control(pDX, 1033, (CWnd*)((nint)self + 1560));
        DDX_Control(pDX, 1035, (CWnd*)((nint)self + 1676));
        DDX_Control(pDX, 1040, (CWnd*)((nint)self + 1792));
        DDX_Control(pDX, 1045, (CWnd*)((nint)self + 1908));
        DDX_Control(pDX, 1051, (CWnd*)((nint)self + 2024));
        DDX_Control(pDX, 1032, (CWnd*)((nint)self + 2140));
        DDX_Control(pDX, 1039, (CWnd*)((nint)self + 2256));
        DDX_Control(pDX, 1044, (CWnd*)((nint)self + 2372));
        // IDs 4635 to 4655 are wired to the 368-byte-spaced members in an interleaved order. 4635,
        // 4641, 4647 and 4653 go to 3880, 4248, 4616 and 4984, so consecutive offsets step across
        // the four groups.
        DDX_Control(pDX, 4635, (CWnd*)((nint)self + 3880));
        DDX_Control(pDX, 4641, (CWnd*)((nint)self + 4248));
        DDX_Control(pDX, 4647, (CWnd*)((nint)self + 4616));
        DDX_Control(pDX, 4653, (CWnd*)((nint)self + 4984));
        DDX_Control(pDX, 4637, (CWnd*)((nint)self + 5352));
        DDX_Control(pDX, 4642, (CWnd*)((nint)self + 5720));
        DDX_Control(pDX, 4648, (CWnd*)((nint)self + 6088));
        DDX_Control(pDX, 4654, (CWnd*)((nint)self + 6456));
        DDX_Control(pDX, 4639, (CWnd*)((nint)self + 6824));
        DDX_Control(pDX, 4643, (CWnd*)((nint)self + 7192));
        DDX_Control(pDX, 4649, (CWnd*)((nint)self + 7560));
        DDX_Control(pDX, 4655, (CWnd*)((nint)self + 7928));
        DDX_Control(pDX, 2186, (CWnd*)((nint)self + 2488));
        DDX_Control(pDX, 2188, (CWnd*)((nint)self + 2604));
        DDX_Control(pDX, 2190, (CWnd*)((nint)self + 2720));
        DDX_Control(pDX, 2192, (CWnd*)((nint)self + 2836));
        DDX_Control(pDX, 2187, (CWnd*)((nint)self + 2952));
        DDX_Control(pDX, 2189, (CWnd*)((nint)self + 3068));
        DDX_Control(pDX, 2191, (CWnd*)((nint)self + 3184));
        DDX_Control(pDX, 2193, (CWnd*)((nint)self + 3300));
        DDX_Control(pDX, 2194, (CWnd*)((nint)self + 3416));
        DDX_Control(pDX, 2195, (CWnd*)((nint)self + 3532));
        DDX_Control(pDX, 2196, (CWnd*)((nint)self + 3648));
        DDX_Control(pDX, 2198, (CWnd*)((nint)self + 3764));
        DDX_Control(pDX, 1034, (CWnd*)((nint)self + 8296));
        DDX_Control(pDX, 1036, (CWnd*)((nint)self + 8412));
        DDX_Control(pDX, 1041, (CWnd*)((nint)self + 8528));
        DDX_Control(pDX, 1046, (CWnd*)((nint)self + 8644));
    }
    internal static unsafe AFX_MSGMAP* dfs(CStockJrnlDocPage* self)
    {
        return dft();
    }
    /// <summary>
    /// Passes szTitle through egf to the member at offset 168. It then passes nCmdShow through egg
    /// to the twelve first-group members and to the windows ege returns for 4636, 4638 and 4640.
    /// Together with the bound IDs 4635, 4637 and 4639, this covers IDs 4635 to 4640. dfx, dfy and
    /// dfz do the same for 4641–4646, 4647–4652 and 4653–4658, each with its own first member.
    /// </summary>
    internal static unsafe void dfw(CStockJrnlDocPage* self, int nCmdShow, sbyte* szTitle)
    {
        egf((CWnd*)((nint)self + 168), szTitle);
        egg((CWnd*)((nint)self + 168), nCmdShow);
        egg((CWnd*)((nint)self + 632), nCmdShow);
        egg((CWnd*)((nint)self + 1096), nCmdShow);
        egg((CWnd*)((nint)self + 1560), nCmdShow);
        egg((CWnd*)((nint)self + 2024), nCmdShow);
        egg((CWnd*)((nint)self + 2488), nCmdShow);
        egg((CWnd*)((nint)self + 2952), nCmdShow);
        egg((CWnd*)((nint)self + 3416), nCmdShow);
        egg((CWnd*)((nint)self + 3880), nCmdShow);
        egg((CWnd*)((nint)self + 5352), nCmdShow);
        egg((CWnd*)((nint)self + 6824), nCmdShow);
        egg((CWnd*)((nint)self + 8296), nCmdShow);
        egg(ege((CWnd*)self, 4636), nCmdShow);
        egg(ege((CWnd*)self, 4638), nCmdShow);
        egg(ege((CWnd*)self, 4640), nCmdShow);
    }
    internal static unsafe void dfx(CStockJrnlDocPage* self, int nCmdShow, sbyte* szTitle)
    {
        egf((CWnd*)((nint)self + 284), szTitle);
        egg((CWnd*)((nint)self + 284), nCmdShow);
        egg((CWnd*)((nint)self + 748), nCmdShow);
        egg((CWnd*)((nint)self + 1212), nCmdShow);
        egg((CWnd*)((nint)self + 1676), nCmdShow);
        egg((CWnd*)((nint)self + 2140), nCmdShow);
        egg((CWnd*)((nint)self + 2604), nCmdShow);
        egg((CWnd*)((nint)self + 3068), nCmdShow);
        egg((CWnd*)((nint)self + 3532), nCmdShow);
        egg((CWnd*)((nint)self + 4248), nCmdShow);
        egg((CWnd*)((nint)self + 5720), nCmdShow);
        egg((CWnd*)((nint)self + 7192), nCmdShow);
        egg((CWnd*)((nint)self + 8412), nCmdShow);
        egg(ege((CWnd*)self, 4644), nCmdShow);
        egg(ege((CWnd*)self, 4645), nCmdShow);
        egg(ege((CWnd*)self, 4646), nCmdShow);
    }
    internal static unsafe void dfy(CStockJrnlDocPage* self, int nCmdShow, sbyte* szTitle)
    {
        egf((CWnd*)((nint)self + 400), szTitle);
        egg((CWnd*)((nint)self + 400), nCmdShow);
        egg((CWnd*)((nint)self + 864), nCmdShow);
        egg((CWnd*)((nint)self + 1328), nCmdShow);
        egg((CWnd*)((nint)self + 1792), nCmdShow);
        egg((CWnd*)((nint)self + 2256), nCmdShow);
        egg((CWnd*)((nint)self + 2720), nCmdShow);
        egg((CWnd*)((nint)self + 3184), nCmdShow);
        egg((CWnd*)((nint)self + 3648), nCmdShow);
        egg((CWnd*)((nint)self + 4616), nCmdShow);
        egg((CWnd*)((nint)self + 6088), nCmdShow);
        egg((CWnd*)((nint)self + 7560), nCmdShow);
        egg((CWnd*)((nint)self + 8528), nCmdShow);
        egg(ege((CWnd*)self, 4650), nCmdShow);
        egg(ege((CWnd*)self, 4651), nCmdShow);
        egg(ege((CWnd*)self, 4652), nCmdShow);
    }
    internal static unsafe void dfz(CStockJrnlDocPage* self, int nCmdShow, sbyte* szTitle)
    {
        egf((CWnd*)((nint)self + 516), szTitle);
        egg((CWnd*)((nint)self + 516), nCmdShow);
        egg((CWnd*)((nint)self + 980), nCmdShow);
        egg((CWnd*)((nint)self + 1444), nCmdShow);
        egg((CWnd*)((nint)self + 1908), nCmdShow);
        egg((CWnd*)((nint)self + 2372), nCmdShow);
        egg((CWnd*)((nint)self + 2836), nCmdShow);
        egg((CWnd*)((nint)self + 3300), nCmdShow);
        egg((CWnd*)((nint)self + 3764), nCmdShow);
        egg((CWnd*)((nint)self + 4984), nCmdShow);
        egg((CWnd*)((nint)self + 6456), nCmdShow);
        egg((CWnd*)((nint)self + 7928), nCmdShow);
        egg((CWnd*)((nint)self + 8644), nCmdShow);
        egg(ege((CWnd*)self, 4656), nCmdShow);
        egg(ege((CWnd*)self, 4657), nCmdShow);
        egg(ege((CWnd*)self, 4658), nCmdShow);
    }
    /// <summary>
    /// Passes bEnable through egh to the same twelve members that dfw handles. Unlike dfw, it does
    /// not pass on the windows looked up by ID through ege. dgb, dgc and dgd mirror dfx, dfy and
    /// dfz in the same way.
    /// </summary>
    internal static unsafe void dga(CStockJrnlDocPage* self, int bEnable)
    {
        egh((CWnd*)((nint)self + 168), bEnable);
        egh((CWnd*)((nint)self + 632), bEnable);
        egh((CWnd*)((nint)self + 1096), bEnable);
        egh((CWnd*)((nint)self + 1560), bEnable);
        egh((CWnd*)((nint)self + 2024), bEnable);
        egh((CWnd*)((nint)self + 2488), bEnable);
        egh((CWnd*)((nint)self + 2952), bEnable);
        egh((CWnd*)((nint)self + 3416), bEnable);
        egh((CWnd*)((nint)self + 3880), bEnable);
        egh((CWnd*)((nint)self + 5352), bEnable);
        egh((CWnd*)((nint)self + 6824), bEnable);
        egh((CWnd*)((nint)self + 8296), bEnable);
    }
    internal static unsafe void dgb(CStockJrnlDocPage* self, int bEnable)
    {
        egh((CWnd*)((nint)self + 284), bEnable);
        egh((CWnd*)((nint)self + 748), bEnable);
        egh((CWnd*)((nint)self + 1212), bEnable);
        egh((CWnd*)((nint)self + 1676), bEnable);
        egh((CWnd*)((nint)self + 2140), bEnable);
        egh((CWnd*)((nint)self + 2604), bEnable);
        egh((CWnd*)((nint)self + 3068), bEnable);
        egh((CWnd*)((nint)self + 3532), bEnable);
        egh((CWnd*)((nint)self + 4248), bEnable);
        egh((CWnd*)((nint)self + 5720), bEnable);
        egh((CWnd*)((nint)self + 7192), bEnable);
        egh((CWnd*)((nint)self + 8412), bEnable);
    }
    internal static unsafe void dgc(CStockJrnlDocPage* self, int bEnable)
    {
        egh((CWnd*)((nint)self + 400), bEnable);
        egh((CWnd*)((nint)self + 864), bEnable);
        egh((CWnd*)((nint)self + 1328), bEnable);
        egh((CWnd*)((nint)self + 1792), bEnable);
        egh((CWnd*)((nint)self + 2256), bEnable);
        egh((CWnd*)((nint)self + 2720), bEnable);
        egh((CWnd*)((nint)self + 3184), bEnable);
        egh((CWnd*)((nint)self + 3648), bEnable);
        egh((CWnd*)((nint)self + 4616), bEnable);
        egh((CWnd*)((nint)self + 6088), bEnable);
        egh((CWnd*)((nint)self + 7560), bEnable);
        egh((CWnd*)((nint)self + 8528), bEnable);
    }
    internal static unsafe void dgd(CStockJrnlDocPage* self, int bEnable)
    {
        egh((CWnd*)((nint)self + 516), bEnable);
        egh((CWnd*)((nint)self + 980), bEnable);
        egh((CWnd*)((nint)self + 1444), bEnable);
        egh((CWnd*)((nint)self + 1908), bEnable);
        egh((CWnd*)((nint)self + 2372), bEnable);
        egh((CWnd*)((nint)self + 2836), bEnable);
        egh((CWnd*)((nint)self + 3300), bEnable);
        egh((CWnd*)((nint)self + 3764), bEnable);
        egh((CWnd*)((nint)self + 4984), bEnable);
        egh((CWnd*)((nint)self + 6456), bEnable);
        egh((CWnd*)((nint)self + 7928), bEnable);
        egh((CWnd*)((nint)self + 8644), bEnable);
    }
    /// <summary>
    /// Splits wParam into a 16-bit code in the high word and an ID in the low word, and casts
    /// lParam to a window handle. egp is called with 1 only when the handle is non-null, the ID is
    /// nonzero, the code is 0, 1 or 1024, and the static bti is 0. In every case, egj then receives
    /// the original wParam and lParam, and its result is returned.
    /// </summary>
    internal static unsafe int dgi(CStockJrnlDocPage* self, uint wParam, int lParam)
    {
        int code;
        HWND__* control;
        ushort id;
        ushort notifyCode = (ushort)(wParam >> 16 & 65535u);
        id = (ushort)(wParam & 65535u);
        control = (HWND__*)lParam;
        // bti is a static flag that stays 1 while egp runs, so a nested call to dgi on any page
        // during that time skips this block. It is reset to 0 right after egp returns. Example:
        // wParam 0x00010400 gives code 1 and ID 1024, and reaches egp when lParam is nonzero.
        if (bti == 0 && control != null && id != 0)
        {
            bti = 1;
            code = notifyCode;
            if (code >= 0 && (code <= 1 || code == 1024))
            {
                egp((CPropertyPage*)self, 1);
            }
            bti = 0;
        }
        return egj((CWnd*)self, wParam, lParam);
    }
}
