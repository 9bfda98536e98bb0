/*
 * Builds the test pictures and reaches the host's verbs. Pages are white bitmaps with black bars,
 * barcodes come from ZXing's writer, files go into one temporary folder per process, and
 * multi-page TIFFs are joined from PNGs by an external convert command. RunHost calls the host's
 * Main by reflection inside the test process and captures its console output.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using ZXing;
using ZXing.Common;

/// <summary>Pictures made for the jobs (System.Drawing, ZXing.Net's writer, ImageMagick's convert for TIFFs)
/// and a way into the Host's verbs.</summary>
static class Fixtures
{
    /// <summary>
    /// Named by process id; a test that reuses a file name overwrites the earlier file.
    /// </summary>
    public static readonly string Dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "valmeno-tests-" + Process.GetCurrentProcess().Id)).FullName;

    /// <summary>A white page; with lines, black bars as lines of writing (turned by angle degrees).</summary>
    public static Bitmap Page(int width, int height, int lines = 0, float angle = 0)
    {
        var b = new Bitmap(width, height);
        using (var g = Graphics.FromImage(b))
        {
            g.Clear(Color.White);
            g.TranslateTransform(width / 2f, height / 2f);
            g.RotateTransform(angle);
            for (int i = 0; i < lines; i++)
                g.FillRectangle(Brushes.Black, -width / 2f + 60, -height / 2f + 80 + i * 40, width - 140 - (i % 3) * 60, 12);
        }
        return b;
    }

    /// <summary>A page with one barcode drawn at (x, y).</summary>
    public static Bitmap Code(BarcodeFormat format, string text, int x = 60, int y = 80, int width = 480, int height = 160)
    {
        var page = Page(640, 480);
        var code = new BarcodeWriter { Format = format, Options = new EncodingOptions { Width = width, Height = height, Margin = 0, PureBarcode = true } }.Write(text);
        using (var g = Graphics.FromImage(page)) g.DrawImageUnscaled(code, x, y);
        return page;
    }

    public static string Png(Bitmap b, string name)
    {
        var f = Path.Combine(Dir, name + ".png");
        b.Save(f, ImageFormat.Png);
        return f;
    }

    public static string Tiff(string name, params Bitmap[] pages)
    {
        var files = pages.Select((p, i) => Png(p, name + "-" + i)).ToArray();
        var tif = Path.Combine(Dir, name + ".tif");
        // Waiting for the command means the TIFF exists before its path is returned; pages follow
        // the order given.
        var p2 = Process.Start(new ProcessStartInfo("convert", string.Join(" ", files.Select(f => "\"" + f + "\"")) + " \"" + tif + "\"") { UseShellExecute = false });
        p2.WaitForExit();
        return tif;
    }

    /// <summary>Runs `Host.exe VERB ARGS...` in this process; returns its output.</summary>
    public static string RunHost(params string[] args)
    {
        var main = Assembly.LoadFrom(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Host.exe")).GetType("Host.Program")
            .GetMethod("Main", BindingFlags.Static | BindingFlags.NonPublic);
        var was = Console.Out;
        var o = new StringWriter();
        Console.SetOut(o);
        // The console is restored in finally even when Main throws; a non-zero return fails with
        // everything printed so far.
        try { if ((int)main.Invoke(null, new object[] { args }) != 0) throw new Exception("verb failed: " + o); }
        finally { Console.SetOut(was); }
        return o.ToString();
    }

    public static Color Pixel(string file, int x, int y)
    {
        using (var b = new Bitmap(file)) return b.GetPixel(x, y);
    }
}
