/*
 * Builds the sample documents the viewer tests open, and holds the reflection-based helpers that
 * drive a shown form. Each instance makes a unique temporary folder and resets the saved viewer
 * settings in the current user's registry, so every test starts from the same state. Dispose
 * disposes every open form and then deletes the folder. The static helpers reach private controls
 * by field name, click toolbar items, answer modal dialogs from a timer and reduce a picture to
 * its mean colour for comparison.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Text;
using System.Windows.Forms;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>Sample documents in a fresh folder, and the little driving the tests do on a shown viewer.</summary>
public sealed class Samples : IDisposable
{
    /// <summary>
    /// A 32-hex-digit GUID keeps the folders of different instances apart, so the sample file names
    /// can stay fixed.
    /// </summary>
    public readonly string Dir = Path.Combine(Path.GetTempPath(), "viewers-" + Guid.NewGuid().ToString("N"));
    public static readonly Color[] TiffColors = { Color.Red, Color.Lime, Color.Blue };

    /// <summary>
    /// Both vendor keys are seeded because the MultiView tests read their placement from one and
    /// the XViewer tests from the other. Each space-separated name=value pair is split at '=' and
    /// stored as a string, which is why the tests compare registry values with strings such as
    /// "620".
    /// </summary>
    public Samples()
    {
        Directory.CreateDirectory(Dir);
        // Each test starts from the same saved placement (the designer's size) and zoom (FitToScreen).
        foreach (var vendor in new[] { "Fabrikam", "Talsatro" })
            using (var key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey($@"Software\{vendor}\Software 3.0\Settings\NewMultiViewer\"))
                foreach (var value in "XMin=0 YMin=0 XMax=0 YMax=0 Left=0 Top=0 Right=1093 Bottom=668 Lenght=44 Flag=0 Show=1 ZoomType=1".Split(' '))
                    key.SetValue(value.Split('=')[0], value.Split('=')[1]);
    }
    /// <summary>
    /// Forms are disposed from a copied list because disposing removes them from
    /// Application.OpenForms; the folder is deleted recursively only after that.
    /// </summary>
    public void Dispose() { foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) f.Dispose(); Directory.Delete(Dir, true); }

    /// <summary>
    /// Fixed names mean a second call overwrites the same file.
    /// </summary>
    public string Png() => Image("a.png", Color.Orange, ImageFormat.Png);
    public string Jpg() => Image("b.jpg", Color.Teal, ImageFormat.Jpeg);

    string Image(string name, Color color, ImageFormat format)
    {
        string path = Path.Combine(Dir, name);
        // A 300 by 400 bitmap filled with one colour; the tests rely on that 3:4 shape when they
        // check fitted sizes.
        using (var b = new Bitmap(300, 400)) { using (var g = Graphics.FromImage(b)) g.Clear(color); b.Save(path, format); }
        return path;
    }

    /// <summary>A 3-page TIFF (red, green, blue pages) made by ImageMagick.</summary>
    public string Tiff(string name = "multi.tif")
    {
        string path = Path.Combine(Dir, name);
        // One 300x400 solid image per TiffColors entry, written together as a single
        // LZW-compressed multi-page file in that order.
        var args = string.Join(" ", TiffColors.Select(c => $"-size 300x400 xc:rgb({c.R},{c.G},{c.B})")) + " -depth 8 -compress lzw \"" + path + "\"";
        // Needs convert on the PATH; the method waits for it to exit before returning the path.
        using (var p = Process.Start(new ProcessStartInfo("convert", args) { UseShellExecute = false })) p.WaitForExit();
        return path;
    }

    /// <summary>A 2-page PDF: a blue square on page 1, a red one on page 2.</summary>
    public string Pdf(string name = "doc.pdf")
    {
        // Objects are numbered by position from 1: catalog 1, page tree 2, pages 3 and 5 with
        // content streams 4 and 6. Each stream fills the whole 612 by 792 page, blue with "0 0 1
        // rg" and red with "1 0 0 rg".
        string[] objs = { "<< /Type /Catalog /Pages 2 0 R >>", "<< /Type /Pages /Kids [3 0 R 5 0 R] /Count 2 >>",
            Page(4), Stream("0 0 1 rg 0 0 612 792 re f"), Page(6), Stream("1 0 0 rg 0 0 612 792 re f") };
        var pdf = new StringBuilder("%PDF-1.4\n");
        // Records where each object starts; everything is ASCII and written as UTF-8, so character
        // counts equal the byte offsets the cross-reference table needs.
        var offsets = objs.Select((o, i) => { int at = pdf.Length; pdf.Append($"{i + 1} 0 obj\n{o}\nendobj\n"); return at; }).ToList();
        int xref = pdf.Length;
        // Each entry is exactly 20 bytes: a 10-digit offset, generation 00000 and n. Entry 0 is
        // the free head, so Size is 7 for six objects.
        pdf.Append($"xref\n0 {objs.Length + 1}\n0000000000 65535 f \n").Append(string.Concat(offsets.Select(o => $"{o:D10} 00000 n \n")));
        pdf.Append($"trailer\n<< /Size {objs.Length + 1} /Root 1 0 R >>\nstartxref\n{xref}\n%%EOF\n");
        string path = Path.Combine(Dir, name);
        File.WriteAllText(path, pdf.ToString());
        return path;
    }
    static string Page(int contents) => $"<< /Type /Page /Parent 2 0 R /MediaBox [0 0 612 792] /Contents {contents} 0 R >>";
    /// <summary>
    /// Length counts the characters of the content, which for ASCII equals its byte length.
    /// </summary>
    static string Stream(string s) => $"<< /Length {s.Length} >>\nstream\n{s}\nendstream";

    /// <summary>
    /// Looks up a private instance field by name on the object's runtime type; private fields
    /// declared on a base class are not found, and a wrong name ends in a NullReferenceException.
    /// </summary>
    public static T Get<T>(object o, string field) =>
        (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);

    /// <summary>Clicks a toolbar button the way a user does (nothing happens when it is disabled).</summary>
    public static void Click(Form viewer, string button)
    {
        var item = Get<ToolStripItem>(viewer, button);
        if (item.Enabled) item.PerformClick();
        // DoEvents lets the click's work and repaint finish before the caller asserts.
        Application.DoEvents();
    }

    /// <summary>Answers the next modal dialog (message box, print dialog) once it is up; returns what it showed.</summary>
    public static Func<string> Answer(DialogResult result, Action<Form> before = null)
    {
        string shown = null;
        // A Windows Forms timer ticks on the UI thread, and it keeps ticking while a modal dialog
        // runs its own message loop, which lets it answer a dialog shown from inside a blocking
        // click.
        var timer = new Timer { Interval = 100 };
        timer.Tick += (s, e) =>
        {
            // The first modal form found is taken as the dialog; until one is up, each tick simply
            // returns.
            var dialog = Application.OpenForms.Cast<Form>().FirstOrDefault(f => f.Modal);
            if (dialog == null) return;
            timer.Stop();
            var text = dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);
            // Records the title, the dialog's private msgbox_text field when its type has one
            // (empty otherwise) and the text of every nested control, all joined by '|'.
            shown = dialog.Text + "|" + text?.GetValue(dialog) + "|" + string.Join("|", All(dialog).Select(c => c.Text));
            before?.Invoke(dialog);
            // Setting DialogResult closes the modal dialog and hands that value back to the code
            // that showed it.
            dialog.DialogResult = result;
        };
        timer.Start();
        // Calling the returned function stops any further answering, and it yields null if no
        // dialog came up.
        return () => { timer.Dispose(); return shown; };
    }

    /// <summary>
    /// Depth-first: each control comes before its children.
    /// </summary>
    static System.Collections.Generic.IEnumerable<Control> All(Control c) =>
        c.Controls.Cast<Control>().SelectMany(x => new[] { x }.Concat(All(x)));

    /// <summary>Mean colour of an image, to tell the sample pages apart.</summary>
    public static Color Mean(Image image)
    {
        // Copying into a Bitmap makes GetPixel work on any image, and for a multi-page TIFF it
        // copies the frame currently selected.
        using (var b = new Bitmap(image))
        {
            long r = 0, g = 0, bl = 0, n = 0;
            // Samples every 7th pixel both ways: a 300 by 400 page gives 43 × 58 = 2494 samples.
            for (int y = 0; y < b.Height; y += 7) for (int x = 0; x < b.Width; x += 7) { var c = b.GetPixel(x, y); r += c.R; g += c.G; bl += c.B; n++; }
            return Color.FromArgb((int)(r / n), (int)(g / n), (int)(bl / n));
        }
    }

    /// <summary>
    /// Each channel must differ by less than 40; a mean of (20, 230, 10) counts as near Lime (0,
    /// 255, 0).
    /// </summary>
    public static bool Near(Color a, Color b) => Math.Abs(a.R - b.R) < 40 && Math.Abs(a.G - b.G) < 40 && Math.Abs(a.B - b.B) < 40;
}
