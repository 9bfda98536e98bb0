/*
 * Implements a property-sheet wizard and its pages by reading and writing native objects at fixed
 * byte offsets: building pages, exchanging dialog data, and running a sheet whose int at offset
 * 208 records which page set is installed. Each mode-switch method calls mey on every page index
 * after 0, adds the page for the new mode and records that mode. Each accessor returns a page
 * field only while its mode is current, and a fixed default otherwise. Later helpers count XML
 * elements with XmlTextReader and keep that reader reachable from native memory through GCHandle
 * slots. Others append to, index and serialize pointer arrays that keep their data pointer at
 * offset 4 and their count at offset 8.
 */
using System;
using System.Runtime.InteropServices;
using System.Xml;

internal unsafe partial class Module1
{
    /// <summary>
    /// Passes 1 to mdp for exactly one of the three CXTButton objects at offsets 416, 620 and 824,
    /// which are 204 bytes apart, and passes 0 for the other two. nWorkType 0 picks 416, 1 picks
    /// 620, and 2 through 10 pick 824. iql on the window at 1028 gets 1 only in that last group.
    /// Any other value, such as -1 or 11, leaves everything unchanged.
    /// </summary>
    internal static unsafe void hxt(CIntroPage* page, int nWorkType)
    {
        switch (nWorkType)
        {
            case 0:
                mdp((CXTButton*)((nint)page + 416), 1);
                mdp((CXTButton*)((nint)page + 620), 0);
                mdp((CXTButton*)((nint)page + 824), 0);
                iql((CWnd*)((nint)page + 1028), 0);
                break;
            case 1:
                mdp((CXTButton*)((nint)page + 416), 0);
                mdp((CXTButton*)((nint)page + 620), 1);
                mdp((CXTButton*)((nint)page + 824), 0);
                iql((CWnd*)((nint)page + 1028), 0);
                break;
            case 2:
            case 3:
            case 4:
            case 5:
            case 6:
            case 7:
            case 8:
            case 9:
            case 10:
                mdp((CXTButton*)((nint)page + 416), 0);
                mdp((CXTButton*)((nint)page + 620), 0);
                mdp((CXTButton*)((nint)page + 824), 1);
                iql((CWnd*)((nint)page + 1028), 1);
                break;
        }
    }

    /// <summary>
    /// Resolves a module handle lazily and caches it at offset 4, using the name stored at offset
    /// 12. GetModuleHandleA is tried first, and LoadLibraryA only if that returns null. The byte at
    /// offset 8 is written only on the LoadLibraryA path: 1 on success, 0 on failure. If both calls
    /// fail, the cache stays null, so the next call tries again.
    /// </summary>
    internal static unsafe HINSTANCE__* hxu(CDllIsolationWrapperBase* wrapper)
    {
        if (*(HINSTANCE__**)((nint)wrapper + 4) == null)
        {
            CDllIsolationWrapperBase* moduleName = (CDllIsolationWrapperBase*)((nint)wrapper + 12);
            HINSTANCE__* module = GetModuleHandleA(mef((ATL.bc*)moduleName));
            *(HINSTANCE__**)((nint)wrapper + 4) = module;
            if (module == null)
            {
                module = LoadLibraryA(mef((ATL.bc*)moduleName));
                *(HINSTANCE__**)((nint)wrapper + 4) = module;
                *(sbyte*)((nint)wrapper + 8) = (sbyte)(module != null ? 1 : 0);
            }
        }
        return *(HINSTANCE__**)((nint)wrapper + 4);
    }

    /// <summary>
    /// Allocates 1032 bytes and runs hyd on them inside try/finally. constructed becomes true only
    /// when the try body completes, so the finally block acts only when hyd throws. It then hands
    /// the raw block and gob to ___CxxCallUnwindDelDtor before the exception continues. A null
    /// allocation skips hyd and returns null.
    /// </summary>
    internal static unsafe CObject* hxz()
    {
        COtherSoftPage* memory = (COtherSoftPage*)@new(1032u);
        COtherSoftPage* page = null;
        bool constructed = false;
        try
        {
            if (memory != null)
            {
                page = hyd(memory);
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

    internal static unsafe CRuntimeClass* hya() => kow();

    /// <summary>
    /// DDX routines run in the direction chosen by pDX, so this one method serves both filling the
    /// controls and reading them back. Items 1000, 1004, 1067 and 1002 are bound twice: as control
    /// objects at 184, 300, 536 and 760, and as values at 892, 896, 900 and 904.
    /// </summary>
    internal static unsafe void hyg(COtherSoftPage* page, CDataExchange* pDX)
    {
        DDX_Control(pDX, 1051, (CWnd*)((nint)page + 912));
        DDX_Control(pDX, 1000, (CWnd*)((nint)page + 184));
        DDX_Control(pDX, 1004, (CWnd*)((nint)page + 300));
        DDX_Control(pDX, 1005, (CWnd*)((nint)page + 416));
        DDX_Control(pDX, 1067, (CWnd*)((nint)page + 536));
        DDX_Control(pDX, 1002, (CWnd*)((nint)page + 760));
        // Check states of items 1071, 1072, 1075 and 1076 go to consecutive ints from 876 to 888.
        DDX_Check(pDX, 1071, (int*)((nint)page + 876));
        DDX_Check(pDX, 1072, (int*)((nint)page + 880));
        DDX_Check(pDX, 1075, (int*)((nint)page + 884));
        DDX_Check(pDX, 1076, (int*)((nint)page + 888));
        DDX_Text(pDX, 1000, (ATL.bd*)((nint)page + 892));
        DDX_Text(pDX, 1004, (ATL.bd*)((nint)page + 896));
        // Item 1067 is exchanged as an int through DDX_IntEditInt, not through DDX_Text like the
        // other value fields.
        DDX_IntEditInt(pDX, 1067, (int*)((nint)page + 900));
        DDX_Text(pDX, 1002, (ATL.bd*)((nint)page + 904));
    }

    internal static unsafe AFX_MSGMAP* hyh(COtherSoftPage* page) => hyi();

    internal static unsafe void hyo(COtherSoftPage* page) => ipf((CWnd*)page, 1);

    /// <summary>
    /// Sends message 327 with zero parameters to the window handle stored at offset 448 and caches
    /// the returned int at offset 180. Offset 448 lies inside the control bound at 416, item 1005.
    /// </summary>
    internal static unsafe void hys(COtherSoftPage* page)
    {
        HWND__* comboBox = *(HWND__**)((nint)page + 448);
        *(int*)((nint)page + 180) = SendMessageA(comboBox, 327u, 0u, 0);
    }

    internal static unsafe AFX_MSGMAP* hyx(CPExchgApp* app) => hyy();

    internal static unsafe void hzc(CPExchgCommandLineInfo* info) => mel((CCommandLineInfo*)info);

    /// <summary>
    /// The int at offset 356 is read only after mek returns, so it reflects any change mek makes to
    /// it.
    /// </summary>
    internal static unsafe int hzd(CPExchgApp* app)
    {
        mek((CJallavioWinApp*)app);
        return *(int*)((nint)app + 356);
    }

    /// <summary>
    /// app is ignored. With a null instance handle, LoadCursorA can load only the system's
    /// predefined cursors, so lpszCursorName must name one of those.
    /// </summary>
    internal static unsafe HICON__* hzh(CWinApp* app, sbyte* lpszCursorName) => LoadCursorA(null, lpszCursorName);

    internal static unsafe CRuntimeClass* hzx() => mfj();

    /// <summary>
    /// Clears the ints at 17424 and 17428 and adds the pages embedded at 216, 1716 and 3856. It
    /// then sets the mode at 208 to -1, which matches none of the modes 0 to 10, so the first
    /// mode-switch call always rebuilds the page set.
    /// </summary>
    internal static unsafe void iad(CPExchgSheet* sheet)
    {
        *(int*)((nint)sheet + 17424) = 0;
        *(int*)((nint)sheet + 17428) = 0;
        mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 216));
        mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 1716));
        mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 3856));
        *(int*)((nint)sheet + 208) = -1;
        // Product ID 0 or 3 loads icon resource 128 and ID 2 loads 148. Any other ID leaves the
        // field at 212 unwritten. The AfxGetModuleState results are discarded.
        uint productId = GetProductID();
        if (productId == 0u || productId == 3u)
        {
            AfxGetModuleState();
            *(HICON__**)((nint)sheet + 212) = LoadIconW(AfxFindResourceHandle(128, 14), 128);
        }
        else if (productId == 2u)
        {
            AfxGetModuleState();
            *(HICON__**)((nint)sheet + 212) = LoadIconW(AfxFindResourceHandle(148, 14), 148);
        }
    }

    internal static unsafe AFX_MSGMAP* iae(CPExchgSheet* sheet) => iaf();

    /// <summary>
    /// Sets the 32 bit in the int at offset 120 before mfd runs, so mfd sees it. Nothing here
    /// clears it, so repeated calls leave it set.
    /// </summary>
    internal static unsafe int iah(CPExchgSheet* sheet)
    {
        *(int*)((nint)sheet + 120) = *(int*)((nint)sheet + 120) | 32;
        return mfd((CPropertySheet*)sheet);
    }

    internal static unsafe HICON__* iaj(CPExchgSheet* sheet) => *(HICON__**)((nint)sheet + 212);

    /// <summary>
    /// Returns 0 without calling mfa when mfb returns 0. Otherwise it passes 0, 13107200 and 0 to
    /// mfa and returns 1.
    /// </summary>
    internal static unsafe int iak(CPExchgSheet* sheet, tagCREATESTRUCTA* lpCreateStruct)
    {
        if (mfb((CPropertySheet*)sheet, lpCreateStruct) == 0)
        {
            return 0;
        }
        mfa((CWnd*)sheet, 0u, 13107200u, 0u);
        return 1;
    }

    /// <summary>
    /// Switches to mode 0 unless it is already current. The loop calls mey for each index from the
    /// last one down to 1 and never for 0, so the first page stays. The pages at 1716 and 3856 are
    /// then added. Example: with four pages, mey runs for 3, 2 and 1.
    /// </summary>
    internal static unsafe void ial(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 0)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 1716));
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 3856));
            *(int*)((nint)sheet + 208) = 0;
        }
    }

    /// <summary>
    /// The mode-0 accessors read fields inside the page at 1716; for example, 1948 is 1716 + 232.
    /// They return -1, or 0 for iar, while any other mode is set, including the initial -1.
    /// </summary>
    internal static unsafe int ian(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 0 ? *(int*)((nint)sheet + 1948) : -1;
    internal static unsafe int iao(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 0 ? *(int*)((nint)sheet + 3720) : -1;
    internal static unsafe int iap(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 0 ? *(int*)((nint)sheet + 1952) : -1;
    internal static unsafe int iaq(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 0 ? *(int*)((nint)sheet + 1956) : -1;
    internal static unsafe int iar(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 0 ? *(int*)((nint)sheet + 3728) : 0;

    /// <summary>
    /// Works like ial for mode 1 but adds only the page at 5096. The mode check skips a repeat
    /// call, so the page is never added twice in a row.
    /// </summary>
    internal static unsafe void ias(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 1)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 5096));
            *(int*)((nint)sheet + 208) = 1;
        }
    }

    /// <summary>
    /// Only in mode 0 does this ask hln about nTable on the page at 3856. Otherwise it returns 0
    /// without touching that page.
    /// </summary>
    internal static unsafe int iat(CPExchgSheet* sheet, int nTable) => *(int*)((nint)sheet + 208) == 0 ? hln((CExportTree*)((nint)sheet + 3856), nTable) : 0;

    /// <summary>
    /// Reads the ints from 5768 to 5780, which lie inside the page at 5096, and returns 0 outside
    /// mode 1.
    /// </summary>
    internal static unsafe int iax(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 1 ? *(int*)((nint)sheet + 5768) : 0;
    internal static unsafe int iay(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 1 ? *(int*)((nint)sheet + 5772) : 0;
    internal static unsafe int iaz(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 1 ? *(int*)((nint)sheet + 5776) : 0;
    internal static unsafe int iba(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 1 ? *(int*)((nint)sheet + 5780) : 0;

    /// <summary>
    /// Installs the page at 9936 as mode 3. The pages for modes 3, 4, 5, 6 and 8 sit 1032 bytes
    /// apart, at 9936, 10968, 12000, 13032 and 14064.
    /// </summary>
    internal static unsafe void ibb(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 3)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 9936));
            *(int*)((nint)sheet + 208) = 3;
        }
    }

    /// <summary>
    /// Fields are read at fixed distances from the mode's page. Those at +180 and +900 default to
    /// -1, and those at +876, +880 and +888 default to 0. Example: 9936 + 180 = 10116 and 9936 +
    /// 900 = 10836.
    /// </summary>
    internal static unsafe int ibd(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 3 ? *(int*)((nint)sheet + 10116) : -1;
    internal static unsafe int ibf(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 3 ? *(int*)((nint)sheet + 10836) : -1;
    internal static unsafe int ibg(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 3 ? *(int*)((nint)sheet + 10812) : 0;
    internal static unsafe int ibh(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 3 ? *(int*)((nint)sheet + 10816) : 0;
    internal static unsafe int ibi(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 3 ? *(int*)((nint)sheet + 10824) : 0;

    internal static unsafe void ibj(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 4)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 10968));
            *(int*)((nint)sheet + 208) = 4;
        }
    }

    /// <summary>
    /// Same distances from 10968: 11148 is +180, 11868 is +900, and 11844 and 11848 are +876 and
    /// +880.
    /// </summary>
    internal static unsafe int ibm(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 4 ? *(int*)((nint)sheet + 11148) : -1;
    internal static unsafe int ibo(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 4 ? *(int*)((nint)sheet + 11868) : -1;
    internal static unsafe int ibp(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 4 ? *(int*)((nint)sheet + 11844) : 0;
    internal static unsafe int ibq(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 4 ? *(int*)((nint)sheet + 11848) : 0;

    internal static unsafe void ibr(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 5)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 12000));
            *(int*)((nint)sheet + 208) = 5;
        }
    }

    /// <summary>
    /// Same distances from 12000: +180, +900, +876, +880 and +888.
    /// </summary>
    internal static unsafe int ibu(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 5 ? *(int*)((nint)sheet + 12180) : -1;
    internal static unsafe int ibw(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 5 ? *(int*)((nint)sheet + 12900) : -1;
    internal static unsafe int ibx(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 5 ? *(int*)((nint)sheet + 12876) : 0;
    internal static unsafe int iby(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 5 ? *(int*)((nint)sheet + 12880) : 0;
    internal static unsafe int ibz(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 5 ? *(int*)((nint)sheet + 12888) : 0;

    internal static unsafe void ica(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 6)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 13032));
            *(int*)((nint)sheet + 208) = 6;
        }
    }

    /// <summary>
    /// Reads from 13032. ich reads +884 and, unlike the others, returns 1 outside mode 6. ici reads
    /// +880.
    /// </summary>
    internal static unsafe int icd(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 6 ? *(int*)((nint)sheet + 13212) : -1;
    internal static unsafe int icf(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 6 ? *(int*)((nint)sheet + 13932) : -1;
    internal static unsafe int icg(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 6 ? *(int*)((nint)sheet + 13908) : 0;
    internal static unsafe int ich(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 6 ? *(int*)((nint)sheet + 13916) : 1;
    internal static unsafe int ici(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 6 ? *(int*)((nint)sheet + 13912) : 0;
    /// <summary>
    /// The mode-7 fields keep the same spacing, since 17292 - 16572 = 720, the gap between +180 and
    /// +900, but they lie above every page offset added in this class.
    /// </summary>
    internal static unsafe int icm(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 7 ? *(int*)((nint)sheet + 16572) : -1;
    internal static unsafe int icp(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 7 ? *(int*)((nint)sheet + 17292) : -1;
    internal static unsafe int icq(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 7 ? *(int*)((nint)sheet + 17272) : 0;
    internal static unsafe int icr(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 7 ? *(int*)((nint)sheet + 17268) : 0;

    internal static unsafe void ics(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 8)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 14064));
            *(int*)((nint)sheet + 208) = 8;
        }
    }

    /// <summary>
    /// Reads from 14064. icy reads +884 and defaults to 1, like ich.
    /// </summary>
    internal static unsafe int icu(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 8 ? *(int*)((nint)sheet + 14244) : -1;
    internal static unsafe int icw(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 8 ? *(int*)((nint)sheet + 14964) : -1;
    internal static unsafe int icx(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 8 ? *(int*)((nint)sheet + 14940) : 0;
    internal static unsafe int icy(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 8 ? *(int*)((nint)sheet + 14948) : 1;
    internal static unsafe int icz(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 8 ? *(int*)((nint)sheet + 14944) : 0;

    /// <summary>
    /// Installs the page at 5900 as mode 9. Its fields at 7840, 7844 and 7856 lie inside that page.
    /// </summary>
    internal static unsafe void ida(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 9)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 5900));
            *(int*)((nint)sheet + 208) = 9;
        }
    }

    /// <summary>
    /// Each returns -1 unless mode 9 is current.
    /// </summary>
    internal static unsafe int idc(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 9 ? *(int*)((nint)sheet + 7840) : -1;
    internal static unsafe int idd(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 9 ? *(int*)((nint)sheet + 7844) : -1;
    internal static unsafe int ide(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 9 ? *(int*)((nint)sheet + 7856) : -1;

    /// <summary>
    /// Installs the page at 7976 as mode 10. The fields read below lie inside that page.
    /// </summary>
    internal static unsafe void idh(CPExchgSheet* sheet)
    {
        if (*(int*)((nint)sheet + 208) != 10)
        {
            for (int index = mez((CPropertySheet*)sheet) - 1; index > 0; index--)
            {
                mey((CPropertySheet*)sheet, index);
            }
            mfg((CPropertySheet*)sheet, (CPropertyPage*)((nint)sheet + 7976));
            *(int*)((nint)sheet + 208) = 10;
        }
    }

    /// <summary>
    /// Each returns -1 unless mode 10 is current.
    /// </summary>
    internal static unsafe int idj(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 10 ? *(int*)((nint)sheet + 9796) : -1;
    internal static unsafe int idk(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 10 ? *(int*)((nint)sheet + 9800) : -1;
    internal static unsafe int idl(CPExchgSheet* sheet) => *(int*)((nint)sheet + 208) == 10 ? *(int*)((nint)sheet + 9812) : -1;

    /// <summary>
    /// Registers iev with _atexit_m so that it is called at exit.
    /// </summary>
    internal static unsafe void ieu() => _atexit_m((delegate*<void>)(&iev));

    /// <summary>
    /// RegisterWindowMessageA returns the same ID for the same string to every caller in the
    /// session, and 0 on failure; that result is kept in fvc.
    /// </summary>
    internal static unsafe void ifa()
    {
        fvc = RegisterWindowMessageA(fyn);
    }

    internal static unsafe CRuntimeClass* iff() => mfu();

    /// <summary>
    /// Allocates 96 bytes and runs ifr on them. If ifr throws, the finally block deletes the raw
    /// memory. A null allocation leaves line null, and that null is still appended below.
    /// </summary>
    internal static unsafe CTransactionLineTravelNoteData* igb(CTransactionHeaderTravelNoteData* header)
    {
        CTransactionLineTravelNoteData* memory = (CTransactionLineTravelNoteData*)@new(96u);
        CTransactionLineTravelNoteData* line = null;
        bool constructed = false;
        try
        {
            if (memory != null)
            {
                line = ifr(memory);
            }
            constructed = true;
        }
        finally
        {
            if (!constructed)
            {
                delete(memory);
            }
        }
        // The array at header offset 48 keeps its count at its own offset 8, so the new line goes
        // at index count, and that index is written to the header's first int. Example: with two
        // lines already, the new one lands at 2 and the header's first int becomes 2.
        lr* lines = (lr*)((nint)header + 48);
        int index = *(int*)((nint)lines + 8);
        ijf(lines, index, line);
        *(int*)header = index;
        return line;
    }

    internal static unsafe void igm(CTravelNoteDlg* dialog, CDataExchange* pDX) => hsn((CImportOtherDlg*)dialog, pDX);

    internal static unsafe AFX_MSGMAP* ign(CTravelNoteDlg* dialog) => igo();

    /// <summary>
    /// Runs hsq on the dialog as a CImportOtherDlg and returns 1 whatever hsq does.
    /// </summary>
    internal static unsafe int igp(CTravelNoteDlg* dialog)
    {
        hsq((CImportOtherDlg*)dialog);
        return 1;
    }

    /// <summary>
    /// Builds the reader from the string at offset 1216. Given a string, XmlTextReader treats it as
    /// a file path or URL, not as XML text. Setting XmlResolver to null keeps external DTDs and
    /// entities from being fetched. ReadToFollowing jumps to each next element with that name at
    /// any depth, so nested matches count as well. A document with no match gives 0.
    /// </summary>
    internal static unsafe int igr(CTravelNoteDlg* dialog, string strName)
    {
        XmlTextReader reader = new XmlTextReader(new string(ipm((ATL.bc*)((nint)dialog + 1216))));
        reader.XmlResolver = null;
        int count = 0;
        while (reader.ReadToFollowing(strName))
        {
            count = count + 1;
        }
        reader.Close();
        return count;
    }

    /// <summary>
    /// Stores a new normal GCHandle to reader in the first pointer slot of root. This keeps the
    /// reader alive for native code until iic frees the handle.
    /// </summary>
    internal static unsafe nr* iib(nr* root, XmlTextReader reader)
    {
        IntPtr handle = (IntPtr)GCHandle.Alloc(reader);
        *(void**)root = handle.ToPointer();
        return root;
    }

    /// <summary>
    /// Copies a slot by allocating a second, independent handle to the same object. Each slot
    /// therefore owns its handle and must be released by its own iic call. Copying the raw handle
    /// instead would let one Free leave the other slot dangling.
    /// </summary>
    [System.Runtime.CompilerServices.SpecialName]
    internal static unsafe nr* iib(nr* root, nr* otherRoot)
    {
        GCHandle source = (GCHandle)new IntPtr(*(void**)otherRoot);
        IntPtr handle = (IntPtr)GCHandle.Alloc(source.Target);
        *(void**)root = handle.ToPointer();
        return root;
    }

    /// <summary>
    /// Nulls the slot after Free so the released handle value is not reused through it.
    /// </summary>
    [System.Security.SecurityCritical]
    [System.Diagnostics.DebuggerStepThrough]
    internal static unsafe void iic(nr* root)
    {
        GCHandle handle = (GCHandle)new IntPtr(*(void**)root);
        handle.Free();
        *(void**)root = null;
    }

    /// <summary>
    /// Returns the handle's target. The cast throws InvalidCastException if the target is not an
    /// XmlTextReader.
    /// </summary>
    [System.Security.SecuritySafeCritical]
    internal static unsafe XmlTextReader iid(nr* root)
    {
        GCHandle handle = (GCHandle)new IntPtr(*(void**)root);
        return (XmlTextReader)handle.Target;
    }

    /// <summary>
    /// Valid indices run from 0 to count - 1, with the count at offset 8 and the element block at
    /// offset 4. Example: with count 3, index 2 returns the address of the third slot, while 3 or
    /// -1 throws through AfxThrowInvalidArgException.
    /// </summary>
    internal static unsafe CTransactionLineTravelNoteData** iif(lr* array, int nIndex)
    {
        if (nIndex >= 0 && nIndex < *(int*)((nint)array + 8))
        {
            return *(CTransactionLineTravelNoteData***)((nint)array + 4) + nIndex;
        }
        AfxThrowInvalidArgException();
        return null;
    }

    /// <summary>
    /// Serializes the count first and the elements second. When bit 0 of the archive int at offset
    /// 24 is clear, the current count goes to iss. When it is set, ist supplies a count that ije
    /// receives with -1. ijg then re-reads the count at offset 8, so it uses whatever size ije
    /// leaves.
    /// </summary>
    internal static unsafe void iih(lr* array, CArchive* archive)
    {
        if ((*(int*)((nint)archive + 24) & 1) == 0)
        {
            iss(archive, (uint)(*(int*)((nint)array + 8)));
        }
        else
        {
            uint count = ist(archive);
            ije(array, (int)count, -1);
        }
        ijg(archive, *(CTransactionLineTravelNoteData***)((nint)array + 4), *(int*)((nint)array + 8));
    }

    /// <summary>
    /// Adds newElement at index equal to the current count and returns that index. Example: with
    /// five elements it goes at 5 and 5 is returned.
    /// </summary>
    internal static unsafe int iij(ls* array, CAccountsTravelNoteData* newElement)
    {
        int index = *(int*)((nint)array + 8);
        iji(array, index, newElement);
        return index;
    }

    /// <summary>
    /// Same two-step serialization as iih, with ijh for the count-setting step and ijj for the
    /// elements.
    /// </summary>
    internal static unsafe void iil(ls* array, CArchive* archive)
    {
        if ((*(int*)((nint)archive + 24) & 1) == 0)
        {
            iss(archive, (uint)(*(int*)((nint)array + 8)));
        }
        else
        {
            uint count = ist(archive);
            ijh(array, (int)count, -1);
        }
        ijj(archive, *(CAccountsTravelNoteData***)((nint)array + 4), *(int*)((nint)array + 8));
    }

    /// <summary>
    /// Adds at index count through ijl and returns that index, as iij does.
    /// </summary>
    internal static unsafe int iin(lt* array, CGeneralsTravelNoteData* newElement)
    {
        int index = *(int*)((nint)array + 8);
        ijl(array, index, newElement);
        return index;
    }

    /// <summary>
    /// Same two-step serialization as iih, with ijk and ijm.
    /// </summary>
    internal static unsafe void iip(lt* array, CArchive* archive)
    {
        if ((*(int*)((nint)archive + 24) & 1) == 0)
        {
            iss(archive, (uint)(*(int*)((nint)array + 8)));
        }
        else
        {
            uint count = ist(archive);
            ijk(array, (int)count, -1);
        }
        ijm(archive, *(CGeneralsTravelNoteData***)((nint)array + 4), *(int*)((nint)array + 8));
    }

    /// <summary>
    /// Adds at index count through ijo and returns that index.
    /// </summary>
    internal static unsafe int iir(lu* array, CJournalsTravelNoteData* newElement)
    {
        int index = *(int*)((nint)array + 8);
        ijo(array, index, newElement);
        return index;
    }

    /// <summary>
    /// Same two-step serialization as iih, with ijn and ijp.
    /// </summary>
    internal static unsafe void iit(lu* array, CArchive* archive)
    {
        if ((*(int*)((nint)archive + 24) & 1) == 0)
        {
            iss(archive, (uint)(*(int*)((nint)array + 8)));
        }
        else
        {
            uint count = ist(archive);
            ijn(array, (int)count, -1);
        }
        ijp(archive, *(CJournalsTravelNoteData***)((nint)array + 4), *(int*)((nint)array + 8));
    }

    /// <summary>
    /// Adds at index count through ijr and returns that index.
    /// </summary>
    internal static unsafe int iiv(lv* array, CTransactionHeaderTravelNoteData* newElement)
    {
        int index = *(int*)((nint)array + 8);
        ijr(array, index, newElement);
        return index;
    }

    /// <summary>
    /// Same two-step serialization as iih, with ijq and ijs.
    /// </summary>
    internal static unsafe void iix(lv* array, CArchive* archive)
    {
        if ((*(int*)((nint)archive + 24) & 1) == 0)
        {
            iss(archive, (uint)(*(int*)((nint)array + 8)));
        }
        else
        {
            uint count = ist(archive);
            ijq(array, (int)count, -1);
        }
        ijs(archive, *(CTransactionHeaderTravelNoteData***)((nint)array + 4), *(int*)((nint)array + 8));
    }

    /// <summary>
    /// Moves nCount 4-byte element values through the archive in chunks. A nonzero count with a
    /// null block throws, and a count of 0 skips both loops. Each pass handles at most 536870911
    /// elements, so chunk * 4 = 2147483644 bytes still fits the 32-bit size argument.
    /// </summary>
    internal static unsafe void ijg(CArchive* ar, CTransactionLineTravelNoteData** pElements, int nCount)
    {
        if (nCount != 0 && pElements == null)
        {
            AfxThrowInvalidArgException();
        }
        uint remaining = (uint)nCount;
        CTransactionLineTravelNoteData** current = pElements;
        if ((*(int*)((nint)ar + 24) & 1) == 0)
        {
            while (remaining > 0u)
            {
                uint chunk = remaining < 536870911u ? remaining : 536870911u;
                isv(ar, current, chunk * 4u);
                remaining -= chunk;
                current += chunk;
            }
        }
        else
        {
            while (remaining > 0u)
            {
                uint chunk = remaining < 536870911u ? remaining : 536870911u;
                uint bytes = chunk * 4u;
                // In the bit-set branch, a byte count from isw smaller than requested raises
                // AfxThrowArchiveException(3, 0) instead of going on with partly filled elements.
                if (isw(ar, current, bytes) != bytes)
                {
                    AfxThrowArchiveException(3, 0);
                    return;
                }
                remaining -= chunk;
                current += chunk;
            }
        }
    }

    /// <summary>
    /// Same chunked transfer as ijg, for CAccountsTravelNoteData pointers.
    /// </summary>
    internal static unsafe void ijj(CArchive* ar, CAccountsTravelNoteData** pElements, int nCount)
    {
        if (nCount != 0 && pElements == null)
        {
            AfxThrowInvalidArgException();
        }
        uint remaining = (uint)nCount;
        CAccountsTravelNoteData** current = pElements;
        if ((*(int*)((nint)ar + 24) & 1) == 0)
        {
            while (remaining > 0u)
            {
                uint chunk = remaining < 536870911u ? remaining : 536870911u;
                isv(ar, current, chunk * 4u);
                remaining -= chunk;
                current += chunk;
            }
        }
        else
        {
            while (remaining > 0u)
            {
                uint chunk = remaining < 536870911u ? remaining : 536870911u;
                uint bytes = chunk * 4u;
                if (isw(ar, current, bytes) != bytes)
                {
                    AfxThrowArchiveException(3, 0);
                    return;
                }
                remaining -= chunk;
                current += chunk;
            }
        }
    }

    /// <summary>
    /// Same chunked transfer as ijg, for CGeneralsTravelNoteData pointers.
    /// </summary>
    internal static unsafe void ijm(CArchive* ar, CGeneralsTravelNoteData** pElements, int nCount)
    {
        if (nCount != 0 && pElements == null)
        {
            AfxThrowInvalidArgException();
        }
        uint remaining = (uint)nCount;
        CGeneralsTravelNoteData** current = pElements;
        if ((*(int*)((nint)ar + 24) & 1) == 0)
        {
            while (remaining > 0u)
            {
                uint chunk = remaining < 536870911u ? remaining : 536870911u;
                isv(ar, current, chunk * 4u);
                remaining -= chunk;
                current += chunk;
            }
        }
        else
        {
            while (remaining > 0u)
            {
                uint chunk = remaining < 536870911u ? remaining : 536870911u;
                uint bytes = chunk * 4u;
                if (isw(ar, current, bytes) != bytes)
                {
                    AfxThrowArchiveException(3, 0);
                    return;
                }
                remaining -= chunk;
                current += chunk;
            }
        }
    }
}
