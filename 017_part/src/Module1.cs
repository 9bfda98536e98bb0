/*
 * Helpers for an MFC import application that reach object fields through fixed byte offsets from
 * raw pointers instead of declared members. Dialog data-exchange routines bind control IDs to
 * embedded control wrappers and value slots, and gnk then reads the combo-box selections that gmx
 * stored. Several import dialogs first run the shared hty step on a database value, then pick a
 * per-field converter from a type code. Other members are factories that free memory if
 * construction throws, bounds-checked array access, COleDateTime compare and subtract, chunked
 * archive transfer of int arrays, and error-code-to-exception mapping.
 */
using static ATL;
using static System.Runtime.InteropServices.UnmanagedType;
using System;
using System.Runtime.InteropServices;
using MfcString = ATL.bd;
using MfcSimpleString = ATL.bc;
using StringMapAssoc = fu.CAssoc;
using PtrMapAssoc = hj.CAssoc;

internal partial class Module1
{
	/// <summary>
	/// Narrows the template ID to 16 bits and forwards to the ushort overload, so any higher bits
	/// of nIDTemplate are dropped.
	/// </summary>
	internal unsafe static int glz(CDialog* _this, uint nIDTemplate, CWnd* pParentWnd) =>
	    glz(_this, (ushort)nIDTemplate, pParentWnd);
	internal unsafe static CRuntimeClass* gmb() => iqw();

	/// <summary>
	/// Embedded control wrappers sit 116 bytes apart from offset 220. Each edit ID is bound twice:
	/// once as a control, then with its value slot (strings at 1480..1496, ints at 1500 and 1504),
	/// and the control binding comes first.
	/// </summary>
	internal unsafe static void gmg(CAddToTree2Dlg* _this, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1086, (CWnd*)((nint)_this + 220));
		DDX_Control(pDX, 1087, (CWnd*)((nint)_this + 336));
		DDX_Control(pDX, 1088, (CWnd*)((nint)_this + 452));
		DDX_Control(pDX, 1089, (CWnd*)((nint)_this + 568));
		DDX_Control(pDX, 1091, (CWnd*)((nint)_this + 684));
		DDX_IntEditControl(pDX, 1090, (CIntEdit*)((nint)_this + 800));
		DDX_IntEditControl(pDX, 1085, (CIntEdit*)((nint)_this + 1024));
		DDX_Text(pDX, 1086, (MfcString*)((nint)_this + 1480));
		DDX_Text(pDX, 1087, (MfcString*)((nint)_this + 1484));
		DDX_Text(pDX, 1088, (MfcString*)((nint)_this + 1488));
		DDX_Text(pDX, 1089, (MfcString*)((nint)_this + 1492));
		DDX_Text(pDX, 1091, (MfcString*)((nint)_this + 1496));
		DDX_IntEditInt(pDX, 1090, (int*)((nint)_this + 1500));
		DDX_IntEditInt(pDX, 1085, (int*)((nint)_this + 1504));
	}
	internal unsafe static AFX_MSGMAP* gmh(CAddToTree2Dlg* _this) => gmi();
	internal unsafe static void gml(CAddToTree2Dlg* _this) => ipx((CDialog*)_this, 2);
	internal unsafe static int gmp(CRecordset* _this) => *(int*)((nint)_this + 200);
	/// <summary>
	/// Reads the application pointer from offset 4 of the module state; grp reads the same slot.
	/// </summary>
	internal unsafe static CWinApp* AfxGetApp() => (CWinApp*)*(int*)((nint)AfxGetModuleState() + 4);
	internal unsafe static CRuntimeClass* gms() => iqw();

	/// <summary>
	/// Binds ten controls (wrappers 116 bytes apart) and stores the selected indices of four combo
	/// boxes at 1744..1756. gnk reads those indices back, so this exchange has to run before it.
	/// </summary>
	internal unsafe static void gmx(CAddToTreeDlg* _this, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1078, (CWnd*)((nint)_this + 224));
		DDX_Control(pDX, 1079, (CWnd*)((nint)_this + 340));
		DDX_Control(pDX, 1080, (CWnd*)((nint)_this + 456));
		DDX_Control(pDX, 1081, (CWnd*)((nint)_this + 572));
		DDX_Control(pDX, 1082, (CWnd*)((nint)_this + 688));
		DDX_Control(pDX, 3, (CWnd*)((nint)_this + 1164));
		DDX_Control(pDX, 1083, (CWnd*)((nint)_this + 1280));
		DDX_Control(pDX, 1084, (CWnd*)((nint)_this + 1396));
		DDX_Control(pDX, 5, (CWnd*)((nint)_this + 1512));
		DDX_Control(pDX, 4, (CWnd*)((nint)_this + 1628));
		DDX_CBIndex(pDX, 1078, (int*)((nint)_this + 1744));
		DDX_CBIndex(pDX, 1079, (int*)((nint)_this + 1748));
		DDX_CBIndex(pDX, 1080, (int*)((nint)_this + 1752));
		DDX_CBIndex(pDX, 1081, (int*)((nint)_this + 1756));
	}
	internal unsafe static AFX_MSGMAP* gmy(CAddToTreeDlg* _this) => gmz();
	internal unsafe static void gnf(CAddToTreeDlg* _this) => ipx((CDialog*)_this, 2);

	/// <summary>
	/// Each combo box's window handle sits 32 bytes into its wrapper (224+32=256, 340+32=372,
	/// 456+32=488, 572+32=604), the same offset that gnr and gns use. The result of message 336 for
	/// each stored selection goes into the four level slots 200..212.
	/// </summary>
	internal unsafe static void gnk(CAddToTreeDlg* _this)
	{
		int nNext;
		int nItem1;
		int nItem3;
		int nSel0 = *(int*)((nint)_this + 1744);
		HWND__* hCombo0 = (HWND__*)*(int*)((nint)_this + 256);
		*(int*)((nint)_this + 200) = SendMessageA(hCombo0, 336u, (uint)nSel0, 0);

		int nSel1 = *(int*)((nint)_this + 1748);
		HWND__* hCombo1 = (HWND__*)*(int*)((nint)_this + 372);
		*(int*)((nint)_this + 204) = SendMessageA(hCombo1, 336u, (uint)nSel1, 0);

		int nSel2 = *(int*)((nint)_this + 1752);
		HWND__* hCombo2 = (HWND__*)*(int*)((nint)_this + 488);
		*(int*)((nint)_this + 208) = SendMessageA(hCombo2, 336u, (uint)nSel2, 0);

		int nSel3 = *(int*)((nint)_this + 1756);
		nItem3 = SendMessageA(*(int*)((nint)_this + 604), 336u, (uint)nSel3, 0);
		*(int*)((nint)_this + 212) = nItem3;

		// The next value is one more than field 192 when field 196 is positive, else 0. Example:
		// 196=3 and 192=7 give 8.
		if (*(int*)((nint)_this + 196) > 0)
			nNext = *(int*)((nint)_this + 192) + 1;
		else
			nNext = 0;

		// Only the first level still at -1 gets nNext, and field 216 records which level that was
		// (0..3). Example: 200=5 and 204=-1 make 204=8 and 216=1. When no level is -1, field 216
		// is left unchanged.
		if (*(int*)((nint)_this + 200) == -1)
		{
			*(int*)((nint)_this + 200) = nNext;
			*(int*)((nint)_this + 216) = 0;
		}
		else if ((nItem1 = *(int*)((nint)_this + 204)) == -1)
		{
			*(int*)((nint)_this + 204) = nNext;
			*(int*)((nint)_this + 216) = 1;
		}
		else if (nItem1 != -1 && *(int*)((nint)_this + 208) == -1)
		{
			*(int*)((nint)_this + 208) = nNext;
			*(int*)((nint)_this + 216) = 2;
		}
		else if (*(int*)((nint)_this + 208) != -1 && nItem3 == -1)
		{
			*(int*)((nint)_this + 212) = nNext;
			*(int*)((nint)_this + 216) = 3;
		}
	}
	internal unsafe static int gnr(CComboBox* _this, int nIndex, uint dwItemData) => SendMessageA(*(int*)((nint)_this + 32), 337u, (uint)nIndex, (int)dwItemData);
	internal unsafe static int gns(CComboBox* _this, sbyte* lpszString) => SendMessageA(*(int*)((nint)_this + 32), 323u, 0u, lpszString);
	/// <summary>
	/// Appends by writing at index equal to the current count (offset 8), then returns that index;
	/// a new array returns 0.
	/// </summary>
	internal unsafe static int gnt(CUIntArray* _this, uint newElement)
	{
		int nIndex = *(int*)((nint)_this + 8);
		ira((CDWordArray*)_this, nIndex, newElement);
		return nIndex;
	}

	/// <summary>
	/// Adds a string the same way as gnt: it writes at index count and returns the index the string
	/// now has.
	/// </summary>
	internal unsafe static int gnu(CStringArray* _this, MfcString* newElement)
	{
		int nIndex = *(int*)((nint)_this + 8);
		irc(_this, nIndex, newElement);
		return nIndex;
	}

	/// <summary>
	/// Passes 0 and -1 to ird, the same pair gnz passes to irk for string arrays.
	/// </summary>
	internal unsafe static void gnv(CUIntArray* _this) => ird((CDWordArray*)_this, 0, -1);
	/// <summary>
	/// Elements are 4-byte string handles starting at the pointer stored at offset 4. An index
	/// outside 0..count-1 throws an invalid-argument exception, so the null return is never used
	/// normally.
	/// </summary>
	internal unsafe static MfcString* gnw(CStringArray* _this, int nIndex)
	{
		if (nIndex >= 0 && nIndex < *(int*)((nint)_this + 8))
			return (MfcString*)(nIndex * 4 + *(int*)((nint)_this + 4));
		AfxThrowInvalidArgException();
		return null;
	}

	internal unsafe static int gnx(CComboBox* _this, int nSelect) => SendMessageA(*(int*)((nint)_this + 32), 334u, (uint)nSelect, 0);

	internal unsafe static void* gny(uint nSize) => @new(nSize);

	internal unsafe static void gnz(CStringArray* _this)
	{
		irk(_this, 0, -1);
	}
	internal unsafe static void gob(void* pMemory) => delete(pMemory);
	internal unsafe static CDatabase* goc(CTransferDB* _this) => (CDatabase*)((nint)_this + 4);
	internal unsafe static CDatabase* god(CTransferDB* _this) => (CDatabase*)((nint)_this + 268);

	/// <summary>
	/// The BOB50 dialog hands data exchange and initialisation (gor) to the shared import-dialog
	/// routines hsn and hsq, and gor always returns 1.
	/// </summary>
	internal unsafe static void goo(CBOB50Dlg* _this, CDataExchange* pDX)
	{
		hsn((CImportOtherDlg*)_this, pDX);
	}
	internal unsafe static AFX_MSGMAP* gop(CBOB50Dlg* _this) => goq();
	internal unsafe static int gor(CBOB50Dlg* _this)
	{
		hsq((CImportOtherDlg*)_this);
		return 1;
	}

	/// <summary>
	/// The value passes through hty first, and a zero from hty returns 0 without converting. Types
	/// 0 and 4 then succeed with no conversion, and each pair of listed cases shares one converter.
	/// Type 10 and any unlisted type return 0.
	/// </summary>
	internal unsafe static int gow(CBOB50Dlg* _this, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, MfcString* strResult)
	{
		int nResult = 0;
		if (hty((CImportOtherDlg*)_this, dbv, strResult) == 0)
			return 0;
		switch (nConvertType)
		{
			case 0:
			case 4:
				nResult = 1;
				break;
			case 1:
				nResult = gpw(_this, szJallavioFieldName, strResult);
				break;
			case 3:
			case 2:
				nResult = gpf(_this, szJallavioFieldName, strResult);
				break;
			case 5:
				nResult = gpi(_this, szJallavioFieldName, strResult);
				break;
			case 6:
				nResult = gpz(_this, szJallavioFieldName, strResult);
				break;
			case 7:
				nResult = gqc(_this, szJallavioFieldName, strResult);
				break;
			case 9:
			case 8:
				nResult = gpm(_this, szJallavioFieldName, strResult);
				break;
			case 10:
				break;
			case 11:
				nResult = gqh(_this, szJallavioFieldName, strResult);
				break;
		}
		return nResult;
	}
	/// <summary>
	/// Runs the cleanup routine irq, then frees the memory only when bit 0 of flags is set. The
	/// same pointer is returned in both cases.
	/// </summary>
	internal unsafe static void* gpr(CVATCodeData* _this, uint flags)
	{
		irq(_this);
		if ((flags & 1u) != 0)
			delete(_this);
		return _this;
	}
	/// <summary>
	/// Falls back to the statement handle stored at offset 4 when none is passed, and passes the
	/// value at offset 8 to the exception.
	/// </summary>
	internal unsafe static void gqs(CRecordset* _this, short nRetCode, void* hstmt)
	{
		void* hstmt2 = ((hstmt != null) ? hstmt : (void*)(*(int*)((nint)_this + 4)));
		AfxThrowDBException(nRetCode, *(int*)((nint)_this + 8), hstmt2);
	}
	/// <summary>
	/// True when iuj reports a nonzero comparison result; gqv is its negation.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gqt(MfcString* str1, MfcString* str2)
	{
		int nResult;
		if (iuj(str1, ipm((MfcSimpleString*)str2)) == 0)
			nResult = 0;
		else
			nResult = 1;
		return nResult != 0;
	}
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gqv(MfcString* str1, MfcString* str2) => iuj(str1, ipm((MfcSimpleString*)str2)) == 0;
	internal unsafe static int gqx(CRecordset* _this) => *(int*)((nint)_this + 196);
	/// <summary>
	/// Only two valid dates (status 0 on both) compare; any other status returns false. A value at
	/// or below -5.787037037037037E-06 (0.5 / 86400) becomes 2*ceil(d)-d, so -1.25 maps to -0.75
	/// and the fraction counts forward from the day. The result is true when this date is strictly
	/// later.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gqz(COleDateTime* _this, COleDateTime* date)
	{
		if (*(int*)((nint)_this + 8) == 0 && 0 == *(int*)((nint)date + 8))
		{
			double dThis = *(double*)_this;
			double dLeft;
			if (dThis <= -5.787037037037037E-06)
			{
				double dCeilLeft = (dLeft = ceil(dThis));
				dLeft -= dThis - dCeilLeft;
			}
			else
				dLeft = dThis;

			double dDate = *(double*)date;
			double dRight;
			if (dDate <= -5.787037037037037E-06)
			{
				double dCeilRight = (dRight = ceil(dDate));
				dRight -= dDate - dCeilRight;
			}
			else
				dRight = dDate;

			int nResult;
			if (dLeft <= dRight)
				nResult = 0;
			else
				nResult = 1;
			return (byte)nResult != 0;
		}
		return false;
	}

	/// <summary>
	/// Moves at most 536870911 ints per call, so chunk*4 (at most 2147483644) still fits the signed
	/// byte count. Bit 0 of the flag word at offset 24 picks the path: clear hands chunks to isv,
	/// set hands them to isw. A null pointer with a nonzero count throws before any transfer.
	/// </summary>
	internal unsafe static void gra(CArchive* ar, int* pElements, int nCount)
	{
		if (nCount != 0 && pElements == null)
		{
			AfxThrowInvalidArgException();
		}
		if ((*(int*)((nint)ar + 24) & 1) == 0)
		{
			uint nRemaining = (uint)nCount;
			int* pData = pElements;
			if ((uint)nCount > 0)
			{
				do
				{
					uint nChunk = ((nRemaining >= 536870911) ? 536870911u : nRemaining);
					isv(ar, pData, nChunk * 4);
					nRemaining -= nChunk;
					pData = (int*)((int)(nChunk * 4) + (nint)pData);
				}
				while (nRemaining > 0);
			}
			return;
		}
		uint nLeft = (uint)nCount;
		int* pRead = pElements;
		if ((uint)nCount > 0)
		{
			do
			{
				uint nChunk = ((nLeft >= 536870911) ? 536870911u : nLeft);
				uint nBytes;
				// A short transfer from isw throws an archive exception with code 3 and ends the
				// loop.
				if (isw(ar, pRead, nBytes = (nChunk * 4)) != nBytes)
				{
					AfxThrowArchiveException(3, 0);
					break;
				}
				nLeft -= nChunk;
				pRead = (int*)((int)(nChunk * 4) + (nint)pRead);
			}
			while (nLeft > 0);
		}
	}
	/// <summary>
	/// Returns -1 as the start position when the map holds entries and null when it is empty; it
	/// does not point at a real association.
	/// </summary>
	internal unsafe static __POSITION* gre(CMapStringToString* _this)
	{
		int result = 0;
		int nCount = *(int*)((nint)_this + 12);
		if (nCount != 0)
			result = ~result;
		return (__POSITION*)result;
	}
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gqt(MfcString* str1, sbyte* psz2) => iuj(str1, psz2) != 0;
	internal unsafe static COleDateTime.DateTimeStatus gri(COleDateTime* _this) => (COleDateTime.DateTimeStatus)(*(int*)((nint)_this + 8));
	/// <summary>
	/// Passes the key to iuh and assigns newValue to the string it returns.
	/// </summary>
	internal unsafe static void grm(CMapStringToString* _this, sbyte* key, sbyte* newValue) => ipl(iuh(_this, key), newValue);

	/// <summary>
	/// Results 0 and 80 return normally, 12 throws a memory exception, and any other code throws
	/// invalid-argument.
	/// </summary>
	internal unsafe static void grn(void* _S1, uint _S1max, void* _S2, uint _N)
	{
		switch (memcpy_s(_S1, _S1max, _S2, _N))
		{
			case 0:
			case 80:
				break;
			case 12:
			{
				AfxThrowMemoryException();
				return;
			}
			default:
			{
				AfxThrowInvalidArgException();
				break;
			}
		}
	}
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gqv(MfcString* str1, sbyte* psz2) => iuj(str1, psz2) == 0;
	/// <summary>
	/// Passes the application pointer (module state offset 4, as in AfxGetApp) to iuu and returns
	/// the same object.
	/// </summary>
	internal unsafe static CWaitCursor* grp(CWaitCursor* _this)
	{
		iuu(*(int*)((nint)AfxGetModuleState() + 4));
		return _this;
	}

	internal unsafe static uint GetPrivateProfileString(sbyte* lpAppName, sbyte* lpKeyName, sbyte* lpDefault, sbyte* lpReturnedString, uint nSize, sbyte* lpFileName) => GetPrivateProfileStringA(lpAppName, lpKeyName, lpDefault, lpReturnedString, nSize, lpFileName);
	internal unsafe static int grq(CMapStringToString* _this) => *(int*)((nint)_this + 12);
	/// <summary>
	/// The HRESULT -2147024882 throws a memory exception; every other value, including success
	/// codes, throws an OLE exception.
	/// </summary>
	internal static void grr(int hr)
	{
		if (hr == -2147024882)
		{
			AfxThrowMemoryException();
		}
		AfxThrowOleException(hr);
	}

	/// <summary>
	/// Allocates 1032 bytes and runs the grv constructor on them. If the constructor throws, the
	/// memory is freed through gob and the exception is rethrown. A failed allocation returns null
	/// without constructing anything.
	/// </summary>
	internal unsafe static CObject* grs()
	{
		void* pAllocated = null;
		CBOB50Page1* pBOB50Page;
		try
		{
			pBOB50Page = (CBOB50Page1*)@new(1032u);
			pAllocated = pBOB50Page;
			if (pBOB50Page == null)
			{
				pBOB50Page = null;
			}
			else
			{
				pBOB50Page = grv(pBOB50Page);
			}
		}
		catch when (pAllocated != null)
		{
			___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), pAllocated);
			throw;
		}
		return (CObject*)pBOB50Page;
	}
	internal unsafe static CRuntimeClass* grt() => hyb();
	internal unsafe static void gry(CBOB50Page1* _this, CDataExchange* pDX)
	{
		hyg((COtherSoftPage*)_this, pDX);
	}
	internal unsafe static AFX_MSGMAP* grz(CBOB50Page1* _this) => gsa();
	/// <summary>
	/// A null wrapper yields a null handle instead of a read at offset 4.
	/// </summary>
	internal unsafe static HBITMAP__* gsd(CBitmap* _this)
	{
		HBITMAP__* result;
		if (_this != null)
			result = (HBITMAP__*)*(int*)((nint)_this + 4);
		else
			result = (HBITMAP__*)0;
		return result;
	}
	internal unsafe static HBITMAP__* gse(CStatic* _this, HBITMAP__* hBitmap) => SendMessageA(*(int*)((nint)_this + 32), 370u, 0u, hBitmap);
	/// <summary>
	/// Truncates the resource ID to 16 bits, loads the bitmap from the module found with type 2,
	/// and attaches the handle with ive.
	/// </summary>
	internal unsafe static int gsf(CBitmap* _this, uint nIDResource)
	{
		ushort nResourceID = (ushort)nIDResource;
		return ive((CGdiObject*)_this, (void*)LoadBitmapW(AfxFindResourceHandle(nResourceID, 2), nResourceID));
	}

	internal unsafe static void gsm(CBOBDlg* _this, CDataExchange* pDX)
	{
		hsn((CImportOtherDlg*)_this, pDX);
	}
	internal unsafe static AFX_MSGMAP* gsn(CBOBDlg* _this) => gso();
	internal unsafe static int gsp(CBOBDlg* _this)
	{
		hsq((CImportOtherDlg*)_this);
		return 1;
	}

	/// <summary>
	/// Same shape as gow with other converters: hty first, types 0 and 4 succeed without
	/// conversion, and any unlisted type, including 10 and 11, returns 0.
	/// </summary>
	internal unsafe static int gsu(CBOBDlg* _this, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, MfcString* strResult)
	{
		int nResult = 0;
		if (hty((CImportOtherDlg*)_this, dbv, strResult) == 0)
			return 0;
		switch (nConvertType)
		{
			case 0:
			case 4:
				nResult = 1;
				break;
			case 1:
				nResult = gts(_this, szJallavioFieldName, strResult);
				break;
			case 3:
			case 2:
				nResult = gtd(_this, szJallavioFieldName, strResult);
				break;
			case 5:
				nResult = gtf(_this, szJallavioFieldName, strResult);
				break;
			case 6:
				nResult = gtv(_this, szJallavioFieldName, strResult);
				break;
			case 7:
				nResult = gty(_this, szJallavioFieldName, strResult);
				break;
			case 9:
			case 8:
				nResult = gtj(_this, szJallavioFieldName, strResult);
				break;
		}
		return nResult;
	}
	/// <summary>
	/// Same allocation pattern as grs for a 1032-byte page built by gul, freed through gob if
	/// construction throws.
	/// </summary>
	internal unsafe static CObject* gui()
	{
		void* pAllocated = null;
		CBOBPage1* pOtherSoft;
		try
		{
			pOtherSoft = (CBOBPage1*)@new(1032u);
			pAllocated = pOtherSoft;
			if (pOtherSoft == null)
			{
				pOtherSoft = null;
			}
			else
			{
				pOtherSoft = gul(pOtherSoft);
			}
		}
		catch when (pAllocated != null)
		{
			___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), pAllocated);
			throw;
		}
		return (CObject*)pOtherSoft;
	}
	internal unsafe static CRuntimeClass* guj() => hyb();
	internal unsafe static void guo(CBOBPage1* _this, CDataExchange* pDX)
	{
		hyg((COtherSoftPage*)_this, pDX);
	}
	internal unsafe static AFX_MSGMAP* gup(CBOBPage1* _this) => guq();
	internal unsafe static void gva(CCielDlg* _this)
	{
	}
	internal unsafe static void gvc(CCielDlg* _this, CDataExchange* pDX)
	{
		hsn((CImportOtherDlg*)_this, pDX);
	}

	internal unsafe static AFX_MSGMAP* gvd(CCielDlg* _this) => gve();
	internal unsafe static int gvf(CCielDlg* _this)
	{
		hsq((CImportOtherDlg*)_this);
		return 1;
	}

	/// <summary>
	/// Ciel's table differs from the BOB ones: only type 0 succeeds without conversion, type 4 has
	/// its own converter, and type 5 and any unlisted type return 0.
	/// </summary>
	internal unsafe static int gwa(CCielDlg* _this, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, MfcString* strResult)
	{
		int nResult = 0;
		if (hty((CImportOtherDlg*)_this, dbv, strResult) == 0)
			return 0;
		switch (nConvertType)
		{
			case 0:
				nResult = 1;
				break;
			case 1:
				nResult = gvs(_this, szJallavioFieldName, strResult);
				break;
			case 2:
			case 3:
				nResult = gvn(_this, szJallavioFieldName, strResult);
				break;
			case 4:
				nResult = gwp(_this, szJallavioFieldName, strResult);
				break;
			case 5:
				break;
			case 6:
				nResult = gwi(_this, szJallavioFieldName, strResult);
				break;
			case 7:
				nResult = gwl(_this, szJallavioFieldName, strResult);
				break;
			case 8:
				nResult = gvp(_this, szJallavioFieldName, strResult);
				break;
		}
		return nResult;
	}
	internal unsafe static void* gvj(CODBC_Foxpro* _this, uint flags)
	{
		ivo(_this);
		if ((flags & 1u) != 0)
			delete(_this);
		return _this;
	}
	internal unsafe static void* gxl(CCielVATRecord* _this, uint flags)
	{
		gxm(_this);
		if ((flags & 1u) != 0)
			delete(_this);
		return _this;
	}
	/// <summary>
	/// Same start-position rule as gre: -1 for a non-empty map, null for an empty one.
	/// </summary>
	internal unsafe static __POSITION* gxr(CMapStringToPtr* _this)
	{
		int result = 0;
		int nCount = *(int*)((nint)_this + 12);
		if (nCount != 0)
			result = ~result;
		return (__POSITION*)result;
	}
	/// <summary>
	/// Two dates are equal only when both statuses match. Valid values (status 0) count as equal
	/// when they differ by less than 5.787037037037037E-06 either way. Status 2 on both sides is
	/// equal, and any other matching status is not.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gxs(COleDateTime* _this, COleDateTime* date)
	{
		int nStatus = *(int*)((nint)_this + 8);
		if (nStatus == *(int*)((nint)date + 8))
		{
			if (nStatus == 0)
			{
				if (*(double*)_this + 5.787037037037037E-06 > *(double*)date && *(double*)_this - 5.787037037037037E-06 < *(double*)date)
				{
					return true;
				}
				return false;
			}
			return (byte)((nStatus == 2) ? 1u : 0u) != 0;
		}
		return false;
	}
	/// <summary>
	/// Builds the span as a fraction of days. Example: 1 day, 12 hours, 0 minutes and 0 seconds
	/// gives 1 + 12/24 = 1.5. The status is set to 1 outside ±3.615897E+06 and to 0 otherwise.
	/// </summary>
	internal unsafe static COleDateTimeSpan* gxt(COleDateTimeSpan* _this, int lDays, int nHours, int nMins, int nSecs)
	{
		double dSpan = (double)nHours / 24.0 + (double)lDays + (double)nMins / 1440.0 + (double)nSecs / 86400.0;
		*(double*)_this = dSpan;
		*(int*)((nint)_this + 8) = 0;
		if (dSpan < -3.615897E+06 || dSpan > 3.615897E+06)
		{
			*(int*)((nint)_this + 8) = 1;
		}
		return _this;
	}
	/// <summary>
	/// Applies the same negative-date adjustment as gqz to both operands before subtracting. The
	/// result status uses the same ±3.615897E+06 bound as gxt; the input statuses are not checked.
	/// </summary>
	internal unsafe static COleDateTimeSpan* gxu(COleDateTime* _this, COleDateTimeSpan* pResult, COleDateTime* date)
	{
		double dThis = *(double*)_this;
		double dLeft;
		if (dThis <= -5.787037037037037E-06)
		{
			double dCeilLeft = (dLeft = ceil(dThis));
			dLeft -= dThis - dCeilLeft;
		}
		else
		{
			dLeft = dThis;
		}
		double dDate = *(double*)date;
		double dRight;
		if (dDate <= -5.787037037037037E-06)
		{
			double dCeilRight = (dRight = ceil(dDate));
			dRight -= dDate - dCeilRight;
		}
		else
		{
			dRight = dDate;
		}
		double dSpan = dLeft - dRight;
		*(double*)pResult = dSpan;
		*(int*)((nint)pResult + 8) = 0;
		if (dSpan < -3.615897E+06 || dSpan > 3.615897E+06)
		{
			*(int*)((nint)pResult + 8) = 1;
		}
		return pResult;
	}
	internal unsafe static double gxv(COleDateTime* _this) => *(double*)_this;
	internal unsafe static int gxw(CStringArray* _this) => *(int*)((nint)_this + 8);
	internal unsafe static CObject* gxx()
	{
		void* pAllocated = null;
		CCielPage1* pOtherSoft;
		try
		{
			pOtherSoft = (CCielPage1*)@new(1032u);
			pAllocated = pOtherSoft;
			if (pOtherSoft == null)
			{
				pOtherSoft = null;
			}
			else
			{
				pOtherSoft = gya(pOtherSoft);
			}
		}
		catch when (pAllocated != null)
		{
			___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), pAllocated);
			throw;
		}
		return (CObject*)pOtherSoft;
	}
	internal unsafe static CRuntimeClass* gxy() => hyb();
	internal unsafe static void gyd(CCielPage1* _this, CDataExchange* pDX)
	{
		hyg((COtherSoftPage*)_this, pDX);
	}
	internal unsafe static AFX_MSGMAP* gye(CCielPage1* _this) => gyf();
	internal unsafe static AFX_MSGMAP* gym(CCielPage2* _this) => gyn();
	/// <summary>
	/// The bound strings live in a block whose pointer sits at offset 168, in consecutive 4-byte
	/// slots (+0 to +20). Each control is bound just before its text, and control 1051 is bound
	/// without a value.
	/// </summary>
	internal unsafe static void gyr(CCielPage2* _this, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1051, (CWnd*)((nint)_this + 868));
		DDX_Control(pDX, 1075, (CWnd*)((nint)_this + 172));
		DDX_Text(pDX, 1075, *(int*)((nint)_this + 168));
		DDX_Control(pDX, 1076, (CWnd*)((nint)_this + 288));
		DDX_Text(pDX, 1076, *(int*)((nint)_this + 168) + 4);
		DDX_Control(pDX, 1077, (CWnd*)((nint)_this + 404));
		DDX_Text(pDX, 1077, *(int*)((nint)_this + 168) + 8);
		DDX_Control(pDX, 1078, (CWnd*)((nint)_this + 520));
		DDX_Text(pDX, 1078, *(int*)((nint)_this + 168) + 12);
		DDX_Control(pDX, 1081, (CWnd*)((nint)_this + 636));
		DDX_Text(pDX, 1081, *(int*)((nint)_this + 168) + 16);
		DDX_Control(pDX, 1082, (CWnd*)((nint)_this + 752));
		DDX_Text(pDX, 1082, *(int*)((nint)_this + 168) + 20);
	}
	/// <summary>
	/// Calls ipf with 1 and always reports 1.
	/// </summary>
	internal unsafe static int gyu(CCielPage2* _this)
	{
		ipf((CWnd*)_this, 1);
		return 1;
	}
	internal unsafe static void gzj(CConvertDataDlg* _this, CDataExchange* pDX)
	{
		DDX_Control(pDX, 1057, (CWnd*)((nint)_this + 220));
		DDX_Control(pDX, 1, (CWnd*)((nint)_this + 816));
	}

	internal unsafe static AFX_MSGMAP* gzk(CConvertDataDlg* _this) => gzl();
	/// <summary>
	/// The 24-byte record is built by gzc and stored at offset 180 before its type is checked. The
	/// unsigned compare rejects negative types as well as values above 12. For a valid type it
	/// fills the type and three strings, then appends the record at index count (offset 168 is the
	/// array's count) and returns it. An out-of-range type returns null, and the record is not
	/// appended.
	/// </summary>
	internal unsafe static CConvertData* gzm(CConvertDataDlg* _this, int nConvertType, sbyte* szOldKey, sbyte* szWording, sbyte* szPrimaryKey)
	{
		CConvertData* pAllocated = null;
		CConvertData* result;
		try
		{
			CConvertData* pConvertData = (CConvertData*)@new(24u);
			pAllocated = pConvertData;
			if (pConvertData == null)
			{
				pConvertData = null;
			}
			else
			{
				pConvertData = gzc(pConvertData);
			}
			result = pConvertData;
		}
		catch when (pAllocated != null)
		{
			___CxxCallUnwindDelDtor((delegate*<void*, void>)(&gob), pAllocated);
			throw;
		}
		*(int*)((nint)_this + 180) = (int)result;
		if ((uint)nConvertType <= 12u)
		{
			*(int*)((nint)result + 4) = nConvertType;
			ipl(*(int*)((nint)_this + 180) + 8, szOldKey);
			ipl(*(int*)((nint)_this + 180) + 16, szWording);
			ipl(*(int*)((nint)_this + 180) + 20, szPrimaryKey);
			ixk((CObArray*)((nint)_this + 160), *(int*)((nint)_this + 160 + 8), *(int*)((nint)_this + 180));
			return (CConvertData*)*(int*)((nint)_this + 180);
		}
		return null;
	}
	/// <summary>
	/// Maps a conversion type to a code. Example: 1 gives 5, 2 gives 3, and types 4 to 8 and 11
	/// give 9. Types 3, 9, 10 and any value outside 0..11 give -1.
	/// </summary>
	internal unsafe static int gzr(CConvertDataDlg* _this, int nConvertType)
	{
		switch (nConvertType)
		{
			default:
				return -1;
			case 0:
				return 1;
			case 1:
				return 5;
			case 2:
				return 3;
			case 3:
				return -1;
			case 4:
				return 9;
			case 5:
				return 9;
			case 6:
				return 9;
			case 7:
				return 9;
			case 8:
				return 9;
			case 9:
				return -1;
			case 10:
				return -1;
			case 11:
				return 9;
		}
	}
	/// <summary>
	/// Calls iwd only when the field at offset 152 is zero.
	/// </summary>
	internal unsafe static void gzw(CConvertDataDlg* _this)
	{
		if (*(int*)((nint)_this + 152) == 0)
		{
			iwd((CDialog*)_this);
		}
	}
	internal unsafe static void gzy(StringMapAssoc* _this) => ips((MfcString*)((nint)_this + 4));
	/// <summary>
	/// Either pointer being null throws invalid-argument. Otherwise it returns 1 when the two ints
	/// are equal and 0 when they differ.
	/// </summary>
	internal unsafe static int hac(int* pElement1, int* pElement2)
	{
		if (pElement1 == null || pElement2 == null)
		{
			AfxThrowInvalidArgException();
		}
		return (*pElement1 == *pElement2) ? 1 : 0;
	}
	/// <summary>
	/// Does nothing, so no memory is released for the placement pair.
	/// </summary>
	internal unsafe static void delete(void* pMemory, void* pPlace)
	{
	}
	/// <summary>
	/// A null name throws invalid-argument; otherwise the name is copied into the string at offset
	/// 12.
	/// </summary>
	internal unsafe static void hao(CFile* _this, sbyte* lpszNewName)
	{
		if (lpszNewName != null)
		{
			ipl((MfcString*)((nint)_this + 12), lpszNewName);
		}
		else
		{
			AfxThrowInvalidArgException();
		}
	}
	internal unsafe static MfcString* hap(CStringArray* _this, int nIndex)
	{
		if (nIndex >= 0 && nIndex < *(int*)((nint)_this + 8))
			return (MfcString*)(nIndex * 4 + *(int*)((nint)_this + 4));
		AfxThrowInvalidArgException();
		return null;
	}
	internal unsafe static void haw(CExpertMDlg* _this, CDataExchange* pDX)
	{
		hsn((CImportOtherDlg*)_this, pDX);
	}
	internal unsafe static AFX_MSGMAP* hax(CExpertMDlg* _this) => hay();
	internal unsafe static int haz(CExpertMDlg* _this)
	{
		hsq((CImportOtherDlg*)_this);
		return 1;
	}

	/// <summary>
	/// Switching on nConvertType - 1 shifts the table by one. Type 4 (case 3) succeeds without
	/// conversion, and type 0, any type above 8 and any negative type return 0.
	/// </summary>
	internal unsafe static int hbe(CExpertMDlg* _this, int nConvertType, sbyte* szJallavioFieldName, CDBVariant* dbv, MfcString* strResult)
	{
		int result = 0;
		if (hty((CImportOtherDlg*)_this, dbv, strResult) == 0)
			return 0;

		switch (nConvertType - 1)
		{
			case 0:
				result = hcb(_this, szJallavioFieldName, strResult);
				break;
			case 1:
			case 2:
				result = hbp(_this, szJallavioFieldName, strResult);
				break;
			case 3:
				result = 1;
				break;
			case 4:
				result = hbr(_this, szJallavioFieldName, strResult);
				break;
			case 5:
				result = hce(_this, szJallavioFieldName, strResult);
				break;
			case 6:
				result = hch(_this, szJallavioFieldName, strResult);
				break;
			case 7:
				result = hbv(_this, szJallavioFieldName, strResult);
				break;
		}

		return result;
	}
	/// <summary>
	/// True only when iuj returns a positive comparison result.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool hdc(MfcString* str1, MfcString* str2) => iuj(str1, ipm((MfcSimpleString*)str2)) > 0;
	/// <summary>
	/// True when iro reports 1 for the string and iuy at index 0 equals ch2.
	/// </summary>
	[return: System.Runtime.InteropServices.MarshalAs(U1)]
	internal unsafe static bool gqv(MfcString* str1, sbyte ch2)
	{
		int result;
		if (iro((MfcSimpleString*)str1) == 1 && iuy((MfcSimpleString*)str1, 0) == ch2)
			result = 1;
		else
			result = 0;
		return (byte)result != 0;
	}
	/// <summary>
	/// Releases the string at offset 4 of a pointer-map association with ips, as gzy does for
	/// string-map associations.
	/// </summary>
	internal unsafe static void hdm(PtrMapAssoc* _this) => ips((MfcString*)((nint)_this + 4));
}
