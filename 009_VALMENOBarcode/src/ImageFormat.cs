namespace VALMENO.Barcode
{
	/// <summary>
	/// Enumerator of image formats
	/// </summary>
	public enum ImageFormat
	{  
		IMAGE_FORMAT_UNKNOWN	= 0,
		IMAGE_FORMAT_BMP		= 1,
		IMAGE_FORMAT_PNG		= 2,
		IMAGE_FORMAT_JPG		= 3,
		IMAGE_FORMAT_TIF		= 4,
		IMAGE_FORMAT_PDF		= 5
	}
}
