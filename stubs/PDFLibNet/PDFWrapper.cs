// Stand-in for PDFLibNet.PDFWrapper (a Windows-only C++/CLI PDF renderer), written from the calls of parts 001 and 002:
// pdfinfo (poppler-utils) gives the page count and sizes, pdftoppm renders the current page, DrawPageHDC paints it.
using System;
using System.Diagnostics;
using System.Drawing;
using System.IO;
using System.Text.RegularExpressions;

namespace PDFLibNet
{
    public class PDFWrapper
    {
        string _file, _tempFile;
        Bitmap _page;

        public int CurrentPage { get; set; } = 1;
        public int CurrentX { get; set; }
        public int CurrentY { get; set; }
        public double RenderDPI { get; set; } = 72;
        public Rectangle ClientBounds { get; set; }
        public int PageCount { get; private set; }

        public int PageWidth => (int)Math.Round(PageSize().Width * RenderDPI / 72);
        public int PageHeight => (int)Math.Round(PageSize().Height * RenderDPI / 72);

        public bool LoadPDF(string fileName)
        {
            raise_RenderFinished();
            _file = fileName;
            var m = Regex.Match(Run("pdfinfo", Quote(_file)), @"^Pages:\s+(\d+)", RegexOptions.Multiline);
            PageCount = m.Success ? int.Parse(m.Groups[1].Value) : 0;
            CurrentPage = 1;
            return PageCount > 0;
        }

        public bool LoadPDF(Stream stream)
        {
            var fs = stream as FileStream;
            if (fs != null) return LoadPDF(fs.Name);
            string temp = Path.GetTempFileName();
            using (var output = File.Create(temp)) stream.CopyTo(output);
            bool loaded = LoadPDF(temp);
            _tempFile = temp;
            return loaded;
        }

        /// <summary>Renders the current page at RenderDPI into memory, ready for DrawPageHDC.</summary>
        public void RenderPage(IntPtr handle)
        {
            _page?.Dispose();
            _page = null;
            string prefix = Path.Combine(Path.GetTempPath(), "pdfpage" + Guid.NewGuid().ToString("N"));
            Run("pdftoppm", string.Format("-f {0} -l {0} -r {1} -singlefile -png {2} {3}", CurrentPage,
                RenderDPI.ToString(System.Globalization.CultureInfo.InvariantCulture), Quote(_file), Quote(prefix)));
            if (!File.Exists(prefix + ".png")) throw new InvalidOperationException("pdftoppm could not render page " + CurrentPage + " of " + _file);
            using (var png = new Bitmap(prefix + ".png")) _page = new Bitmap(png);
            File.Delete(prefix + ".png");
        }

        /// <summary>Paints the rendered page into ClientBounds of the device context, scrolled by CurrentX/CurrentY.</summary>
        public void DrawPageHDC(IntPtr hdc)
        {
            if (_page == null) RenderPage(IntPtr.Zero);
            using (var g = Graphics.FromHdc(hdc))
                g.DrawImage(_page, ClientBounds, new Rectangle(CurrentX, CurrentY, ClientBounds.Width, ClientBounds.Height), GraphicsUnit.Pixel);
        }

        public void raise_RenderFinished()
        {
            _page?.Dispose();
            _page = null;
            if (_tempFile != null) File.Delete(_tempFile);
            _tempFile = null;
        }

        SizeF PageSize()
        {
            var m = Regex.Match(Run("pdfinfo", string.Format("-f {0} -l {0} {1}", CurrentPage, Quote(_file))),
                @"^Page\s+\d+\s+size:\s+([\d.]+) x ([\d.]+)", RegexOptions.Multiline);
            if (!m.Success) throw new InvalidOperationException("pdfinfo gives no size for page " + CurrentPage + " of " + _file);
            var inv = System.Globalization.CultureInfo.InvariantCulture;
            return new SizeF(float.Parse(m.Groups[1].Value, inv), float.Parse(m.Groups[2].Value, inv));
        }

        static string Quote(string s) => "\"" + s.Replace("\"", "\\\"") + "\"";

        static string Run(string tool, string arguments)
        {
            var psi = new ProcessStartInfo(tool, arguments) { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true };
            using (var p = Process.Start(psi))
            {
                string output = p.StandardOutput.ReadToEnd();
                p.StandardError.ReadToEnd();
                p.WaitForExit();
                return output;
            }
        }
    }
}
