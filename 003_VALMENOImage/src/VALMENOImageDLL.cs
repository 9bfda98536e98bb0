/*
 * Declares the P/Invoke entry points of VALMENOImage.dll that VALMENOImage, AnnotationCollection
 * and the viewer call, plus the file format enum they pass. Images are opaque IntPtr handles: the
 * create calls return zero on failure, and callers treat a nonzero int result from an operation as
 * failure. ImageGetLastError then reads the message for that handle. Most functions bind by export
 * name, while ImageDraw, ImageAddAnnotationRect and ImageClearAnnotations bind by export ordinal.
 */
using System;
using System.Runtime.InteropServices;

namespace VALMENO.Image {

	/// <summary>
	/// Passed to native code as its int value: Unknown 0, Bmp 1, Png 2, Jpg 3, Tif 4.
	/// </summary>
	public enum VALMENOImageFormat {
			ImageFormatUnknown,
			ImageFormatBmp,
			ImageFormatPng,
			ImageFormatJpg,
			ImageFormatTif
		};
		


	/// <summary>
	/// P/Invoke declarations for the native imaging library; every IntPtr image handle here is
	/// owned by an VALMENOImage and released only through ImageDestroy.
	/// </summary>
	internal struct VALMENOImageDLL {
		[DllImport("VALMENOImage.dll")]
		internal static extern IntPtr ImageCreate(int width, int height, int bpp, VALMENOImageFormat format);

		/// <summary>
		/// String parameters with no CharSet marshal as ANSI by default; this applies here, in
		/// ImageSaveAs and in ImageSetRegCode.
		/// </summary>
		[DllImport("VALMENOImage.dll")]
		internal static extern IntPtr ImageCreateFromFile(String filename, VALMENOImageFormat format);

		/// <summary>
		/// imageData must stay valid for the whole call; VALMENOImage passes the address of a
		/// pinned managed array together with its length.
		/// </summary>
		[DllImport("VALMENOImage.dll")]
		internal static extern IntPtr ImageCreateFromBuffer(IntPtr imageData, int bufferSize,
			VALMENOImageFormat format);

		[DllImport("VALMENOImage.dll")]
		internal static extern void ImageDestroy(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageSave(IntPtr hImage, VALMENOImageFormat format, int codecOption);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageSaveAs(IntPtr hImage, String fileName, VALMENOImageFormat format, int codecOption);

		/// <summary>
		/// Split starts both ref handles at IntPtr.Zero, and native code fills them in.
		/// </summary>
		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageSplit(IntPtr hImage, int page, ref IntPtr hImage1, ref IntPtr hImage2);

		[DllImport("VALMENOImage.dll")]
		internal static extern IntPtr ImageMakeCopy (IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetWidth(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetHeight(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetBpp(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetPageCount(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetNumColors(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetXDPI(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern void ImageSetXDPI(IntPtr hImage, int dpi);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetYDPI(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern void ImageSetYDPI(IntPtr hImage, int dpi);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetCurrentPage(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern void ImageSetCurrentPage(IntPtr hImage, int dpi);

		/// <summary>
		/// A nonzero result means true, as with ImageIsBlank; VALMENOImage converts it with != 0.
		/// </summary>
		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageIsGrayScale(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageConvertToGrayScale(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageBrightnessContrast(IntPtr hImage, int brightness, int contrast);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageDilate(IntPtr hImage, int size);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageErode(IntPtr hImage, int size);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageDespeck(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageBinarize(IntPtr hImage, int method);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageRotate(IntPtr hImage, float angle);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageFlip(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageMirror(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageNegative(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern float ImageGetSkewAngle(IntPtr hImage);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageAddPage(IntPtr hImage, IntPtr hImage2, int pageAfter);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageDeletePage(IntPtr hImage, int pageNumber);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageIsBlank(IntPtr hImage, int threshold);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageDespeck(IntPtr hImage, int nWinSize, bool bFastMethod);

		[DllImport("VALMENOImage.dll")]
		internal static extern int ImageGetTIFFCompression(IntPtr hImage);

		/// <summary>
		/// Takes an array of handles plus a page count; the array marshals as a pointer to its
		/// first element.
		/// </summary>
		[DllImport("VALMENOImage.dll")]
		internal static extern IntPtr ImageCreateTIFF(IntPtr[] phImages, int pages);

		/// <summary>
		/// EntryPoint "#19" binds to the export with that ordinal instead of a name, and the three
		/// bool arguments marshal as 4-byte Win32 BOOL values. The viewer passes -1 for both sizes
		/// when the zoom is exactly 1 and the scaled size otherwise.
		/// </summary>
		[DllImport("VALMENOImage.dll", EntryPoint="#19")]
		internal static extern int ImageDraw(IntPtr hImage, IntPtr hdc, int x, int y, int width, int height, bool stratch, bool smooth, bool annot);

		/// <summary>
		/// Writes up to maxLen characters of the handle's last error into the builder; Error passes
		/// 200, which matches the builder's capacity.
		/// </summary>
		[DllImport("VALMENOImage.dll")]
		internal static extern void ImageGetLastError(IntPtr hImage, System.Text.StringBuilder error, int maxLen);
		
		[DllImport("VALMENOImage.dll")]
		internal static extern void ImageSetRegCode(String regCode);

		/// <summary>
		/// Bound by ordinal; AnnotationCollection calls it once per rectangle, in managed list
		/// order during SyncNative.
		/// </summary>
		[DllImport("VALMENOImage.dll", EntryPoint="#20")]
		internal static extern int ImageAddAnnotationRect(IntPtr hImage, int x, int y, int width, int height);

		/// <summary>
		/// Also bound by ordinal; called by Clear and at the start of every SyncNative rebuild.
		/// </summary>
		[DllImport("VALMENOImage.dll", EntryPoint="#24")]
		internal static extern void ImageClearAnnotations(IntPtr hImage);

	}

}
