/*
 * Drives the multi-file viewer form as a user would. It makes real picture files with the convert
 * tool and a desktop PDF handler written for the test. It clicks private toolbar items found by
 * reflection and pumps messages after each step. Checks cover the colour of the shown frame, which
 * buttons are enabled, the file list, zoom values, the handed-off PDFs and the window bounds kept
 * in the registry. Each test instance gets its own temp folder. Dispose closes every open form and
 * restores XDG_DATA_HOME. Parallel runs are turned off because that variable, the open-forms list
 * and the registry key are shared by the whole process.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Linq;
using System.Reflection;
using System.Windows.Forms;
using Microsoft.Win32;
using PELMEVEL.Lib.Controls;
using PMultiViewer;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

/// <summary>The jobs of 010 CMultiViewer, driven as the pview verb sets it going: new CMultiViewer(language, readOnly, productId), AddFile, show.</summary>
public sealed class CMultiViewerJobs : IDisposable
{
    /// <summary>
    /// xUnit makes a new instance for each test, so each test writes its pictures into a folder of
    /// its own.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "PViewer-" + Guid.NewGuid().ToString("N"));
    /// <summary>
    /// Saved at construction so Dispose can undo PdfProgram. If it was unset, null is saved, and
    /// setting null removes the variable again.
    /// </summary>
    readonly string data = Environment.GetEnvironmentVariable("XDG_DATA_HOME");
    public CMultiViewerJobs() { Directory.CreateDirectory(dir); }
    public void Dispose()
    {
        // Copied to a list first, since disposing a form takes it out of OpenForms while the loop
        // would still be walking it.
        foreach (Form f in Application.OpenForms.Cast<Form>().ToList()) f.Dispose();
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data);
        Directory.Delete(dir, true);
    }

    /// <summary>A picture made by ImageMagick, one frame per colour (several only for TIFF and GIF).</summary>
    string Picture(string name, params string[] colors)
    {
        string path = Path.Combine(dir, name);
        // Each colour becomes one 800x1000 canvas. For example, ("d.gif", "yellow", "purple")
        // gives "-size 800x1000 xc:yellow -size 800x1000 xc:purple" and then the quoted path,
        // which makes a two-frame GIF.
        var args = string.Join(" ", colors.Select(c => "-size 800x1000 xc:" + c)) + " \"" + path + "\"";
        // The test waits for convert to exit so the file is complete before the viewer opens it.
        using (var p = Process.Start(new ProcessStartInfo("convert", args) { UseShellExecute = false })) p.WaitForExit();
        return path;
    }

    static CMultiViewer Open(params string[] files)
    {
        var viewer = new CMultiViewer(2, false, 0);
        foreach (var file in files) viewer.AddFile(file);
        viewer.Show();
        // Runs the queued window messages so the first file is loaded and drawn before any
        // assertion reads it.
        Application.DoEvents();
        return viewer;
    }

    /// <summary>
    /// Reads a private instance field by name. A misspelt name makes GetField return null, and the
    /// call then throws instead of returning a default.
    /// </summary>
    static T Get<T>(object o, string field) =>
        (T)o.GetType().GetField(field, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(o);

    static void Click(Form viewer, string button)
    {
        Get<ToolStripItem>(viewer, button).PerformClick();
        Application.DoEvents();
    }

    /// <summary>
    /// True if any listed item is enabled, so Assert.False(Enabled(v, a, b)) requires every one of
    /// them to be disabled.
    /// </summary>
    static bool Enabled(Form viewer, params string[] buttons) => buttons.Any(b => Get<ToolStripItem>(viewer, b).Enabled);

    static ScrollPictureBox Box(Form viewer) => Get<ScrollPictureBox>(viewer, "m_ctlPagePictureBox");

    /// <summary>Colour of the frame the picture box shows.</summary>
    static Color Shown(Form viewer) => ((Bitmap)Box(viewer).Image).GetPixel(400, 500);

    static void AssertColor(string expected, Color actual)
    {
        var c = Color.FromName(expected);
        // Each channel may differ by under 40, which allows for the colour shifts of JPEG and
        // palette GIF encoding.
        Assert.True(Math.Abs(c.R - actual.R) < 40 && Math.Abs(c.G - actual.G) < 40 && Math.Abs(c.B - actual.B) < 40, expected + " != " + actual);
    }

    [Fact]
    public void ShowsTiffJpgBmpAndGifFrameByFrame()
    {
        // The TIFF has three frames, the JPEG and BMP one each, and the GIF two. Page buttons walk
        // the frames of one file, and file buttons walk the list.
        var viewer = Open(Picture("multi.tif", "red", "lime", "blue"), Picture("b.jpg", "teal"), Picture("c.bmp", "orange"), Picture("d.gif", "yellow", "purple"));
        AssertColor("Red", Shown(viewer));
        Assert.False(Enabled(viewer, "m_btnPreviousPage"));
        Click(viewer, "m_btnNextPage");
        AssertColor("Lime", Shown(viewer));
        Click(viewer, "m_btnNextPage");
        AssertColor("Blue", Shown(viewer));
        Assert.False(Enabled(viewer, "m_btnNextPage"));
        Click(viewer, "m_btnPreviousPage");
        AssertColor("Lime", Shown(viewer));
        // Moving to the next file works from the middle frame of the TIFF as well.
        Click(viewer, "m_btnNext");
        AssertColor("Teal", Shown(viewer));
        // A single-frame file leaves both page buttons disabled.
        Assert.False(Enabled(viewer, "m_btnNextPage", "m_btnPreviousPage"));
        Click(viewer, "m_btnNext");
        AssertColor("Orange", Shown(viewer));
        Click(viewer, "m_btnNext");
        AssertColor("Yellow", Shown(viewer));
        Click(viewer, "m_btnNextPage");
        AssertColor("Purple", Shown(viewer));
        // Pictures are shown in the box, unlike PDFs, which are handed to another program.
        Assert.True(Box(viewer).Visible);
    }

    [Fact]
    public void MovesToFirstPreviousNextAndLastFile()
    {
        var viewer = Open(Picture("a.bmp", "red"), Picture("b.jpg", "teal"), Picture("c.bmp", "orange"));
        Assert.False(Enabled(viewer, "m_btnFirst", "m_btnPrevious"));
        Click(viewer, "m_btnLast");
        AssertColor("Orange", Shown(viewer));
        Assert.False(Enabled(viewer, "m_btnNext", "m_btnLast"));
        Click(viewer, "m_btnPrevious");
        AssertColor("Teal", Shown(viewer));
        // On a middle file both ends of the list can be reached.
        Assert.True(Enabled(viewer, "m_btnFirst") && Enabled(viewer, "m_btnLast"));
        Click(viewer, "m_btnFirst");
        AssertColor("Red", Shown(viewer));
        Click(viewer, "m_btnNext");
        AssertColor("Teal", Shown(viewer));
    }

    [Fact]
    public void DeletesTheShownFileFromTheListOnly()
    {
        string first = Picture("a.bmp", "red");
        var viewer = (CMultiViewer)Open(first, Picture("b.jpg", "teal"), Picture("c.bmp", "orange"));
        Assert.True(Enabled(viewer, "m_btnDelete"));
        // Deleting drops the shown file from the list (3 to 2) and shows the next one. The file
        // itself stays on disk.
        Click(viewer, "m_btnDelete");
        Assert.Equal(2, viewer.GetFileList().Length);
        AssertColor("Teal", Shown(viewer));
        Assert.True(File.Exists(first));
        Click(viewer, "m_btnDelete");
        AssertColor("Orange", Shown(viewer));
        Assert.True(Enabled(viewer, "m_btnDelete"));
        Click(viewer, "m_btnDelete");
        Assert.Empty(viewer.GetFileList());
        // With the list empty there is nothing to delete, so the button turns off.
        Assert.False(Enabled(viewer, "m_btnDelete"));
    }

    [Fact]
    public void ZoomsInOutToScreenAndToWidth()
    {
        var viewer = Open(Picture("big.jpg", "teal"));
        var box = Box(viewer);
        var zoom = Get<ToolStripComboBox>(viewer, "m_cbxViewType");
        Assert.Equal(0, zoom.SelectedIndex);
        int screen = box.CurrentZoomValue;
        zoom.SelectedIndex = 1;
        int width = box.CurrentZoomValue;
        // The pictures are 800 pixels wide, so fitting to width is about box.Width * 100 / 800.
        // For example, a 600-pixel box gives 75.
        Assert.Equal(box.Width * 100 / 800, width, 1.0);
        // The 1000-pixel height also limits the fit to screen, so its value must come out below
        // the width fit.
        Assert.True(screen < width, screen + "% to screen, " + width + "% to width");
        Click(viewer, "m_btnZoomIn");
        Assert.Equal(2, zoom.SelectedIndex);
        // Zoom in moves the combo to index 2 and adds 20, for example 75 to 95.
        Assert.Equal(width + 20, box.CurrentZoomValue);
        Click(viewer, "m_btnZoomOut");
        Click(viewer, "m_btnZoomOut");
        // Two zoom-outs from width + 20 give width + 20 - 20 - 20 = width - 20.
        Assert.Equal(width - 20, box.CurrentZoomValue);
        zoom.SelectedIndex = 0;
        // Choosing index 0 again restores the same fit-to-screen value as at the start.
        Assert.Equal(screen, box.CurrentZoomValue);
    }

    /// <summary>The desktop's program for PDFs, made for the test (the desktop's data folder points at it until the test
    /// ends): it writes down what it is given and shows it for the given seconds; PROGRAM names another one instead.</summary>
    string PdfProgram(int seconds, string program = null)
    {
        string apps = Path.Combine(dir, "Data", "applications"), show = Path.Combine(dir, "show"), opened = Path.Combine(dir, "opened.txt");
        Directory.CreateDirectory(apps);
        // The script appends "PID path" to opened.txt. It then execs sleep, which keeps that PID
        // for the running program, so /proc/PID shows whether the program is still up.
        File.WriteAllText(show, "#!/bin/sh\necho \"$$ $1\" >> " + opened + "\nexec sleep " + seconds + "\n");
        // The script must be made executable before the desktop entry can start it.
        using (var p = Process.Start(new ProcessStartInfo("chmod", "+x " + show) { UseShellExecute = false })) p.WaitForExit();
        // With program given, the entry runs that path instead. A path with nothing behind it
        // makes the start fail.
        File.WriteAllText(Path.Combine(apps, "show.desktop"), "[Desktop Entry]\nType=Application\nName=Show\nExec=" + (program ?? show) + " %f\nMimeType=application/pdf;\n");
        File.WriteAllText(Path.Combine(apps, "mimeapps.list"), "[Default Applications]\napplication/pdf=show.desktop\n");
        // Points the desktop data lookup at the test's own applications folder, so the entry above
        // becomes the default for PDFs.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", Path.Combine(dir, "Data"));
        return opened;
    }

    [Fact]
    public void HandsPdfsToTheDesktopsProgramForThemOneAtATime()
    {
        string opened = PdfProgram(60);
        // The upper-case extensions in Invoice.PDF and Scan.JPG check that file types are
        // recognised regardless of case.
        string first = Path.Combine(dir, "Invoice.PDF"), second = Path.Combine(dir, "Order.pdf");
        File.WriteAllText(first, "%PDF-1.4\n%%EOF\n");
        File.WriteAllText(second, "%PDF-1.4\n%%EOF\n");
        var viewer = Open(first, second, Picture("Scan.JPG", "teal"));
        Func<int, string[]> shown = n =>
        {
            // Polls at most 50 × 100 ms = 5 s for n lines. It then returns each line with its
            // leading PID and space cut off.
            for (int i = 0; i < 50 && (!File.Exists(opened) || File.ReadAllLines(opened).Length < n); i++) System.Threading.Thread.Sleep(100);
            return File.ReadAllLines(opened).Select(l => l.Substring(l.IndexOf(' ') + 1)).ToArray();
        };
        Assert.Equal(new[] { first }, shown(1));
        // While a PDF is handed off, the picture box is hidden.
        Assert.False(Box(viewer).Visible);
        // The /proc entry of the first program exists only as long as that program runs.
        string showing = "/proc/" + File.ReadAllLines(opened)[0].Split(' ')[0];
        Click(viewer, "m_btnNext");
        Assert.Equal(new[] { first, second }, shown(2));
        // Moving on to the second PDF must end the first program. This waits up to 5 s for its
        // /proc entry to vanish.
        for (int i = 0; i < 50 && Directory.Exists(showing); i++) System.Threading.Thread.Sleep(100);
        Assert.False(Directory.Exists(showing), "the first PDF is still shown");
        Click(viewer, "m_btnNext");
        AssertColor("Teal", Shown(viewer));
        // The second program would otherwise sleep for 60 s after the test ends.
        Get<Process>(viewer, "m_pProcess").Kill();
    }

    [Fact]
    public void OpensTheNextPdfOnceTheUserClosedTheLastOrTheListWasResetAndShowsAFailedStart()
    {
        // A one-second program exits by itself, as when a user closes it.
        string opened = PdfProgram(1);
        string first = Path.Combine(dir, "Invoice.pdf"), second = Path.Combine(dir, "Order.pdf");
        File.WriteAllText(first, "%PDF-1.4\n%%EOF\n");
        File.WriteAllText(second, "%PDF-1.4\n%%EOF\n");
        var viewer = (CMultiViewer)Open(first, second);
        Assert.True(Get<Process>(viewer, "m_pProcess").WaitForExit(10000));   // the user closed it
        // The open-document button starts the current PDF again, which adds a second "first" line.
        Click(viewer, "m_btnOpenDoc");
        Assert.True(Get<Process>(viewer, "m_pProcess").WaitForExit(10000));
        Click(viewer, "m_btnNext");
        viewer.ResetFileList();
        viewer.AddFile(first);
        viewer.AddFile(second);
        // After the list is reset and refilled, going to the first file opens it once more, giving
        // first, first, second, first.
        Click(viewer, "m_btnFirst");
        for (int i = 0; i < 50 && File.ReadAllLines(opened).Length < 4; i++) System.Threading.Thread.Sleep(100);
        Assert.Equal(new[] { first, first, second, first }, File.ReadAllLines(opened).Select(l => l.Substring(l.IndexOf(' ') + 1)));
        // Rewrites the desktop entry to run a program that does not exist, so the next start
        // fails.
        PdfProgram(1, Path.Combine(dir, "uninstalled"));
        Click(viewer, "m_btnNext");
        // The failed start shows its message in the m_Text2 label.
        Assert.True(Get<Label>(viewer, "m_Text2").Visible);
        Assert.Equal("Can not open file.", Get<Label>(viewer, "m_Text2").Text);
    }

    const string Key = @"Software\Talsatro\Software 3.0\Settings\MultiViewer\";

    [Fact]
    public void RemembersWhereTheWindowWas()
    {
        // Removing the key makes the viewer fall back to its default bounds. The false argument
        // keeps a missing key from throwing.
        Registry.CurrentUser.DeleteSubKeyTree(Key, false);
        var viewer = Open(Picture("b.jpg", "teal"));
        Assert.Equal(new Rectangle(0, 0, 600, 400), viewer.Bounds);
        viewer.Bounds = new Rectangle(40, 50, 700, 500);
        // Closing writes the bounds: x 40 and height 500 are checked.
        viewer.Close();
        using (var key = Registry.CurrentUser.OpenSubKey(Key))
        {
            Assert.Equal(40, key.GetValue("XValue"));
            Assert.Equal(500, key.GetValue("YSizeValue"));
        }
        // A new viewer reads the stored bounds back.
        var again = Open(Picture("c.bmp", "orange"), Picture("d.bmp", "red"));
        Assert.Equal(new Rectangle(40, 50, 700, 500), again.Bounds);
        again.Bounds = new Rectangle(60, 70, 650, 450);
        Click(again, "m_btnNext");
        // Moving to another file keeps the bounds the user set instead of reloading them.
        Assert.Equal(new Rectangle(60, 70, 650, 450), again.Bounds);
    }

    [Fact]
    public void SetIndexHoldsTheViewerOnTheScannedFile()
    {
        var viewer = new CMultiViewer(2, false, 0);
        foreach (var file in new[] { Picture("a.bmp", "red"), Picture("b.jpg", "teal"), Picture("c.bmp", "orange") }) viewer.AddFile(file);
        // Set before Show, the index opens the viewer on the second file and holds it there, so
        // every file button is off.
        viewer.SetIndex(1);
        viewer.Show();
        Application.DoEvents();
        AssertColor("Teal", Shown(viewer));
        Assert.False(Enabled(viewer, "m_btnFirst", "m_btnPrevious", "m_btnNext", "m_btnLast"));
    }
}
