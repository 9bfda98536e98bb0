/*
 * Drives the XViewer form with real toolbar clicks on generated PDF, TIFF, PNG and JPG samples.
 * Open builds and shows the viewer and fails on any load error. The tests then read private
 * controls by reflection to check counters, button states, picture size and mean colour, and they
 * inspect the files, the registry and a printed PDF for what the actions left behind. Actions that
 * raise a dialog are preceded by Answer, so a timer closes the dialog. The last tests call the
 * translation and file-type helpers directly.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.Drawing.Printing;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using XMultiViewer;
using Xunit;
using static Samples;

/// <summary>The jobs of 001 XViewer, driven as the view verb sets it going: new XViewer(language, readOnly, productId), AddFile, show.</summary>
public class XViewerJobs : IDisposable
{
    readonly Samples samples = new Samples();
    public void Dispose() => samples.Dispose();

    /// <summary>
    /// Queues the files in order and shows the viewer, pumping messages once so the first page is
    /// on screen; InError fails the test with the viewer's own message.
    /// </summary>
    static XViewer Open(int language, params string[] files)
    {
        var viewer = new XViewer(language, false, 0) { ViewFileName = true };
        foreach (var file in files) viewer.AddFile(file);
        viewer.Show();
        Application.DoEvents();
        Assert.False(viewer.InError, viewer.ErrorMessage);
        return viewer;
    }

    static Image Shown(Form viewer) => Get<PictureBox>(viewer, "_PictureBox").Image;
    static string Counts(Form viewer) => Get<ToolStripItem>(viewer, "uxDocumentsCount").Text + " | " + Get<ToolStripItem>(viewer, "uxPagesCount").Text;
    static bool Enabled(Form viewer, string button) => Get<ToolStripItem>(viewer, button).Enabled;

    [Fact]
    public void ShowsPdfTiffPngAndJpgPageByPage()
    {
        // The PDF is queued first, so the viewer opens on its blue page 1 of 2.
        var viewer = Open(2, samples.Pdf(), samples.Tiff(), samples.Png(), samples.Jpg());
        Assert.Equal("1 / 4 Document | 1 / 2 Page", Counts(viewer));
        Assert.True(Near(Color.Blue, Mean(Shown(viewer))));
        Click(viewer, "uxNextPage");
        Assert.Equal("1 / 4 Document | 2 / 2 Page", Counts(viewer));
        Assert.True(Near(Color.Red, Mean(Shown(viewer))));
        Click(viewer, "uxNextDocument");
        // The third Next page finds the button disabled, so Click does nothing and the counter
        // stays on 3 / 3.
        foreach (var color in TiffColors)
        {
            Assert.True(Near(color, Mean(Shown(viewer))), Counts(viewer));
            Click(viewer, "uxNextPage");
        }
        Assert.Equal("2 / 4 Document | 3 / 3 Page", Counts(viewer));
        // The PNG and JPG are single pages, so each next document resets the page counter to 1 /
        // 1.
        Click(viewer, "uxNextDocument");
        Assert.Equal("3 / 4 Document | 1 / 1 Page", Counts(viewer));
        Assert.True(Near(Color.Orange, Mean(Shown(viewer))));
        Click(viewer, "uxNextDocument");
        Assert.True(Near(Color.Teal, Mean(Shown(viewer))));
    }

    [Fact]
    public void MovesBetweenDocumentsAndPages()
    {
        var viewer = Open(2, samples.Png(), samples.Tiff(), samples.Jpg());
        // On the single-page PNG with nothing before it, first document, previous document and
        // next page are all disabled.
        Assert.False(Enabled(viewer, "uxFirstDocument") || Enabled(viewer, "uxPreviousDocument") || Enabled(viewer, "uxNextPage"));
        Click(viewer, "uxLastDocument");
        Assert.Equal("3 / 3 Document | 1 / 1 Page", Counts(viewer));
        Assert.False(Enabled(viewer, "uxLastDocument") || Enabled(viewer, "uxNextDocument"));
        // Back to the TIFF's page 1; two Next clicks reach page 3, the last, and Previous returns
        // to the green page 2.
        Click(viewer, "uxPreviousDocument");
        Click(viewer, "uxNextPage");
        Click(viewer, "uxNextPage");
        Assert.False(Enabled(viewer, "uxNextPage"));
        Click(viewer, "uxPreviousPage");
        Assert.Equal("2 / 3 Document | 2 / 3 Page", Counts(viewer));
        Assert.True(Near(TiffColors[1], Mean(Shown(viewer))));
        Click(viewer, "uxFirstDocument");
        Assert.Equal("1 / 3 Document | 1 / 1 Page", Counts(viewer));
        Assert.True(Near(Color.Orange, Mean(Shown(viewer))));
    }

    [Fact]
    public void ZoomsToScreenToWidthInAndOut()
    {
        var viewer = Open(2, samples.Png());
        var box = Get<PictureBox>(viewer, "_PictureBox");
        var pad = Get<Panel>(viewer, "pnlImage").ClientSize;
        var zoom = Get<ToolStripComboBox>(viewer, "uxZoomDocument");
        Assert.Equal(clsEnum.enumZoom.FitToScreen, zoom.SelectedItem);
        // Fit to screen keeps the picture at least 14 pixels inside the panel in both directions.
        Assert.True(box.Height <= pad.Height - 14 && box.Width <= pad.Width - 14, box.Size + " in " + pad);
        zoom.SelectedItem = clsEnum.enumZoom.FitToWidth;
        Assert.Equal(pad.Width - 18, box.Width);
        // Height follows the sample's 300:400 shape, so a width w gives a height of w * 4 / 3.
        Assert.Equal(box.Width * 400 / 300, box.Height, 1.0);
        // A zoom step goes to Custom, which fits the page to the screen, then scales by 1.25 (10 steps at most).
        Click(viewer, "uxZoomIn");
        Assert.Equal(clsEnum.enumZoom.Custom, zoom.SelectedItem);
        // With a panel 600 pixels high, for example, this is (600 - 14) * 1.25 = 732.5.
        Assert.Equal((pad.Height - 14) * 1.25, box.Height, 2.0);
        int step1 = box.Width;
        // Twelve more clicks run past the limit, so the width stops at step1 × 1.25^9, nine steps
        // above the first.
        for (int i = 0; i < 12; i++) Click(viewer, "uxZoomIn");
        Assert.Equal(step1 * Math.Pow(1.25, 9), box.Width, 10.0);
        // Twelve clicks back run past the bottom, and the width ends at step1 / 1.25, the fitted
        // size with no step applied.
        for (int i = 0; i < 12; i++) Click(viewer, "uxZoomOut");
        Assert.Equal(step1 / 1.25, box.Width, 2.0);
    }

    [Fact]
    public void DeletesATiffPageAndRewritesTheFile()
    {
        string tiff = samples.Tiff();
        var viewer = Open(2, tiff);
        Click(viewer, "uxNextPage");
        // Page 2 is shown; answering No must leave all three frames in the file.
        var asked = Answer(DialogResult.No);
        Click(viewer, "uxDeletePage");
        Assert.Contains("You are on the point of removing the page.", asked());
        Assert.Equal(3, Frames(tiff).Length);
        asked = Answer(DialogResult.Yes);
        Click(viewer, "uxDeletePage");
        Assert.NotNull(asked());
        var frames = Frames(tiff);
        Assert.Equal(2, frames.Length);
        // The green page is gone and red and blue remain in order, while the viewer is back on
        // page 1 of 2.
        Assert.True(Near(TiffColors[0], frames[0]), frames[0].ToString());
        Assert.True(Near(TiffColors[2], frames[1]), frames[1].ToString());
        Assert.Equal("1 / 1 Document | 1 / 2 Page", Counts(viewer));
        // Only the TIFF is left in the folder, so the rewrite leaves no extra file beside it.
        Assert.Single(Directory.GetFiles(samples.Dir));
    }

    /// <summary>
    /// Reads each page of the TIFF by selecting it as the active frame and taking its mean colour;
    /// the file stays open only inside the using block.
    /// </summary>
    static Color[] Frames(string tiff)
    {
        using (var image = Image.FromFile(tiff))
        {
            var colors = new Color[image.GetFrameCount(FrameDimension.Page)];
            for (int i = 0; i < colors.Length; i++) { image.SelectActiveFrame(FrameDimension.Page, i); colors[i] = Mean(image); }
            return colors;
        }
    }

    [Fact]
    public void DeletesTheDocumentFromListAndDisk()
    {
        string png = samples.Png(), jpg = samples.Jpg();
        var viewer = Open(2, png, jpg);
        var asked = Answer(DialogResult.Yes);
        Click(viewer, "uxDeleteDocument");
        // Removing the first of two documents deletes it from disk and moves to the JPG, now 1 /
        // 1; with one document left, delete document is disabled.
        Assert.Contains("You are on the point of removing the document.", asked());
        Assert.False(File.Exists(png));
        Assert.Equal("1 / 1 Document | 1 / 1 Page", Counts(viewer));
        Assert.True(Near(Color.Teal, Mean(Shown(viewer))));
        Assert.False(Enabled(viewer, "uxDeleteDocument"));
    }

    /// <summary>
    /// The key under the current user's hive where the XViewer's placement and zoom are expected.
    /// </summary>
    const string Key = @"Software\Fabrikam\Software 3.0\Settings\NewMultiViewer\";

    [Fact]
    public void RemembersPlacementAndZoomInTheRegistry()
    {
        var viewer = Open(2, samples.Png());
        viewer.Bounds = new Rectangle(40, 50, 900, 700);
        Get<ToolStripComboBox>(viewer, "uxZoomDocument").SelectedItem = clsEnum.enumZoom.FitToWidth;
        viewer.Close();
        using (var key = Registry.CurrentUser.OpenSubKey(Key))
        {
            Assert.Equal("40", key.GetValue("Left"));
            // Bottom is Top plus height, 50 + 700 = 750, and fit to width is stored as "2".
            Assert.Equal("750", key.GetValue("Bottom"));
            Assert.Equal("2", key.GetValue("ZoomType"));
        }
        // A new viewer on another file restores both the bounds and the zoom mode.
        var again = Open(2, samples.Jpg());
        Assert.Equal(new Rectangle(40, 50, 900, 700), again.Bounds);
        Assert.Equal(clsEnum.enumZoom.FitToWidth, Get<ToolStripComboBox>(again, "uxZoomDocument").SelectedItem);
    }

    /// <summary>
    /// Prints the page shown to the CUPS printer "PDF" (cups-pdf, set up by .ci/run), which writes each job as a PDF into
    /// ~/PDF: the PDF holds the red first page of the TIFF, scaled to the paper from its top left corner.
    /// </summary>
    [Fact]
    public void PrintsTheImagePageToAFilePrinter()
    {
        // The printer writes its PDFs into ~/PDF; since is set a second early so that a job
        // stamped in the starting second still counts.
        string tiff = samples.Tiff(), printed = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF");
        var since = DateTime.Now.AddSeconds(-1);
        var viewer = Open(2, tiff);
        // Before OK is pressed, the print dialog's private owner field gives the PrintDialog,
        // whose printer is switched to "PDF".
        var asked = Answer(DialogResult.OK, dialog => Get<PrintDialog>(dialog, "owner").PrinterSettings.PrinterName = "PDF");
        Click(viewer, "uxPrint");
        // The collected text begins with the dialog title, which shows it was the print dialog and
        // not a message box that got answered.
        Assert.StartsWith("Print|", asked());
        Assert.Equal(tiff, Get<PrintDocument>(viewer, "printDocument1").DocumentName);
        string page = Path.Combine(samples.Dir, "page");
        // Waits up to 100 rounds of 200 ms, about 20 seconds, converting every new PDF to page.png
        // at 20 dpi. -singlefile writes the first page without a page-number suffix, and the loop
        // ends once that file exists.
        for (int i = 0; i < 100 && !File.Exists(page + ".png"); i++)
        {
            System.Threading.Thread.Sleep(200);
            foreach (var pdf in Directory.Exists(printed) ? Directory.GetFiles(printed, "*.pdf") : new string[0])
                if (File.GetLastWriteTime(pdf) >= since)
                    using (var p = System.Diagnostics.Process.Start(new System.Diagnostics.ProcessStartInfo("pdftoppm", $"-r 20 -png -singlefile \"{pdf}\" \"{page}\"") { UseShellExecute = false, RedirectStandardError = true })) p.WaitForExit();
        }
        using (var shot = new Bitmap(page + ".png"))
        {
            // A point a third of the way in falls inside the printed red page, and the
            // bottom-right corner stays white paper.
            Assert.True(Near(Color.Red, shot.GetPixel(shot.Width / 3, shot.Height / 3)), shot.GetPixel(shot.Width / 3, shot.Height / 3).ToString());
            Assert.True(Near(Color.White, shot.GetPixel(shot.Width - 2, shot.Height - 2)));
        }
    }

    [Theory]
    [InlineData(0, "Premier document", "1 / 1 Page", "Vous êtes sur le point de supprimer la page.")]
    [InlineData(1, "Eerste document", "1 / 1 Pagina", "U staat op het punt om de pagina te verwijderen.")]
    [InlineData(2, "First document", "1 / 1 Page", "You are on the point of removing the page.")]
    public void SpeaksFrenchDutchAndEnglish(int language, string first, string pages, string confirm)
    {
        // The window title stays the same in all three languages, while the toolbar, counter and
        // confirmation texts change.
        var viewer = Open(language, samples.Png());
        Assert.Equal("Document viewer", viewer.Text);
        Assert.Equal(first, Get<ToolStripItem>(viewer, "uxFirstDocument").Text);
        Assert.Equal(pages, Get<ToolStripItem>(viewer, "uxPagesCount").Text);
        // The static lookup is expected to answer in the language of the viewer just opened;
        // StartsWith allows the text to go on after the sentence.
        Assert.StartsWith(confirm, clsTranslations.GetTranslatedString("IDS_CONFIRM_DELETE_PAGE"));
    }

    [Fact]
    public void HandsUnreadableFilesToTheSystemAndMovesOn()
    {
        string broken = Path.Combine(samples.Dir, "broken.pdf");
        File.WriteAllText(broken, "not a pdf");
        // Armed before Open, because the error message box comes up while the viewer loads its
        // first files.
        var asked = Answer(DialogResult.OK);
        var viewer = Open(2, Path.Combine(samples.Dir, "missing.png"), broken, samples.Png());
        // Mono has no shell to open the file with, so the viewer says so and shows the next file.
        Assert.Contains("The view document lost", asked());
        // Of the three files queued, two remain as documents, and the viewer ends on the second
        // one, the PNG.
        Assert.Equal("2 / 2 Document | 1 / 1 Page", Counts(viewer));
        Assert.True(Near(Color.Orange, Mean(Shown(viewer))));
    }

    /// <summary>
    /// Matching ignores case, and JPG and PNG take the same Tif path as TIFF files.
    /// </summary>
    [Theory]
    [InlineData("a.TIFF", clsEnum.enumFileType.Tif)]
    [InlineData("a.jpg", clsEnum.enumFileType.Tif)]
    [InlineData("a.png", clsEnum.enumFileType.Tif)]
    [InlineData("a.Pdf", clsEnum.enumFileType.Pdf)]
    [InlineData("a.gif", clsEnum.enumFileType.Gif)]
    [InlineData("a.xps", clsEnum.enumFileType.XPS)]
    [InlineData("a.doc", clsEnum.enumFileType.Other)]
    public void ChoosesTheWayToShowAFileByItsExtension(string name, clsEnum.enumFileType type) =>
        Assert.Equal(type, new clsUtils().GetFileType(name));

    [Fact]
    public void UnknownTextsReadNotFound()
    {
        // Translations are loaded first, so the result does not depend on whether a viewer was
        // opened before.
        clsTranslations.InitializeTransalations();
        // An unknown ID yields the fixed text "NOT FOUND" rather than an exception or null.
        Assert.Equal("NOT FOUND", clsTranslations.GetTranslatedString("IDS_NO_SUCH_TEXT"));
    }
}
