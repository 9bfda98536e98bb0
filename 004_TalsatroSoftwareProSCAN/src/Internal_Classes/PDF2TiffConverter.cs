/*
 * Converts a PDF into a multipage TIFF through the native pdf2image library. The constructor
 * registers the library. ConvertPdf2Tiff then checks that the source exists, deletes any existing
 * destination and calls the native converter with fixed settings. The one-argument overload
 * derives the destination path from the source and returns it. A missing source or a non-zero
 * native result surfaces as ExpectedScanException, while other failures are wrapped in
 * UnexpectedProSCANException.
 */
using System;
using System.Runtime.InteropServices.ComTypes;
using System.Runtime.InteropServices;
using System.IO;
using Talsatro.Software.ProSCAN.Exceptions;

namespace Talsatro.Software.ProSCAN.Internal_Classes
{
    /// <summary>
    /// PDF 2 MultiPage TIFF Converter
    /// </summary>
    class PDF2TiffConverter
    {
        #region Constant PDF to Image Functions

        private const int TRUE = 1;
        private const int FALSE = 0;

        /// <summary>
        /// These values follow the TIFF compression tag codes; only COMPRESSION_JPEG is passed in
        /// the conversion below.
        /// </summary>
        private const int COMPRESSION_NONE = 1;
        private const int COMPRESSION_CCITTRLE = 2;
        private const int COMPRESSION_CCITTFAX3 = 3;
        private const int COMPRESSION_CCITTFAX4 = 4;
        private const int COMPRESSION_LZW = 5;
        private const int COMPRESSION_JPEG = 7;
        private const int COMPRESSION_PACKBITS = 32773;
        #endregion

        #region PDFRasterizer_Externals

        /// <summary>
        /// Both strings are marshalled as ANSI char pointers, and ConvertPdf2Tiff reads a return
        /// value of 0 as success.
        /// </summary>
        [DllImport("pdf2image.dll",
             EntryPoint = "PDFToImageConverter",
             CharSet = System.Runtime.InteropServices.CharSet.Auto)]
        private static extern uint PDFToImageConverter([MarshalAs(UnmanagedType.LPStr)] string FileName,
                                                [MarshalAs(UnmanagedType.LPStr)] string OutputName,
                                                IntPtr UserPassword, IntPtr OwnPassword,
                                                int xresolution, int yresolution,
                                                int bitcount, int compression,
                                                int quality, int grayscale,
                                                int multipage, int firstPage, int lastPage);

        [DllImport("pdf2image.dll", EntryPoint = "PDFToImageSetCode", CharSet = CharSet.Ansi)]
        private static extern uint PDFToImageSetCode(string lpRegcode);


        #endregion
 
        /// <summary>
        /// The library code is registered on every construction, so any instance is set up before
        /// ConvertPdf2Tiff calls the converter.
        /// </summary>
        public PDF2TiffConverter()
        {
            PDFToImageSetCode("YOUR-PDF2IMAGE-REGISTRATION-CODE");
        }

        public void ConvertPdf2Tiff(string sSourceFileName, string sDestinationFileName)
        {
            IntPtr myUserPassword = IntPtr.Zero;
            IntPtr myOwnerPassword = IntPtr.Zero;


            uint returncode = 0;

            try
            {
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Started conversion PDF2TIFF on " + sSourceFileName);
                //check if source exists
                if (File.Exists(sSourceFileName) == false)
                {
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Warning, string.Format("{0} does not exist", sSourceFileName));
                    throw new ExpectedScanException(string.Format("PDF2TIFF , {0} does not exists", sSourceFileName));
                }

                //remove the destination file if it exists
                if (System.IO.File.Exists(sDestinationFileName))
                {
                    Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, sDestinationFileName + " already exists, trying delete");
                    // Deleting first means the converter writes a fresh file rather than meeting
                    // an old one. If the delete fails, for example on a locked file, the outer
                    // catch wraps the error as UnexpectedProSCANException.
                    System.IO.File.Delete(sDestinationFileName);
                }
           


                //start pdf2image

                returncode = PDFToImageConverter(sSourceFileName, sDestinationFileName,
                                                    myUserPassword, myOwnerPassword,
                                                    300, 300, 4, COMPRESSION_JPEG,
                                                    100, FALSE,
                                                    TRUE, -1, -1);
                // The call uses 300x300 dpi, bit count 4, JPEG compression at quality 100,
                // grayscale FALSE and multipage output, with first and last page both passed as
                // -1. Any non-zero code becomes an ExpectedScanException that carries the code.
                if (returncode != 0)
                {
                    throw new ExpectedScanException("Unknown Error PDF2Tiff, result " + returncode);
                }
                Global_Class.trTrace.SendTraceMessage(enumTraceType.Informational, "Finished conversion PDF2TIFF on " + sSourceFileName);
            }
            catch (ExpectedScanException)
            {
                // Known failures pass through unchanged, so callers can tell them apart from the
                // unexpected ones wrapped below.
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException("Error PDF2Tiff", ex);
            }
        }

        public string ConvertPdf2Tiff(string sSourceFileName)
        {
            try
            {
                string _sDestinationFileName = "";
                FileInfo myFileInfo = new FileInfo(sSourceFileName);
                // The extension is swapped for .TIF, so C:\Scans\inv.pdf gives C:\Scans\inv.TIF. A
                // name without an extension has an empty Extension and simply gets .TIF appended.
                _sDestinationFileName = sSourceFileName.Substring(0, (sSourceFileName.Length - myFileInfo.Extension.Length)) + ".TIF";
                ConvertPdf2Tiff(sSourceFileName, _sDestinationFileName);
                return _sDestinationFileName;

            }
            catch (ExpectedScanException)
            {
                // Both exception kinds raised by the two-argument overload pass through as they
                // are. Only failures from the path handling itself, such as an invalid file name,
                // are wrapped here.
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedProSCANException(ex);
            }
        }
      
    }

}
