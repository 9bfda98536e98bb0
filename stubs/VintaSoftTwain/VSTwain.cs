// Stand-in for the VintaSoft TWAIN kit: a scanner device can't be had here. One TWAIN source, "Folder scanner",
// exists when the setting VINTASOFT_TWAIN_SOURCE_DIR (environment) names a folder; each AcquireModal call
// 'scans' the next page of the folder's image files (by name; every frame of a multi-page TIFF is a page) into
// the image buffer, and returns false when the folder is used up. Only the members part 004 calls.
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;

namespace Vintasoft.Twain
{
    public enum DataSourceState { Closed, Opened, Enabled }
    public enum DuplexMode { None, OnePass, TwoPass }
    public enum UnitOfMeasure { Inches, Centimeters, Pixels }
    public enum PixelType { BW, Gray, RGB }
    public enum TiffCompression { None, Group3, Group4, Lzw }

    public class TwainGlobalSettings
    {
        /// <summary>Takes the registration; the stand-in needs none.</summary>
        public void Register(string user, string email, string key) { }
    }

    public class VSTwain
    {
        public const string SourceName = "Folder scanner";
        readonly List<Image> _buffer = new List<Image>();
        Queue<string> _pages;
        bool _started;

        static string Folder => Environment.GetEnvironmentVariable("VINTASOFT_TWAIN_SOURCE_DIR");

        public bool IsTwain2Compatible { get; set; }
        public int SourceIndex { get; set; } = -1;
        public int SourcesCount => _started && Directory.Exists(Folder ?? "") ? 1 : 0;
        public DataSourceState DataSourceState { get; private set; }
        public bool DeviceOnline => DataSourceState != DataSourceState.Closed;
        public int ErrorCode { get; private set; }
        public string ErrorString { get; private set; } = "";
        public bool ShowUI { get; set; }
        public bool ShowIndicators { get; set; }
        public bool DisableAfterAcquire { get; set; }
        public bool AutoCleanBuffer { get; set; }
        public bool AutoFeed { get; set; }
        public bool FeederEnabled { get; set; }
        public bool FeederPresent => true;
        public bool FeederLoaded => Pages().Count > 0;
        public DuplexMode Duplex => DuplexMode.None;
        public bool DuplexEnabled { get; set; }
        public int MaxImages { get; set; } = 1000;
        public int XferCount { get; set; } = -1;
        public int Resolution { get; set; } = 240;
        public bool TiffMultiPage { get; set; }
        public UnitOfMeasure UnitOfMeasure { get; set; }
        public PixelType PixelType { get; set; }
        public TiffCompression TiffCompression { get; set; }
        public int NumImages => _buffer.Count;

        public void StartDevice() { _started = true; }
        public void StopDevice() { CloseDataSource(); _started = false; }

        public string GetSourceProductName(int index)
        {
            if (index != 0 || SourcesCount == 0) throw new ArgumentOutOfRangeException(nameof(index), "No such TWAIN source.");
            return SourceName;
        }

        public void OpenDataSource()
        {
            if (SourcesCount == 0 || SourceIndex != 0) { ErrorCode = 1; ErrorString = "The TWAIN source is not available."; throw new InvalidOperationException(ErrorString); }
            DataSourceState = DataSourceState.Opened;
        }

        public void CloseDataSource() { DataSourceState = DataSourceState.Closed; _pages = null; }

        public int[] GetResolutions() { return new[] { 100, 150, 200, 240, 300, 400, 600 }; }

        /// <summary>Acquires the next page into the buffer; false when the folder holds no more pages.</summary>
        public bool AcquireModal()
        {
            if (DataSourceState == DataSourceState.Closed) OpenDataSource();
            var pages = Pages();
            if (pages.Count == 0 || _buffer.Count >= MaxImages)
            {
                if (DisableAfterAcquire) CloseDataSource();
                return false;
            }
            string[] page = pages.Dequeue().Split('|');
            using (var img = Image.FromFile(page[0]))
            {
                img.SelectActiveFrame(FrameDimension.Page, int.Parse(page[1]));
                _buffer.Add(new Bitmap(img));
            }
            return true;
        }

        public Image GetImage(int index) { return _buffer[index]; }

        public void DeleteImage(int index) { _buffer.RemoveAt(index); }

        Queue<string> Pages()
        {
            if (_pages != null) return _pages;
            _pages = new Queue<string>();
            string[] ext = { ".tif", ".tiff", ".png", ".jpg", ".jpeg", ".bmp", ".gif" };
            foreach (string f in Directory.GetFiles(Folder).Where(f => ext.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(f => f, StringComparer.Ordinal))
            {
                int n;
                using (var img = Image.FromFile(f)) n = img.GetFrameCount(FrameDimension.Page);
                for (int i = 0; i < n; i++) _pages.Enqueue(f + "|" + i);
            }
            return _pages;
        }
    }
}
