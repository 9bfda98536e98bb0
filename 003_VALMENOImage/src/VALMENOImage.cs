/*
 * Wraps one native image handle and turns each method and property into a VALMENOImageDLL call on
 * it. The handle comes from a file, a memory buffer or another native call (MakeCopy, Split), and
 * the finalizer destroys it. When an int-returning operation gives a nonzero result, Error turns
 * it into a VALMENOImageException carrying the native message. Operations that call UpdateViewer
 * repaint the attached VALMENOImageViewer, if there is one. Every constructor binds an
 * AnnotationCollection to this image.
 */
using System;

namespace VALMENO.Image {

	/// <summary>
	/// Codes read through ImageGetTIFFCompression; TiffCompression maps any code not listed here to
	/// TIFF_COMPRESSION_UNKNOWN.
	/// </summary>
	public enum TIFFCompression {
		TIFF_COMPRESSION_UNKNOWN = 0,
		TIFF_COMPRESSION_NONE = 1,
		TIFF_COMPRESSION_CCITTRLE = 2,
		TIFF_COMPRESSION_CCITTFAX3 = 3,
		TIFF_COMPRESSION_CCITTFAX4 = 4,
		TIFF_COMPRESSION_LZW = 5,
		TIFF_COMPRESSION_OJPEG = 6,
		TIFF_COMPRESSION_JPEG = 7,
		TIFF_COMPRESSION_PACKBITS = 32773
	}

	/// <summary>
	/// Cast to int for ImageBinarize, so None is sent as 0 and ErrorDiffusion as 1.
	/// </summary>
	public enum BinarizeMethod {
		None,
		ErrorDiffusion = 1
	}

	public class VALMENOImageException : Exception {
		public VALMENOImageException(String message): base (message) {
			
		}

	}

	public class VALMENOImage {
	
		/// <summary>
		/// Owned native handle; zero means creation failed, and the finalizer frees any positive
		/// value.
		/// </summary>
		private IntPtr hImage;
		private AnnotationCollection annotations;
		/// <summary>
		/// Set by VALMENOImageViewer.Image; while it is non-null, UpdateViewer refreshes that
		/// control.
		/// </summary>
		internal VALMENOImageViewer viewerControl = null;

		/// <summary>
		/// Takes ownership of a handle that native code has already made, as MakeCopy and Split do,
		/// so this object's finalizer destroys it.
		/// </summary>
		internal VALMENOImage(IntPtr hImage) {
			this.hImage = hImage;
			annotations = new AnnotationCollection(this);
		}

		public VALMENOImage(byte[] fileData, VALMENOImageFormat format) {
			unsafe {
				// Pins the array only for the native call; an empty array throws
				// IndexOutOfRangeException at fileData[0].
				fixed(void* src = &fileData[0]) {
					IntPtr buffer = new IntPtr(src);
					hImage = VALMENOImageDLL.ImageCreateFromBuffer(buffer, fileData.Length, format);
					// With hImage still zero, Error throws with the fixed "Cannot create image"
					// text.
					if (hImage.ToInt64() == 0) Error();			
				}
			}			
			annotations = new AnnotationCollection(this);
		}

		public VALMENOImage(String filename, VALMENOImageFormat format) {
			hImage = VALMENOImageDLL.ImageCreateFromFile(filename, format);
			if (hImage.ToInt64() == 0) Error();
			annotations = new AnnotationCollection(this);
		}

		/// <summary>
		/// Runs even when a constructor threw; a zero handle from a failed creation is skipped.
		/// </summary>
		~VALMENOImage() {
			if (hImage.ToInt64() > 0) VALMENOImageDLL.ImageDestroy(hImage);
		}

		public AnnotationCollection Annotations {
			get {
				return annotations;
			}
		}


		public static void SetRegCode(String regCode) {
			VALMENOImageDLL.ImageSetRegCode(regCode);
		}

		//********* save
		public void Save(VALMENOImageFormat format) {
			this.Save(format, 0);
		}

		/// <summary>
		/// Nonzero from native code means failure here, and for every other int-returning call
		/// below.
		/// </summary>
		public void Save(VALMENOImageFormat format, int codecOptions) {
			int res = VALMENOImageDLL.ImageSave(hImage, format, codecOptions);
			if (res != 0) Error();
		}

		//********* save as
		public void SaveAs(String fileName, VALMENOImageFormat format) {
			this.SaveAs(fileName, format, 0);
		}

		public void SaveAs(String fileName, VALMENOImageFormat format, int codecOptions) {
			int res = VALMENOImageDLL.ImageSaveAs(hImage, fileName, format, codecOptions);
			if (res != 0) Error();
		}

		public VALMENOImage MakeCopy() {
			// If the copy fails, Error reads the message from this image's own handle, because the
			// failed copy has none.
			IntPtr newImage = VALMENOImageDLL.ImageMakeCopy(hImage);
			if (newImage.ToInt64() == 0) {
				Error();
				return null;
			} else {
				return (new VALMENOImage(newImage));
			}
		}

		/// <summary>
		/// ConvertToGrayScale, BrightnessContrast, Despeck and Binarize do not call UpdateViewer;
		/// the geometry and page operations below do.
		/// </summary>
		public void ConvertToGrayScale() {
			int res = VALMENOImageDLL.ImageConvertToGrayScale(hImage);
			if (res != 0) Error();
		}

		public void BrightnessContrast(int brightness, int contrast) {
			int res = VALMENOImageDLL.ImageBrightnessContrast(hImage, brightness, contrast);
			if (res != 0) Error();
		}

		public void Despeck() {
			int res = VALMENOImageDLL.ImageDespeck(hImage);
			if (res != 0) Error();
		}

		public void Binarize(BinarizeMethod method) {
			int res = VALMENOImageDLL.ImageBinarize(hImage, (int)method);
			if (res != 0) Error();
		}

		public void Dilate() {
			// Dilate and Erode both pass a fixed size of 2.
			int res = VALMENOImageDLL.ImageDilate(hImage, 2);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void Erode() {
			int res = VALMENOImageDLL.ImageErode(hImage, 2);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void Flip() {
			int res = VALMENOImageDLL.ImageFlip(hImage);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void Mirror() {
			int res = VALMENOImageDLL.ImageMirror(hImage);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void Negative() {
			int res = VALMENOImageDLL.ImageNegative(hImage);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void Rotate(float angle) {
			int res = VALMENOImageDLL.ImageRotate(hImage, angle);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void AddPage(VALMENOImage image) {
			// Passes PageCount as pageAfter, for example 3 for a three-page image.
			this.AddPage(image, this.PageCount);
		}

		public void AddPage(VALMENOImage image, int pageAfter) {
			int res = VALMENOImageDLL.ImageAddPage(hImage, image.hImage, pageAfter);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void DeletePage(int page) {
			int res = VALMENOImageDLL.ImageDeletePage(hImage, page);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public void DeleteCurrentPage() {
			int res = VALMENOImageDLL.ImageDeletePage(hImage, this.CurrentPage);
			if (res != 0) Error();
			this.UpdateViewer();
		}

		public float GetSkewAngle() {
			return VALMENOImageDLL.ImageGetSkewAngle(hImage);
		}

		public bool IsBlank() {
			// Uses a threshold of 20; a nonzero native result means blank.
			return (this.IsBlank (20));
		}

		public bool IsBlank(int threshold) {
			return (VALMENOImageDLL.ImageIsBlank(hImage, threshold) != 0);
		}

		/// <summary>
		/// Unlike Despeck, this ignores the native result and does refresh an attached viewer.
		/// </summary>
		public void ImageDespeck() {
			VALMENOImageDLL.ImageDespeck(hImage);
			this.UpdateViewer();
		}

		public void Split(int page, out VALMENOImage image1, out VALMENOImage image2) {
			IntPtr hImage1 = IntPtr.Zero;
			IntPtr hImage2 = IntPtr.Zero;
			// Native code fills both handles; on failure Error throws before either one is
			// wrapped.
			int res = VALMENOImageDLL.ImageSplit(hImage, page, ref hImage1, ref hImage2);
			if (res != 0) Error();
			image1 = new VALMENOImage(hImage1);
			image2 = new VALMENOImage(hImage2);
			
		}

		public int Width {
			get {
				return VALMENOImageDLL.ImageGetWidth(hImage);
			}
		}

		public int Height {
			get {
				return VALMENOImageDLL.ImageGetHeight(hImage);
			}
		}

		public int Bpp {
			get {
				return VALMENOImageDLL.ImageGetBpp(hImage);
			}
		}
		 
		public int PageCount {
			get {
				return VALMENOImageDLL.ImageGetPageCount(hImage);
			}
		}

		public int NumColors {
			get {
				return VALMENOImageDLL.ImageGetNumColors(hImage);
			}
		}

		public int XDPI {
			get {
				return VALMENOImageDLL.ImageGetXDPI(hImage);
			}
			set {
				VALMENOImageDLL.ImageSetXDPI(hImage, value);
			}

		}

		public int YDPI {
			get {
				return VALMENOImageDLL.ImageGetYDPI(hImage);
			}
			set {
				VALMENOImageDLL.ImageSetYDPI(hImage, value);
			}
		}

		public int CurrentPage {
			get {
				return VALMENOImageDLL.ImageGetCurrentPage(hImage);
			}
			set {
				// Setting the page also repaints the attached viewer, so it draws the new page.
				VALMENOImageDLL.ImageSetCurrentPage(hImage, value);
				this.UpdateViewer();
			}
		}

		public TIFFCompression TiffCompression {
			get {
				int c = VALMENOImageDLL.ImageGetTIFFCompression(hImage);
				// Checks the raw int against the enum; for example, 32773 gives
				// TIFF_COMPRESSION_PACKBITS and 8 gives TIFF_COMPRESSION_UNKNOWN.
				if (Enum.IsDefined(typeof(TIFFCompression), c))
					return (TIFFCompression)c;
				else return TIFFCompression.TIFF_COMPRESSION_UNKNOWN;
			}
		}

		public bool GrayScale {
			get {
				return (VALMENOImageDLL.ImageIsGrayScale(hImage) != 0);
			}
		}
		
		/// <summary>
		/// Always throws. With a live handle it asks native code for up to 200 characters of the
		/// last error; with a zero handle the message is fixed.
		/// </summary>
		private void Error() {
			
			System.Text.StringBuilder b = new System.Text.StringBuilder(200);

			if (hImage.ToInt64() > 0) {
				VALMENOImageDLL.ImageGetLastError(hImage, b, 200);
			} else {
				b.Append("Cannot create image");
			}
			throw new VALMENOImageException(b.ToString());
		}

		/// <summary>
		/// Hands the raw handle to AnnotationCollection and the viewer, while this object still
		/// owns it.
		/// </summary>
		public IntPtr GetHandle() {
			return hImage;
		}

		private void UpdateViewer() {
			if(this.viewerControl != null) this.viewerControl.Refresh();
		}
	}
}
