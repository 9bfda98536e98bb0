/*
 * Declares the native entry points that the BarcodeReader wrapper calls, and the enums that native
 * integer results are cast into. A handle from fCreateReader is the first argument of every
 * per-reader call. A read call fills that handle's result list, which is then queried by index
 * from zero up to the count from fGetNumBarcodes. The wrapper's finalizer releases the handle
 * through fDestroyReader. Settings are get/set pairs on the same handle, so they carry over
 * between reads, while the three license calls take no handle at all.
 */
using System;
using System.Runtime.InteropServices;
using System.Text;


namespace VALMENO.Barcode
{
	/// <summary>
	/// Barcode Types
	/// </summary>
	public enum BarcodeType
	{
		/// <summary>
		/// LoadBarcodes casts the integer from fGetBarcodeType straight to this enum, so each
		/// number is the mapping. Renumbering a member changes what a native result becomes, and a
		/// number with no member still casts, to an unnamed BarcodeType value.
		/// </summary>
		Unknown = 0,
		Code11 = 1,
		Code39 = 2,
		Code93 = 3,
		Code128 = 4,
		Codabar = 5,
		Inter2of5 = 6,
		EAN8 = 7,
		UPCE = 8,
		EAN13 = 9,
		UPCA = 10,
		Add2 = 11,
		Add5 = 12,
		PDF417 = 13,
		DataMatrix = 14,
        QRCode = 15,
        PostNet = 16,
        /// <summary>
        /// Planet, AustraliaPost and IntelegentMail have no Read toggle on BarcodeReader, yet a
        /// result still carries these values whenever the native type number is 17, 19 or 20.
        /// </summary>
        Planet = 17,
        RM4SCC = 18,
        AustraliaPost = 19,
        IntelegentMail = 20,
	}

	/// <summary>
	/// Barcode read by direction
	/// </summary>
	public enum BarcodeDirection
	{
		/// <summary>
		/// Cast from the integer fGetBarcodeDirection returns, in the same way as BarcodeType: 0
		/// through 4 map to these members and any other number becomes an unnamed value.
		/// </summary>
		Unknown = 0,
		Left = 1,
		Right = 2,
		Up =3,
		Down = 4
	}

	/// <summary>
	/// VALMENOBarcodeDLL, imports all functions from the VALMENOBarcode library.
	/// </summary>
	internal struct VALMENOBarcodeDLL
	{
		/// <summary>
		/// Returns the handle that BarcodeReader keeps and passes first to every per-reader call.
		/// It stays in use until fDestroyReader runs in the wrapper's finalizer.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fCreateReader")]
		internal static extern IntPtr dll_CreateReader();

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fDestroyReader")]
		internal static extern int dll_DestroyReader(IntPtr hReader);

		/// <summary>
		/// Default marshaling sends the path as an ANSI string. The Read overloads treat a return
		/// of -1 as failure and then fetch fGetErrorText from the same handle to build the
		/// exception.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fReadBarcode")]
		internal static extern int dll_ReadBarcode(IntPtr hReader, string sImageFile);

		/// <summary>
		/// imgFormat is the ImageFormat value narrowed to a byte, so 0 stands for unknown and 5 for
		/// PDF.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fReadBarcodeEx")]
		internal static extern int dll_ReadBarcodeEx(IntPtr hReader, string sImageFile, byte imgFormat);

		/// <summary>
		/// imageData points into a managed array that the caller pins with fixed only for the span
		/// of this call, so the pointer is valid only during it. bufferSize is the full array
		/// length.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fReadBarcodeBuffer")]
        internal static extern int dll_ReadBarcodeBuffer(IntPtr hReader, IntPtr imageData, int bufferSize, byte imgFormat);

		/// <summary>
		/// Receives an HBITMAP from Bitmap.GetHbitmap and a zero palette. The caller deletes that
		/// GDI object after the call on both the success and the failure paths.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fReadBarcodeBitmap")]
		internal static extern int dll_ReadBarcodeBitmap(IntPtr hReader, IntPtr hBmp, IntPtr hPalette);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fReadBarcodeDIB")]
		internal static extern int dll_ReadBarcodeDIB(IntPtr hReader, IntPtr hDIB);

		/// <summary>
		/// hImage is the value VALMENOImage.GetHandle returns for the image passed to Read.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fReadBarcodeImage")]
		internal static extern int dll_ReadBarcodeImage(IntPtr hReader, IntPtr hImage);

		/// <summary>
		/// Takes edges, not a size. ScanRectangle passes Left, Top, Right and Bottom, so a
		/// rectangle at 10,20 sized 100 by 50 goes in as 10, 20, 110, 70.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanRect")]
		internal static extern void dll_SetScanRect(IntPtr hReader, int left, int top, int right, int bottom);

		/// <summary>
		/// Returns edges as well. ScanRectangle turns 10, 20, 110, 70 back into width 100 and
		/// height 50 by subtracting left from right and top from bottom.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanRect")]
		internal static extern void dll_GetScanRect(IntPtr hReader, out int left, out int top, out int right, out int bottom);


		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetThresholdLevel")]
		internal static extern void SetThresholdLevel(IntPtr hReader, int nThresholdLevel);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetThresholdLevel")]
		internal static extern int  GetThresholdLevel(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanPage")]
		internal static extern void SetScanPage(IntPtr hReader, int nScanPage);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanPage")]
		internal static extern int  GetScanPage(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetBarcodesToRead")]
		internal static extern void SetBarcodesToRead(IntPtr hReader, int nBarcodesToRead);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodesToRead")]
		internal static extern int  GetBarcodesToRead(IntPtr hReader);


		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanInterval")]
		internal static extern void SetScanInterval(IntPtr hReader, int nInterval);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanInterval")]
		internal static extern int  GetScanInterval(IntPtr hReader);

		/// <summary>
		/// The bool parameters and returns from here on use default bool marshaling, a four-byte
		/// Win32 BOOL, so any nonzero native value reads as true.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanRight")]
		internal static extern void SetScanRight(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanRight")]
		internal static extern bool GetScanRight(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanLeft")]
		internal static extern void SetScanLeft(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanLeft")]
		internal static extern bool GetScanLeft(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanUp")]
		internal static extern void SetScanUp(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanUp")]
		internal static extern bool GetScanUp(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetScanDown")]
		internal static extern void SetScanDown(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetScanDown")]
		internal static extern bool GetScanDown(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetErrorCheck")]
		internal static extern bool GetErrorCheck(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetErrorCheck")]
		internal static extern void SetErrorCheck(IntPtr hReader, bool bSet);

		/// <summary>
		/// Each symbology has a get/set pair on the same handle, and BarcodeReader exposes each
		/// pair as a single property.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadCode11")]
		internal static extern bool GetReadCode11(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadCode11")]
		internal static extern void SetReadCode11(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadCode39")]
		internal static extern bool GetReadCode39(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadCode39")]
		internal static extern void SetReadCode39(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadCode93")]
		internal static extern bool GetReadCode93(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadCode93")]
		internal static extern void SetReadCode93(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadCode128")]
		internal static extern bool GetReadCode128(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadCode128")]
		internal static extern void SetReadCode128(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadCodabar")]
		internal static extern bool GetReadCodabar(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadCodabar")]
		internal static extern void SetReadCodabar(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadInter2of5")]
		internal static extern bool GetReadInter2of5(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadInter2of5")]
		internal static extern void SetReadInter2of5(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadEAN13")]
		internal static extern bool GetReadEAN13(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadEAN13")]
		internal static extern void SetReadEAN13(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadEAN8")]
		internal static extern bool GetReadEAN8(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadEAN8")]
		internal static extern void SetReadEAN8(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadUPCA")]
		internal static extern bool GetReadUPCA(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadUPCA")]
		internal static extern void SetReadUPCA(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadUPCE")]
		internal static extern bool GetReadUPCE(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadUPCE")]
		internal static extern void SetReadUPCE(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadAdd2")]
		internal static extern bool GetReadAdd2(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadAdd2")]
		internal static extern void SetReadAdd2(IntPtr hReader, bool bSet);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadAdd5")]
		internal static extern bool GetReadAdd5(IntPtr hReader);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadAdd5")]
		internal static extern void SetReadAdd5(IntPtr hReader, bool bSet);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadPostNet")]
        internal static extern bool GetReadPostNet(IntPtr hReader);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadPostNet")]
        internal static extern void SetReadPostNet(IntPtr hReader, bool bSet);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadRM4SCC")]
        internal static extern bool GetReadRM4SCC(IntPtr hReader);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadRM4SCC")]
        internal static extern void SetReadRM4SCC(IntPtr hReader, bool bSet);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadPDF417")]
        internal static extern bool GetReadPDF417(IntPtr hReader);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadPDF417")]
        internal static extern void SetReadPDF417(IntPtr hReader, bool bSet);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadDataMatrix")]
        internal static extern bool GetReadDataMatrix(IntPtr hReader);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadDataMatrix")]
        internal static extern void SetReadDataMatrix(IntPtr hReader, bool bSet);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetReadQRCode")]
        internal static extern bool GetReadQRCode(IntPtr hReader);

        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetReadQRCode")]
        internal static extern void SetReadQRCode(IntPtr hReader, bool bSet);

        /// <summary>
        /// Writes at most maxLen characters into the builder. GetErrorText passes a capacity of 500
        /// and the same 500 as maxLen, so the two agree.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetErrorText")]
		internal static extern void dll_GetErrorText(IntPtr hReader, StringBuilder sErrorText, int maxLen);

        /// <summary>
        /// Called twice for each result. The first call, with a null builder and size 0, returns
        /// the needed size, and -1 makes LoadBarcodes throw. The second call fills a builder of
        /// that capacity, with CharSet.Ansi converting the native bytes to text.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodeString", CharSet = CharSet.Ansi)]
		internal static extern int dll_GetBarcodeString(IntPtr hReader, int nBarcode, StringBuilder sBarcode, int bufSize);

        /// <summary>
        /// Binds the same fGetBarcodeString export but marshals into a byte array, so the bytes
        /// arrive without text conversion. LoadBarcodes sizes that array from the first size probe
        /// of fGetBarcodeString.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodeString")]
		internal static extern int dll_GetBarcodeData(IntPtr hReader, int nBarcode, byte[] barcodeData, int bufSize);

		/// <summary>
		/// Coordinates come back as shorts, so each one is limited to -32768 through 32767 before
		/// LoadBarcodes widens it into a Point. The start and end pairs give the four points from
		/// which Barcode computes BoundingRect.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodeBoundStart")]
		internal static extern void dll_GetBarcodeBoundStart(IntPtr hReader, int nBarcode, out short x1, out short y1, out short x2, out short y2);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodeBoundEnd")]
		internal static extern void dll_GetBarcodeBoundEnd(IntPtr hReader, int nBarcode, out short x1, out short y1, out short x2, out short y2);

		/// <summary>
		/// This getter, like the page and direction getters, takes an index from 0 to one less than
		/// the fGetNumBarcodes count.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodeType")]
		internal static extern int dll_GetBarcodeType(IntPtr hReader, int nBarcode);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodePage")]
		internal static extern int dll_GetBarcodePage(IntPtr hReader, int nBarcode);

		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetBarcodeDirection")]
		internal static extern int dll_GetBarcodeDirection(IntPtr hReader, int nBarcode);

		/// <summary>
		/// Sizes the array that LoadBarcodes returns, so a count of 0 yields an empty array rather
		/// than null.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "fGetNumBarcodes")]
		internal static extern int dll_GetNumBarcodes(IntPtr hReader);

        /// <summary>
        /// SetRegistrationCode hands the bool result straight back to its caller.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetRegistrationCode", CharSet = CharSet.Ansi)]
		internal static extern bool dll_SetRegistrationCode(IntPtr hReader, string sRegCode);

        /// <summary>
        /// Returns nothing, so SetOption cannot report whether the keyword or the value was
        /// accepted.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "fSetOption", CharSet = CharSet.Ansi)]
		internal static extern void dll_SetOption(IntPtr hReader, string sOption, int val);

		/// <summary>
		/// These three exports have no f prefix and take no reader handle, which is why their
		/// wrappers are static. ActivateLicenseOnline reads the 250-character error buffer only
		/// when the result is nonzero.
		/// </summary>
		[DllImport("VALMENOBarcode.dll", EntryPoint = "ActivateLicenseOnline")]
        internal static extern  int dll_ActivateLicenseOnline(string licKey, StringBuilder errorMessage, int bufSize);

        /// <summary>
        /// On a 0 result the wrapper returns the link text from the 250-character buffer; any other
        /// result gives an empty string.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "GetActivationLink")]
        internal static extern  int dll_GetActivationLink(string licKey, StringBuilder activationLink, int bufSize);
         
        /// <summary>
        /// Takes only the code string and no buffer, so no error text comes back, only the integer
        /// result.
        /// </summary>
        [DllImport("VALMENOBarcode.dll", EntryPoint = "SetActivationCode")]
        internal static extern int dll_SetActivationCode(string activationCode);

    }
}
