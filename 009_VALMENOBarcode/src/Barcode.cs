using System;
using System.Drawing;
using System.Text;

namespace VALMENO.Barcode
{
	/// <summary>
	/// Información de un código encontrado en la imagen
	/// </summary>
	public class Barcode
	{
		#region Atributos privados
		private string m_BarcodeString;
		private byte[] m_BarcodeData;
		private BarcodeType m_Type;
		private BarcodeDirection m_Dir;
		private Point m_BoundStart1, m_BoundStart2;
		private Point m_BoundEnd1, m_BoundEnd2;
		private Rectangle m_Rect;
		private int m_Page;
		#endregion

		#region Propiedades públicas
		public string BarcodeString { get { return m_BarcodeString; } }
		public byte[] BarcodeData { get { return m_BarcodeData; } }

		public int Page { get { return m_Page; } }
		public BarcodeType Type { get { return m_Type; } }
		public BarcodeDirection Direction { get { return m_Dir; } }
		public Point BorderStartPoint1 { get { return m_BoundStart1; } } 
		public Point BorderStartPoint2 { get { return m_BoundStart2; } } 
		public Point BorderEndPoint1  { get { return m_BoundEnd1; } } 
		public Point BorderEndPoint2  { get { return m_BoundEnd2; } } 
		public Rectangle BoundingRect { get { return m_Rect; } }
		public override string ToString(){ return BarcodeString;}
		#endregion

		internal Barcode(string text, byte[] data, BarcodeType type, BarcodeDirection dir, Point bs1, Point bs2, Point be1, Point be2, int page)
		{
			m_BarcodeString = text; m_BarcodeData = data; m_Type = type; m_Dir = dir;
			m_BoundStart1 = bs1; m_BoundStart2 = bs2; m_BoundEnd1 = be1; m_BoundEnd2 = be2; m_Page = page;
			int l = Math.Min(Math.Min(bs1.X, bs2.X), Math.Min(be1.X, be2.X)), t = Math.Min(Math.Min(bs1.Y, bs2.Y), Math.Min(be1.Y, be2.Y));
			int r = Math.Max(Math.Max(bs1.X, bs2.X), Math.Max(be1.X, be2.X)), b = Math.Max(Math.Max(bs1.Y, bs2.Y), Math.Max(be1.Y, be2.Y));
			m_Rect = Rectangle.FromLTRB(l, t, r, b);
		}
	}

	/// <summary>
	/// Barcode reader exception
	/// </summary>

	public class BarcodeReaderException : Exception
	{
		/// <summary>
		/// Carries the native error text read right after a failed call.
		/// </summary>
		public BarcodeReaderException(string errorMessage):base(errorMessage)
		{}
	}

	/// <summary>
	/// BarcodeReader
	/// </summary>
	public class BarcodeReader
	{
		/// <summary>
		/// Native reader handle; IntPtr.Zero until the constructor runs.
		/// </summary>
		private IntPtr hReader = IntPtr.Zero;
		private Rectangle m_ScanRect;
        [System.Runtime.InteropServices.DllImport("gdi32.dll")]
        public static extern bool DeleteObject(IntPtr hObject);

        public BarcodeReader()
		{
			// Every member of this class passes this handle to native code, so it is created once
			// and kept for the life of the object.
			hReader = VALMENOBarcodeDLL.dll_CreateReader();
			m_ScanRect = Rectangle.Empty;
		}

		/// <summary>
		/// The finalizer frees the native reader; the handle must not be used after this object
		/// becomes unreachable.
		/// </summary>
		~BarcodeReader()
		{
			VALMENOBarcodeDLL.dll_DestroyReader(hReader);
		}

		/// <summary>
		/// Find barcodes in files
		/// </summary>
		/// <param name="fileName">Image file where the reader will look for barcode(s) (TIF, PDF, JPG, PNG, BMP)</param>
		/// <returns>Barcode[]. Returns an array of barcode found. If there's no barcode detected, an array of length 0 is returned</returns>
		public Barcode[] Read(string fileName)
		{
			// A -1 return marks failure; the message is then fetched from the same reader before
			// it is overwritten by another call.
			if(VALMENOBarcodeDLL.dll_ReadBarcode(hReader, fileName) == -1)
				throw (new BarcodeReaderException(GetErrorText()));
			return LoadBarcodes();
		}

		/// <summary>
		/// Find barcodes in files
		/// </summary>
		/// <param name="fileName">File location</param>
		/// <param name="imgFormat">Image format</param>
		/// <returns>Barcode[]. Returns an array of barcode found. If there's no barcode detected, an array of length 0 is returned</returns>
		public Barcode[] Read(string fileName, ImageFormat imgFormat)
		{
			// The enum value is narrowed to a byte for the native call; every ImageFormat member
			// fits in 0 to 5.
			if(VALMENOBarcodeDLL.dll_ReadBarcodeEx(hReader, fileName, (byte)imgFormat) == -1)	
				throw (new BarcodeReaderException(GetErrorText()));
			return LoadBarcodes();
		}
		
		/// <summary>
		/// Find barcodes in any image
		/// </summary>
		/// <param name="image">Image object where the reader will look for barcode(s)</param>
		/// <returns>Barcode[]. Returns an array of barcode found. If there's no barcode detected, an array of length 0 is returned</returns>
		public Barcode[] Read(VALMENO.Image.VALMENOImage image)
		{
			// The image handle is taken from the wrapper at call time, so the wrapper must still
			// hold a live image here.
			if(VALMENOBarcodeDLL.dll_ReadBarcodeImage(hReader, image.GetHandle()) == -1) 
				throw (new BarcodeReaderException(GetErrorText()));
			return LoadBarcodes();
		}
		

		/// <summary>
		/// Find barcodes in any image
		/// </summary>
		/// <returns>Barcode[]. Returns an array of barcode found. If there's no barcode detected, an array of length 0 is returned</returns>
		public Barcode[] Read(byte[] fileData, ImageFormat imgFormat)
		{
            // The array is pinned so the garbage collector cannot move it while native code reads
            // through the raw pointer.
            unsafe
            {
                // Taking the address of element 0 throws IndexOutOfRangeException for an empty
                // array, and a null array throws before any native call.
                fixed (byte* p = &fileData[0])
                {
                    IntPtr ptr = new IntPtr(p);
                    if (VALMENOBarcodeDLL.dll_ReadBarcodeBuffer(hReader, ptr, fileData.Length, (byte)imgFormat) == -1)
                        throw (new BarcodeReaderException(GetErrorText()));
                }
            }
			return LoadBarcodes();
		}
        

		/// <summary>
		/// Find barcodes in any image
		/// </summary>
		/// <returns>Barcode[]. Returns an array of barcode found. If there's no barcode detected, an array of length 0 is returned</returns>
		public Barcode[] Read(Bitmap bitmap)
		{
			// GetHbitmap creates a new GDI bitmap that the caller owns, so it is deleted on both
			// the failure and the success path.
			IntPtr hBmp = bitmap.GetHbitmap();

			if(VALMENOBarcodeDLL.dll_ReadBarcodeBitmap(hReader, hBmp, IntPtr.Zero) == -1)
            {
                // The handle is released before throwing, because nothing else holds a reference
                // to it after the exception.
                DeleteObject(hBmp);
                throw (new BarcodeReaderException(GetErrorText()));
            }
            // The bitmap is freed before the results are loaded, since LoadBarcodes reads only
            // from the reader handle.
            DeleteObject(hBmp);
            return LoadBarcodes();
		}


		/// <summary>
		/// Load information about barcodes found
		/// </summary>
		private Barcode[] LoadBarcodes()
		{
			// The count reflects the most recent read on this reader handle; zero gives an empty
			// array, not null.
			int numBarcodes = VALMENOBarcodeDLL.dll_GetNumBarcodes(hReader);
			Barcode[] barcodes = new Barcode[numBarcodes];

			// Cargar cada codigo de barras en el array
			for(int i=0; i < numBarcodes; i++)
			{
				// Calling with a null buffer and size 0 asks only for the required length; -1
				// means the string for this index could not be read, and the whole load is
				// abandoned.
				int buffersize = VALMENOBarcodeDLL.dll_GetBarcodeString(hReader, i, null, 0);
				if (buffersize == -1)
					throw (new BarcodeReaderException("Unexpected error. Cannot retrieve barcode string. Please contact with VALMENO support, support@vendor.example"));
				// The builder's capacity is the length just reported, and the same size is passed
				// to the second call as the buffer limit.
				StringBuilder str = new StringBuilder(buffersize);
					VALMENOBarcodeDLL.dll_GetBarcodeString(hReader, i, str, buffersize);

				// The raw byte buffer uses the same size as the text, so the data and the string
				// for one barcode are read with a matching length.
				byte[] data = new byte[buffersize];
				VALMENOBarcodeDLL.dll_GetBarcodeData(hReader, i, data, buffersize);
				
				short bx1, bx2, by1, by2;
				// The bound coordinates come back as 16-bit values and are widened into Point; the
				// same four locals are reused for the end bounds below.
				VALMENOBarcodeDLL.dll_GetBarcodeBoundStart(hReader, i, out bx1, out by1, out bx2, out by2);
				Point boundStart1 = new Point(bx1, by1), boundStart2 = new Point(bx2, by2);
				VALMENOBarcodeDLL.dll_GetBarcodeBoundEnd(hReader, i, out bx1, out by1, out bx2, out by2);
				Point boundEnd1 = new Point(bx1, by1), boundEnd2 = new Point(bx2, by2);

				// The native integer is cast straight to the enum, so a value with no named member
				// still passes through as a plain number.
				BarcodeType type = (BarcodeType)VALMENOBarcodeDLL.dll_GetBarcodeType(hReader, i);
				BarcodeDirection dir = (BarcodeDirection)VALMENOBarcodeDLL.dll_GetBarcodeDirection(hReader, i);
				int page = VALMENOBarcodeDLL.dll_GetBarcodePage(hReader, i);

				// One entry is filled per index from 0 to the native count minus one, so the
				// returned array never holds null slots unless a call throws partway through.
				barcodes[i] = new Barcode(str.ToString(), data, type, dir, boundStart1, boundStart2, boundEnd1, boundEnd2, page);

			}
			return barcodes;
        }

		#region Propiedades públicas

		/// <summary>
		/// Max number of barcodes to read. This property is not available in the trial version.
		/// </summary>
		public int BarcodesToRead { 
			get {
				return VALMENOBarcodeDLL.GetBarcodesToRead(hReader);
			}
			set {
				VALMENOBarcodeDLL.SetBarcodesToRead(hReader, value);
			}
		}

		/// <summary>
		/// Scan rectanble
		/// </summary>
		public Rectangle ScanRectangle
		{
			get {
				int l, t, r, b;
				// Native code reports edges, not a size. For example, left 10, top 20, right 110
				// and bottom 70 give X 10, Y 20, Width 100 and Height 50.
				VALMENOBarcodeDLL.dll_GetScanRect(hReader, out l, out t, out r, out b);
				m_ScanRect.X = l;
				m_ScanRect.Y = t;
				m_ScanRect.Width = r-l;
				m_ScanRect.Height = b-t;
				return m_ScanRect;
			}
			set {
				// Right and Bottom are X+Width and Y+Height, so the edges passed in match the ones
				// the getter converts back.
				VALMENOBarcodeDLL.dll_SetScanRect(hReader, value.Left, value.Top, value.Right, value.Bottom);
				// A cached copy is kept, but the getter always refreshes it from native state
				// before returning it.
				m_ScanRect = value;
			}
		}
		
		/// <summary>
		/// Read Code 11 barcodes
		/// </summary>
		public bool ReadCode11 {
			get { return VALMENOBarcodeDLL.GetReadCode11(hReader); }
            set { VALMENOBarcodeDLL.SetReadCode11(hReader, value);}
        }
		
		/// <summary>
		/// Read Code 39 barcodes
		/// </summary>
		public bool ReadCode39 {
			get { return VALMENOBarcodeDLL.GetReadCode39(hReader); }
			set { VALMENOBarcodeDLL.SetReadCode39(hReader, value);}
		}

		/// <summary>
		/// Read Code 93 barcodes
		/// </summary>
		public bool ReadCode93 {
			get { return VALMENOBarcodeDLL.GetReadCode93(hReader); }
			set { VALMENOBarcodeDLL.SetReadCode93(hReader, value);}
		}

		/// <summary>
		/// Read Code 128 barcodes
		/// </summary>
		public bool ReadCode128 {
			get { return VALMENOBarcodeDLL.GetReadCode128(hReader); }
			set { VALMENOBarcodeDLL.SetReadCode128(hReader, value);}
		}

		/// <summary>
		/// Read Codabar barcodes
		/// </summary>
		public bool ReadCodabar {
			get { return VALMENOBarcodeDLL.GetReadCodabar(hReader); }
			set { VALMENOBarcodeDLL.SetReadCodabar(hReader, value);}
		}

		/// <summary>
		/// Read interleaved 2 of 5 barcodes
		/// </summary>
		public bool ReadInter2of5 {
			get { return VALMENOBarcodeDLL.GetReadInter2of5(hReader); }
			set { VALMENOBarcodeDLL.SetReadInter2of5(hReader, value);}
		}

		/// <summary>
		/// Read EAN 13 barcodes
		/// </summary>
		public bool ReadEAN13 {
			get { return VALMENOBarcodeDLL.GetReadEAN13(hReader); }
			set { VALMENOBarcodeDLL.SetReadEAN13(hReader, value);}
		}

		/// <summary>
		/// Read EAN 8 barcodes
		/// </summary>
		public bool ReadEAN8 {
			get { return VALMENOBarcodeDLL.GetReadEAN8(hReader); }
			set { VALMENOBarcodeDLL.SetReadEAN8(hReader, value);}
		}

		/// <summary>
		/// Read UPCA barcodes
		/// </summary>
		public bool ReadUPCA {
			get { return VALMENOBarcodeDLL.GetReadUPCA(hReader); }
			set { VALMENOBarcodeDLL.SetReadUPCA(hReader, value);}
		}

		/// <summary>
		/// Read UPCE barcodes
		/// </summary>
		public bool ReadUPCE {
			get { return VALMENOBarcodeDLL.GetReadUPCE(hReader); }
			set { VALMENOBarcodeDLL.SetReadUPCE(hReader, value);}
		}

		/// <summary>
		/// Read Add2 barcodes
		/// </summary>
		public bool ReadAdd2 {
			get { return VALMENOBarcodeDLL.GetReadAdd2(hReader); }
			set { VALMENOBarcodeDLL.SetReadAdd2(hReader, value);}
		}

		/// <summary>
		/// Read Add5 barcodes
		/// </summary>
		public bool ReadAdd5 {
			get { return VALMENOBarcodeDLL.GetReadAdd5(hReader); }
			set { VALMENOBarcodeDLL.SetReadAdd5(hReader, value);}
		}

		/// <summary>
		/// Read PostNet barcodes
		/// </summary>
		public bool ReadPostNet {
			get { return VALMENOBarcodeDLL.GetReadPostNet(hReader); }
			set { VALMENOBarcodeDLL.SetReadPostNet(hReader, value);}
		}

		/// <summary>
		/// Read RM4CC barcodes
		/// </summary>
		public bool ReadRM4SCC {
			get { return VALMENOBarcodeDLL.GetReadRM4SCC(hReader); }
			set { VALMENOBarcodeDLL.SetReadRM4SCC(hReader, value);}
		}

		/// <summary>
		/// Read PDF417 Barcodes
		/// </summary>
        public bool ReadPDF417
        {
            get { return VALMENOBarcodeDLL.GetReadPDF417(hReader); }
            set { VALMENOBarcodeDLL.SetReadPDF417(hReader, value); }
        }
        
        /// <summary>
		/// Read Data Matrix Barcodes
		/// </summary>
		public bool ReadDataMatrix
		{
			get { return VALMENOBarcodeDLL.GetReadDataMatrix(hReader); }
            set { VALMENOBarcodeDLL.SetReadDataMatrix(hReader, value); }
        }

        /// <summary>
		/// Read QR Code Barcodes
		/// </summary>
		public bool ReadQRCode
		{
			get { return VALMENOBarcodeDLL.GetReadQRCode(hReader); }
            set { VALMENOBarcodeDLL.SetReadQRCode(hReader, value); }
        }

		/// <summary>
		/// Threshold level
		/// </summary>
		public int ThresholdLevel {
			get { return VALMENOBarcodeDLL.GetThresholdLevel(hReader); }
			set { VALMENOBarcodeDLL.SetThresholdLevel(hReader, value);}
		}
		
		/// <summary>
		/// Scan page, for multipage tif, pdf
		/// Scan only this page specified (0-based), -1 for scan all pages
		/// </summary>
		public int ScanPage {
			// Page index is 0-based; -1 means every page of a multipage file.
			get { return VALMENOBarcodeDLL.GetScanPage(hReader); }
			set { VALMENOBarcodeDLL.SetScanPage(hReader, value);}
		}

		/// <summary>
		/// ScanInterval: How accurate you want to scan image
		/// Lower values scans smaller barcodes, high values scans larger barcodes
		/// </summary>
		public int ScanInterval {
			get { return VALMENOBarcodeDLL.GetScanInterval(hReader); }
			set { VALMENOBarcodeDLL.SetScanInterval(hReader, value);}
		}

		/// <summary>
		/// Check digit validation
        /// This is useful for UPCA. Some UPCA barcodes have an invalid check digit.
		/// </summary>
		public bool ErrorCheck {
			get { return VALMENOBarcodeDLL.GetErrorCheck(hReader); }
			set { VALMENOBarcodeDLL.SetErrorCheck(hReader, value);}
        }

		/// <summary>
		/// Scan from left-to-right
		/// </summary>
		public bool ScanRight {
			get { return VALMENOBarcodeDLL.GetScanRight(hReader); }
			set { VALMENOBarcodeDLL.SetScanRight(hReader, value);}
		}

		/// <summary>
		/// Scan for barcodes from right-to-left
		/// </summary>
		public bool ScanLeft {
			get { return VALMENOBarcodeDLL.GetScanLeft(hReader); }
			set { VALMENOBarcodeDLL.SetScanLeft(hReader, value);}
		}
		
		/// <summary>
		/// Scan up
		/// </summary>
		public bool ScanUp {
			get { return VALMENOBarcodeDLL.GetScanUp(hReader); }
			set { VALMENOBarcodeDLL.SetScanUp(hReader, value);}
		}

		/// <summary>
		/// Scan down
		/// </summary>
		public bool ScanDown {
			get { return VALMENOBarcodeDLL.GetScanDown(hReader); }
			set { VALMENOBarcodeDLL.SetScanDown(hReader, value);}
		}

		#endregion

		/// <summary>
		/// Get last error message
		/// </summary>
		public string GetErrorText()
		{
			// Messages longer than the 500-character buffer are cut to fit the size passed to
			// native code.
			StringBuilder str = new StringBuilder(500);
			VALMENOBarcodeDLL.dll_GetErrorText(hReader, str, 500);
			return str.ToString();
		}

		/// <summary>
		/// Set runtime license key
		/// </summary>
		public bool SetRegistrationCode(string sRegCode)
		{
			return VALMENOBarcodeDLL.dll_SetRegistrationCode(hReader, sRegCode);
		}

		/// <summary>
		/// Set a scanning option (for Advance users only). Please use this function only if you know what you are doing.
		/// </summary>
		/// <param name="sOption">Option keyword</param>
		/// <param name="val">Value</param>
		public void SetOption(string sOption, int val)
		{
			VALMENOBarcodeDLL.dll_SetOption(hReader, sOption, val);
		}

        #region Static functions

        /// <summary>
        /// Activate license online. The method needs to connect to the internet.
        /// <param name="licenseKey">License key for activation</param>
        /// <returns>If the function succeeds, the return value is 0 otherwise nonzero</returns>
        /// </summary>
        public static int ActivateLicenseOnline(string licenseKey)
        {
            string errorMessage;
            // The error text is thrown away; only the numeric result reaches the caller.
            return ActivateLicenseOnline(licenseKey, out errorMessage);
        }
        /// <summary>
        /// Activate license online. The method needs to connect to the internet.
        /// <param name="licenseKey">License key for activation</param>
        /// <param name="errorMessage">Error detail if activation fails</param>
        /// <returns>If the function succeeds, the return value is 0 otherwise nonzero</returns>
        /// </summary>
        public static int ActivateLicenseOnline(string licenseKey, out string errorMessage)
        {
            errorMessage = "";
            // The buffer is filled only on failure; on success errorMessage stays an empty string.
            StringBuilder sBuf = new StringBuilder(250);
            int nReturn = VALMENOBarcodeDLL.dll_ActivateLicenseOnline(licenseKey, sBuf, 250);
            if (nReturn != 0)
                errorMessage = sBuf.ToString();
            return nReturn;
        }

        /// <summary>
        /// Get activation link
        /// </summary>
        public static string GetActivationLink(string licenseKey)
        {
            StringBuilder sBuf = new StringBuilder(250);
            // Any nonzero return gives an empty string instead of an exception.
            if (VALMENOBarcodeDLL.dll_GetActivationLink(licenseKey, sBuf, 250) == 0)
                return sBuf.ToString();
            else
                return "";
        }

        /// <summary>
        /// Set activation code
        /// </summary>
        /// <param name="activationCode">Activation Code</param>
        /// <returns>If the function succeeds, the return value is 0 otherwise activation fails</returns>
        public static int SetActivationCode(string activationCode)
        {
            return VALMENOBarcodeDLL.dll_SetActivationCode(activationCode);
        }

        #endregion
    }
}
