/*
 * Turns PDF pages and image files into bitmaps for display, sizes and centres the PictureBox that
 * shows them inside its parent panel, and deletes a page from a multi-page TIFF by splitting it
 * into single-frame temporary files and rebuilding it one page at a time. GetFileType picks the
 * loading path: in this class only PDF goes through the PDF wrapper, while TIFF, BMP, JPG and PNG
 * names share the TIFF path. Both Zoom overloads resize the box and then call RecalcPageLocation,
 * so position follows size. Most methods rethrow the viewer's own exceptions and wrap any other as
 * UnexpectedViewException; GetImageFromPdf reports through message boxes instead.
 */
using System;
using System.Collections.Generic;
using System.Text;
using System.Drawing;
using System.Drawing.Imaging;
using System.Windows.Forms;
using System.IO;
using System.Runtime.InteropServices;

namespace XMultiViewer
{
    /// <summary>
    /// Holds no instance state: every method works only on its arguments, so one instance can serve
    /// any number of files and picture boxes.
    /// </summary>
    public class clsUtils
    {
        private const int RENDER_DPI = 200;

        #region Public Methods

        /// <summary>
        /// Renders one zero-based page of an open PDF into a new 32-bit bitmap that the caller
        /// owns. Returns null when pdfDoc is null, or after a viewer or argument exception has been
        /// shown in a message box; any other failure is shown and then rethrown as
        /// UnexpectedViewException.
        /// </summary>
        public Image GetImageFromPdf(PDFLibNet.PDFWrapper pdfDoc, int currentPage)
        {
            try
            {
                if (pdfDoc == null)
                {
                    return null;
                }

                // currentPage counts from 0 here, and the wrapper's CurrentPage is set one higher,
                // so index 0 selects page 1.
                pdfDoc.CurrentPage = currentPage + 1;
                pdfDoc.CurrentX = 0;
                pdfDoc.CurrentY = 0;
                // At 72 DPI one pixel matches one PDF point (1/72 inch), so a letter page of 612 x
                // 792 points renders at that pixel size.
                pdfDoc.RenderDPI = 72;

                pdfDoc.RenderPage(System.IntPtr.Zero);

                // The 32-bit RGB format uses 4 bytes per pixel, so a 612 x 792 page takes about
                // 1.9 MB.
                Bitmap bitmap = new Bitmap(pdfDoc.PageWidth, pdfDoc.PageHeight, PixelFormat.Format32bppRgb);
                // ClientBounds covers the bitmap exactly, starting at the 0,0 origin set through
                // CurrentX and CurrentY above.
                pdfDoc.ClientBounds = new Rectangle(0, 0, pdfDoc.PageWidth, pdfDoc.PageHeight);
                using (Graphics gr = Graphics.FromImage(bitmap))
                {
                    // While the device context is held, the Graphics cannot be used, and the
                    // finally block releases it even if DrawPageHDC throws.
                    IntPtr hdc = gr.GetHdc();
                    try
                    {
                        pdfDoc.DrawPageHDC(hdc);
                    }
                    finally
                    {
                        gr.ReleaseHdc();
                    }
                }

                return bitmap;
            }
            catch (UnexpectedViewException eT)
            {
                System.Windows.Forms.MessageBox.Show(eT.Message);
            }
            catch (ExpectedViewException eP)
            {
                System.Windows.Forms.MessageBox.Show(eP.Message);
            }
            catch (ArgumentException eA)
            {
                System.Windows.Forms.MessageBox.Show(eA.Message);
            }
            catch (Exception ex)
            {
                System.Windows.Forms.MessageBox.Show(ex.Message);
                throw new UnexpectedViewException();
            }

            return null;
        }

        /// <summary>
        /// Returns a copy of one zero-based page of an image file. Drawing the frame into a new
        /// bitmap detaches the result from the stream and source image, so the returned bitmap
        /// stays valid after both are closed and the file is not left open.
        /// </summary>
        public Image GetImageFromTiff(string sFileName, int currentPage)
        {
            try
            {
                // The stream and the source image are released by the using blocks, on success and
                // after an exception.
                using (FileStream oFileStream = System.IO.File.Open(sFileName, FileMode.Open, FileAccess.Read))
                using (Bitmap orgImage = (Bitmap)Image.FromStream(oFileStream))
                {
                    // A page index outside the image's page range fails here and is rethrown as
                    // UnexpectedViewException.
                    orgImage.SelectActiveFrame(FrameDimension.Page, currentPage);

                    // A bitmap created from a size alone is 32bpp ARGB, so a one-bit fax page
                    // comes back at full colour depth.
                    Bitmap bitmap = new Bitmap(orgImage.Width, orgImage.Height);
                    Graphics g = Graphics.FromImage(bitmap);

                    // Source and target are the same size, so no scaling happens, and
                    // nearest-neighbour keeps pixels from being blended.
                    g.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.NearestNeighbor;
                    g.DrawImage(orgImage, 0, 0, orgImage.Width, orgImage.Height);

                    g.Dispose();
                    oFileStream.Close();

                    return bitmap;
                }
            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception)
            {
                throw new UnexpectedViewException();
            }
        }

        /// <summary>
        /// Classifies a file only by the end of its lower-cased name; the content is not read.
        /// Example: "Scan.TIFF" becomes "scan.tiff", which ends with "tiff" and returns Tif. BMP,
        /// JPG and PNG are also reported as Tif so callers treat them like TIFF, GIF has its own
        /// value, and any other ending, including ".jpeg", gives Other. A null name throws inside
        /// and comes back as UnexpectedViewException.
        /// </summary>
        public clsEnum.enumFileType GetFileType(string sFileName)
        {
            try
            {
                sFileName = sFileName.ToLower();
                if (sFileName.EndsWith("tif") || sFileName.EndsWith("tiff"))
                {
                    return clsEnum.enumFileType.Tif;
                }

                if (sFileName.EndsWith("pdf"))
                {
                    return clsEnum.enumFileType.Pdf;
                }

                if (sFileName.EndsWith("xps"))
                {
                    return clsEnum.enumFileType.XPS;
                }

                if (sFileName.EndsWith("bmp"))
                {
                    return clsEnum.enumFileType.Tif;
                }

                if (sFileName.EndsWith("gif"))
                {
                    return clsEnum.enumFileType.Gif;
                }

                if (sFileName.EndsWith("jpg"))
                {
                    return clsEnum.enumFileType.Tif;
                }

                if (sFileName.EndsWith("png"))
                {
                    return clsEnum.enumFileType.Tif;
                }
                return clsEnum.enumFileType.Other;
            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception)
            {
                throw new UnexpectedViewException();
            }
        }

        /// <summary>
        /// Opens the file only to count its pages, and disposes it before returning so the file is
        /// not left locked; a single-page TIFF counts 1.
        /// </summary>
        public int GetTiffFrameCount(string sFileName)
        {
            try
            {
                Bitmap imageimg = new Bitmap(sFileName);
                int TotalFrameimg = imageimg.GetFrameCount(FrameDimension.Page);
                imageimg.Dispose();
                return TotalFrameimg;
            }
            catch (UnexpectedViewException )
            {
                throw;
            }
            catch (ExpectedViewException )
            {
                throw;
            }
            catch (Exception )
            {
                throw new UnexpectedViewException();
            }

        }

        /// <summary>
        /// Moves the picture box within its parent, which must be a Panel or the cast fails and is
        /// rethrown as UnexpectedViewException. An axis is centred only when the box is strictly
        /// smaller there and strictly smaller or larger on the other axis; otherwise both axes sit
        /// at the parent's margin minus the scroll value. The box is passed by ref, but only its
        /// properties change.
        /// </summary>
        public void RecalcPageLocation(ref System.Windows.Forms.PictureBox pictureBox)
        {
            try
            {
                Size pictureBoxSize = new Size(pictureBox.Size.Width, pictureBox.Size.Height);
                Size padSize = new Size(pictureBox.Parent.ClientSize.Width, pictureBox.Parent.ClientSize.Height);

                Point pictureBoxLocation = new Point(pictureBox.Location.X, pictureBox.Location.Y);

                // Scroll values are subtracted because child locations in a scrolling panel are
                // relative to the visible area, so an oversized page keeps its scrolled offset.
                float dScrollH = ((Panel)pictureBox.Parent).HorizontalScroll.Value;
                float dScrollV = ((Panel)pictureBox.Parent).VerticalScroll.Value;
                float dMarginLeft = pictureBox.Parent.Margin.Left;
                float dMarginTop = pictureBox.Parent.Margin.Top;

                float dX = 0, dY = 0;

                if (pictureBoxSize.Width < padSize.Width && pictureBoxSize.Height > padSize.Height)
                {
                    // Example: client width 800, box width 600 and margin 3 give (800-600)/2+3 =
                    // 103. The halving is integer division, so a gap of 201 gives 100, not 100.5.
                    dX = (padSize.Width - pictureBoxSize.Width) / 2 + dMarginLeft;
                    dY = dMarginTop - dScrollV;
                }
                else if (pictureBoxSize.Width > padSize.Width && pictureBoxSize.Height < padSize.Height)
                {
                    dX = dMarginLeft - dScrollH;
                    dY = (padSize.Height - pictureBoxSize.Height) / 2 + dMarginTop;
                }
                else if (pictureBoxSize.Width < padSize.Width && pictureBoxSize.Height < padSize.Height)
                {
                    dX = (padSize.Width - pictureBoxSize.Width) / 2 + dMarginLeft;
                    dY = (padSize.Height - pictureBoxSize.Height) / 2 + dMarginTop;
                }
                else
                {
                    // Also reached when either side equals the client size exactly, since all
                    // three tests above are strict.
                    dX = dMarginLeft - dScrollH;
                    dY = dMarginTop - dScrollV;
                }

                pictureBoxLocation = new Point(Convert.ToInt32(dX), Convert.ToInt32(dY));

                pictureBox.Location = pictureBoxLocation;

                pictureBox.Bounds = new Rectangle(pictureBoxLocation, pictureBoxSize);
            }
            catch (UnexpectedViewException )
            {
                throw;
            }
            catch (ExpectedViewException )
            {
                throw;
            }
            catch (Exception )
            {
                throw new UnexpectedViewException();
            }
        }

        /// <summary>
        /// Resizes the picture box to fit its parent and then recentres it; the usable area is the
        /// parent's client size less 14 pixels each way. Custom is handled the same as FitToScreen.
        /// Returns without change if the box or its parent is null.
        /// </summary>
        public void Zoom(ref System.Windows.Forms.PictureBox pictureBox, clsEnum.enumZoom enumZoom)
        {
            try
            {
                if (pictureBox == null || pictureBox.Parent == null)
                {
                    return;
                }

                float _Height = pictureBox.Height;
                float _Width = pictureBox.Width;

                float _ImageWidth = 0;
                float _ImageHeight = 0;

                if (pictureBox.Image != null)
                {
                    _ImageWidth = pictureBox.Image.Width;
                    _ImageHeight = pictureBox.Image.Height;
                }

                float _PadHeight;
                float _PadWidth;

                float _ratioWidth;
                float _ratioHeight;
                float _ratioPage;


                _PadHeight = pictureBox.Parent.ClientSize.Height - 14;
                _PadWidth = pictureBox.Parent.ClientSize.Width - 14;
                // These ratios compare the area with the box's current size, not with the image,
                // so FitToScreen scales whatever size the box already has.
                _ratioWidth = _PadWidth / _Width;
                _ratioHeight = _PadHeight / _Height;
                _ratioPage = (_PadWidth - 4) / _ImageWidth;

                switch (enumZoom)
                {
                    case clsEnum.enumZoom.Custom:
                    case clsEnum.enumZoom.FitToScreen:
                        // Scaling both sides by the smaller ratio keeps the box's aspect and fits
                        // both axes. Example: a box of 1000x1400 in an area of 786x586 gives
                        // ratioWidth 0.786 and ratioHeight 0.4186, so the height ratio is used and
                        // the box becomes 419x586.
                        if (_ratioHeight > _ratioWidth)
                        {
                            pictureBox.Height = Convert.ToInt32(_Height * _ratioWidth);
                            pictureBox.Width = Convert.ToInt32(_Width * _ratioWidth);
                        }
                        else
                        {
                            pictureBox.Height = Convert.ToInt32(_Height * _ratioHeight);
                            pictureBox.Width = Convert.ToInt32(_Width * _ratioHeight);
                        }

                        break;
                    // FitToWidth takes its aspect from the image instead, and leaves 4 more pixels
                    // spare. Example: client width 1014 gives an area of 1000 and a width of 996;
                    // a 1700x2200 image then gives height 2200*996/1700 ≈ 1289. With no image,
                    // width 0 makes ratioPage infinite, the height becomes NaN and Convert.ToInt32
                    // throws, rethrown as UnexpectedViewException.
                    case clsEnum.enumZoom.FitToWidth:
                        {
                            pictureBox.Width = Convert.ToInt32(_PadWidth - 4);
                            pictureBox.Height = Convert.ToInt32(_ImageHeight * _ratioPage);
                            
                            break;
                        }
                }

                this.RecalcPageLocation(ref pictureBox);
            }
            catch (UnexpectedViewException )
            {
                throw;
            }
            catch (ExpectedViewException )
            {
                throw;
            }
            catch (Exception )
            {
                throw new UnexpectedViewException();
            }
        }

        /// <summary>
        /// Steps both sides by a factor of 1.25 up or down, rounding each with Convert.ToInt32, and
        /// then recentres the box. Example: 800x600 zooms in to 1000x750 and back out to 800x600.
        /// Small sizes can drift: 13 zooms out to 10 and back in to 12, because 12.5 rounds to the
        /// even 12.
        /// </summary>
        public void Zoom(ref System.Windows.Forms.PictureBox pictureBox, bool zoomIn)
        {
            try
            {
                if (pictureBox == null || pictureBox.Parent == null)
                {
                    return;
                }

                if (zoomIn)
                {
                    pictureBox.Width = Convert.ToInt32(Convert.ToDouble(pictureBox.Width) * 1.25);
                    pictureBox.Height = Convert.ToInt32(Convert.ToDouble(pictureBox.Height) * 1.25);
                }
                else
                {
                    pictureBox.Width = Convert.ToInt32(Convert.ToDouble(pictureBox.Width) / 1.25);
                    pictureBox.Height = Convert.ToInt32(Convert.ToDouble(pictureBox.Height) / 1.25);
                }

                this.RecalcPageLocation(ref pictureBox);
            }
            catch (UnexpectedViewException )
            {
                throw;
            }
            catch (ExpectedViewException )
            {
                throw;
            }
            catch (Exception )
            {
                throw new UnexpectedViewException();
            }

        }

        /// <summary>
        /// Removes the zero-based page currentPage from a multi-page TIFF in place. Each other page
        /// is written to its own temporary file; the first of these is renamed to the base name
        /// plus "_Temp", the rest are appended to it one at a time through MergeTiffFiles, and the
        /// result is copied over the original. Example: for doc.tif with 3 pages and currentPage 1,
        /// pages 0 and 2 go to doc_Temp&lt;guid&gt;.tif files, page 0's file becomes doc_Temp.tif,
        /// and page 2 is merged into it.
        /// </summary>
        public void DeleteImageFromTiff(string fileName, int currentPage)
        {
            try
            {
                int frameCount = GetTiffFrameCount(fileName);
                // Get original file, name and extention
                int nameLength = fileName.Length;
                // The split is at the last dot, so "a.b.tif" gives the name "a.b" and the
                // extension ".tif"; a name with no dot gives -1, Substring throws, and the error
                // is rethrown as UnexpectedViewException.
                int extensionIndex = fileName.LastIndexOf(".");
                string originalNameFileName = fileName.Substring(0, nameLength - (nameLength - extensionIndex));
                string originalExtensionFile = fileName.Substring(originalNameFileName.Length, fileName.Length - originalNameFileName.Length);

                // Create le list of files
                List<string> fileNamesList = new List<string>();
                originalNameFileName += "_Temp";

                Image image = Image.FromFile(fileName);
                int i = 0;
                string name;
                for (i = 0; i < frameCount; i++)
                {
                    // A currentPage outside 0 to frameCount-1 matches no frame, so every page is
                    // kept and rewritten.
                    if (i != currentPage)
                    {
                        image.SelectActiveFrame(FrameDimension.Page, i);
                        // A new GUID for each frame keeps the temporary names distinct.
                        name = originalNameFileName + Guid.NewGuid() + originalExtensionFile;
                        // The active frame is copied out and saved alone: libgdiplus (Mono) crashes
                        // saving a multi-frame image.
                        using (var frame = new System.Drawing.Bitmap(image)) frame.Save(name, ImageFormat.Tiff);
                        fileNamesList.Add(name);
                    }
                }
                // Libérer les ressources
                image.Dispose();
                // Image.FromFile keeps the source file open until the Dispose call above; that has
                // to happen before File.Copy overwrites fileName at the end.
                bool firstPage = true; ;
                originalNameFileName += originalExtensionFile;

                // Merge avec le fichier original
                foreach (string f in fileNamesList)
                {
                    // The first kept page is renamed rather than merged, because MergeTiffFiles
                    // appends to a file that must already exist. After the move, File.Exists(f) is
                    // false, so the delete below removes only the page files that were merged.
                    if (firstPage)
                    {
                        File.Move(f, originalNameFileName);
                        firstPage = false;
                    }
                    else
                    {
                        MergeTiffFiles(originalNameFileName, f);
                    }

                    // A temporary file that cannot be deleted is only traced, so the page removal
                    // still completes.
                    try
                    {
                        if (File.Exists(f))
                        {
                            File.Delete(f);
                        }
                    }
                    catch (Exception ex)
                    {
                        System.Diagnostics.Trace.WriteLine("Error DeleteImageFromTiff : " + ex.Message);
                    }
                }
                // If currentPage was the only page, no temporary file exists, so this copy throws
                // and is rethrown as UnexpectedViewException, with fileName left unchanged.
                File.Copy(originalNameFileName, fileName, true);
                if (File.Exists(originalNameFileName))
                {
                    File.Delete(originalNameFileName);
                }
            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception)
            {
                throw new UnexpectedViewException();
            }
        }

        #endregion

        #region Private Methods

        /// <summary>
        /// Appends page 0 of sFileToAdd to sOriginalFile as its new last page. The original is
        /// renamed to its name plus ".TIF", and a new multi-frame TIFF is written at the original
        /// path: its existing pages first, then the added page, then a Flush that completes the
        /// file. The renamed copy is deleted afterwards. Failures other than the viewer's own are
        /// wrapped with the inner exception kept.
        /// </summary>
        internal void MergeTiffFiles(string sOriginalFile, string sFileToAdd)
        {
            try
            {
                string sMovedOriginalFile = sOriginalFile + ".TIF";
                ImageCodecInfo info = null;
                System.Drawing.Imaging.Encoder enc = System.Drawing.Imaging.Encoder.SaveFlag;
                EncoderParameters ep = new EncoderParameters(2);
                MemoryStream oMemoryStream = new MemoryStream();

                System.IO.File.Move(sOriginalFile, sMovedOriginalFile);

                // The TIFF encoder is found by its MIME type, because saving with encoder
                // parameters needs the codec object.
                foreach (ImageCodecInfo ice in ImageCodecInfo.GetImageEncoders())
                {
                    if (ice.MimeType == "image/tiff")
                    {
                        info = ice;
                    }
                }

                // The first Save has to carry MultiFrame so that the later SaveAdd calls add pages
                // to the same file.
                ep.Param[0] = new EncoderParameter(enc, (long)EncoderValue.MultiFrame);
                ep.Param[1] = new EncoderParameter(System.Drawing.Imaging.Encoder.Compression, (long)EncoderValue.CompressionCCITT3);

                Bitmap masterBitmap = null;
                Image tempImage = null;

                int totalFrame = GetTiffFrameCount(sMovedOriginalFile);
                int frame;
                for (frame = 0; frame < totalFrame; frame++)
                {
                    if (frame == 0)
                    {
                        tempImage = Image.FromFile(sMovedOriginalFile);
                        tempImage.SelectActiveFrame(FrameDimension.Page, 0);

                        // Frame 0 goes through a PNG round-trip in memory, so it is re-encoded
                        // before it becomes the master bitmap.
                        tempImage.Save(oMemoryStream, ImageFormat.Png);
                        tempImage.Dispose();


                        // masterBitmap comes from the memory stream, so it holds no lock on the
                        // renamed file that the later pages are read from.
                        masterBitmap = (Bitmap)Bitmap.FromStream(oMemoryStream);
                        masterBitmap.Save(sOriginalFile, info, ep);
                        oMemoryStream.Close();
                    }
                    else
                    {
                        // Pages after the first are added with FrameDimensionPage, and each one is
                        // read back through GetImageFromTiff, which opens the renamed file again
                        // for every page.
                        ep.Param[0] = new EncoderParameter(enc, (long)EncoderValue.FrameDimensionPage);
                        ep.Param[1] = new EncoderParameter(System.Drawing.Imaging.Encoder.Compression, (long)EncoderValue.CompressionCCITT3);

                        Image bmpToAdd = GetImageFromTiff(sMovedOriginalFile, frame);
                        masterBitmap.SaveAdd(bmpToAdd, ep);
                    }
                }

                ep.Param[0] = new EncoderParameter(enc, (long)EncoderValue.FrameDimensionPage);
                // The added page uses CCITT4 compression, while the pages carried over use CCITT3.
                ep.Param[1] = new EncoderParameter(System.Drawing.Imaging.Encoder.Compression, (long)EncoderValue.CompressionCCITT4);

                masterBitmap.SaveAdd(GetImageFromTiff(sFileToAdd, 0), ep);
                // A new single-entry parameter set carries Flush, which completes the multi-frame
                // file; only then is the bitmap disposed and the renamed original deleted.
                ep = new EncoderParameters(1);
                ep.Param[0] = new EncoderParameter(enc, (long)EncoderValue.Flush);
                masterBitmap.SaveAdd(ep);
                masterBitmap.Dispose();
                ep.Dispose();
                enc = null;
                System.IO.File.Delete(sMovedOriginalFile);
            }
            catch (UnexpectedViewException)
            {
                throw;
            }
            catch (ExpectedViewException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedViewException(ex);
            }
        }

        #endregion
    }
}
