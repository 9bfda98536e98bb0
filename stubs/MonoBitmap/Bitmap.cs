// Stand-in for System.Drawing.Bitmap, used by 001 through a global using alias (Bitmap = MonoBitmap.Bitmap) and by
// 004's TIFF merge (MergeTiffFiles): libgdiplus (Mono) has no Image.SaveAdd, so the multi-frame TIFF save sequence
// (Save, SaveAdd per page, SaveAdd with Flush) collects the pages and writes them with BitMiracle.LibTiff.NET as
// RGB/LZW pages. Every other member hands on to the framework Bitmap. Only the members 001 and 004 call are here.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using BitMiracle.LibTiff.Classic;

namespace MonoBitmap
{
    public sealed class Bitmap : IDisposable
    {
        readonly System.Drawing.Bitmap _image;
        string _multiFrameFile;
        readonly List<System.Drawing.Bitmap> _pages = new List<System.Drawing.Bitmap>();

        Bitmap(System.Drawing.Bitmap image) { _image = image; }
        public Bitmap(string fileName) : this(new System.Drawing.Bitmap(fileName)) { }
        public Bitmap(int width, int height) : this(new System.Drawing.Bitmap(width, height)) { }
        public Bitmap(int width, int height, PixelFormat format) : this(new System.Drawing.Bitmap(width, height, format)) { }

        public static implicit operator System.Drawing.Bitmap(Bitmap bitmap) => bitmap?._image;
        public static explicit operator Bitmap(Image image) => image == null ? null : new Bitmap((System.Drawing.Bitmap)image);
        public static Image FromStream(Stream stream) => Image.FromStream(stream);

        public int Width => _image.Width;
        public int Height => _image.Height;
        public int GetFrameCount(FrameDimension dimension) => _image.GetFrameCount(dimension);
        public int SelectActiveFrame(FrameDimension dimension, int frameIndex) => _image.SelectActiveFrame(dimension, frameIndex);

        /// <summary>Saves this frame; the file then takes the pages given by SaveAdd until SaveAdd(Flush) writes them all.</summary>
        public void Save(string filename, ImageCodecInfo encoder, EncoderParameters encoderParams)
        {
            _image.Save(filename, encoder, encoderParams);
            _multiFrameFile = filename;
            _pages.Add(new System.Drawing.Bitmap(_image));
        }

        public void SaveAdd(Image image, EncoderParameters encoderParams)
        {
            if (_multiFrameFile == null) throw new InvalidOperationException("SaveAdd needs a Save first.");
            _pages.Add(new System.Drawing.Bitmap(image));
        }

        /// <summary>The flush: writes every page to the file as one multi-page TIFF (RGB, LZW).</summary>
        public void SaveAdd(EncoderParameters encoderParams)
        {
            if (_multiFrameFile == null) throw new InvalidOperationException("SaveAdd needs a Save first.");
            using (var tiff = Tiff.Open(_multiFrameFile, "w"))
                foreach (var page in _pages) WritePage(tiff, page);
            _multiFrameFile = null;
        }

        public void Dispose()
        {
            foreach (var page in _pages) page.Dispose();
            _pages.Clear();
            _image.Dispose();
        }

        static void WritePage(Tiff tiff, System.Drawing.Bitmap page)
        {
            tiff.SetField(TiffTag.IMAGEWIDTH, page.Width);
            tiff.SetField(TiffTag.IMAGELENGTH, page.Height);
            tiff.SetField(TiffTag.SAMPLESPERPIXEL, 3);
            tiff.SetField(TiffTag.BITSPERSAMPLE, 8);
            tiff.SetField(TiffTag.PHOTOMETRIC, Photometric.RGB);
            tiff.SetField(TiffTag.COMPRESSION, Compression.LZW);
            tiff.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG);
            tiff.SetField(TiffTag.ROWSPERSTRIP, page.Height);
            tiff.SetField(TiffTag.SUBFILETYPE, FileType.PAGE);
            var data = page.LockBits(new Rectangle(0, 0, page.Width, page.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb);
            var bgr = new byte[data.Stride * page.Height];
            System.Runtime.InteropServices.Marshal.Copy(data.Scan0, bgr, 0, bgr.Length);
            page.UnlockBits(data);
            var row = new byte[page.Width * 3];
            for (int y = 0; y < page.Height; y++)
            {
                for (int x = 0, i = y * data.Stride; x < page.Width; x++, i += 3)
                {
                    row[x * 3] = bgr[i + 2];
                    row[x * 3 + 1] = bgr[i + 1];
                    row[x * 3 + 2] = bgr[i];
                }
                tiff.WriteScanline(row, y);
            }
            tiff.WriteDirectory();
        }
    }
}
