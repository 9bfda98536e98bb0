/*
 * Drives the MultiView form through real toolbar clicks on generated sample files. Each test opens
 * a shown form with Open and reaches its private controls by reflection through the Samples
 * helpers. It then checks the counter labels, the mean colour of the shown picture and the files
 * on disk. Every test gets its own Samples instance, so it starts from a fresh folder and freshly
 * seeded registry settings, and the forms are disposed before that folder is deleted.
 */
using System;
using System.Drawing;
using System.Drawing.Imaging;
using System.IO;
using System.Windows.Forms;
using Microsoft.Win32;
using MultiViewer;
using XMultiViewer;
using Xunit;
using static Samples;

/// <summary>The jobs of 002 MultiView (on 001's support classes), driven as the multiview verb sets it going.</summary>
public class MultiViewJobs : IDisposable
{
    readonly Samples samples = new Samples();
    public void Dispose() => samples.Dispose();

    /// <summary>
    /// Queues the files in order and shows the viewer, then pumps messages once so the first page
    /// is loaded before any assertion; a non-empty Error fails the test at once.
    /// </summary>
    static MultiView Open(int language, params string[] files)
    {
        var viewer = new MultiView(language, 0) { ViewFileName = true };
        foreach (var file in files) viewer.AddFile(file);
        viewer.Show();
        Application.DoEvents();
        Assert.Equal("", viewer.Error);
        return viewer;
    }

    static Image Shown(Form viewer) => Get<PictureBox>(viewer, "_PictureBox").Image;
    static string Counts(Form viewer) => Get<ToolStripItem>(viewer, "uxDocumentsCount").Text + " | " + Get<ToolStripItem>(viewer, "uxPagesCount").Text;

    [Fact]
    public void ShowsPdfAndTiffPageByPageInDutch()
    {
        // The PDF is queued first, so the viewer opens on its blue page and the counter reads page
        // 1 of its 2.
        var viewer = Open(1, samples.Pdf(), samples.Tiff());
        Assert.Equal("Eerste document", Get<ToolStripItem>(viewer, "uxFirstDocument").Text);
        Assert.Equal("1 / 2 Document | 1 / 2 Pagina", Counts(viewer));
        Assert.True(Near(Color.Blue, Mean(Shown(viewer))));
        Click(viewer, "uxNextPage");
        Assert.True(Near(Color.Red, Mean(Shown(viewer))));
        // Last document jumps to the TIFF's first page; one Next page then lands on its green
        // second page, 2 / 3.
        Click(viewer, "uxLastDocument");
        Click(viewer, "uxNextPage");
        Assert.Equal("2 / 2 Document | 2 / 3 Pagina", Counts(viewer));
        Assert.True(Near(TiffColors[1], Mean(Shown(viewer))));
        Click(viewer, "uxPreviousDocument");
        Assert.Equal("1 / 2 Document | 1 / 2 Pagina", Counts(viewer));
    }

    [Fact]
    public void ZoomsInAndOutFromTheFitModes()
    {
        var viewer = Open(2, samples.Png());
        var box = Get<PictureBox>(viewer, "_PictureBox");
        var zoom = Get<ToolStripComboBox>(viewer, "uxZoomDocument");
        zoom.SelectedItem = clsEnum.enumZoom.FitToWidth;
        // Fit to width makes the picture 18 pixels narrower than the panel's client area.
        Assert.Equal(Get<Panel>(viewer, "pnlImage").ClientSize.Width - 18, box.Width);
        Click(viewer, "uxZoomIn");
        int step1 = box.Width;
        Click(viewer, "uxZoomIn");
        // Each zoom step scales the width by 1.25, and one zoom out undoes exactly one step,
        // within a pixel.
        Assert.Equal(step1 * 1.25, box.Width, 1.0);
        Click(viewer, "uxZoomOut");
        Assert.Equal(step1, box.Width, 1.0);
        Assert.Equal(clsEnum.enumZoom.Custom, zoom.SelectedItem);
    }

    [Fact]
    public void DeletesATiffPageThenTheDocument()
    {
        string tiff = samples.Tiff(), png = samples.Png();
        var viewer = Open(0, tiff, png);
        // The answerer must be armed before the click, because the click blocks until the
        // confirmation is closed.
        Answer(DialogResult.Yes);
        Click(viewer, "uxDeletePage");
        // Deleting page 1 of 3 rewrites the TIFF with two frames, and the viewer then shows the
        // former green page first.
        using (var image = Image.FromFile(tiff)) Assert.Equal(2, image.GetFrameCount(FrameDimension.Page));
        Assert.Equal("1 / 2 Document | 1 / 2 Page", Counts(viewer));
        Assert.True(Near(TiffColors[1], Mean(Shown(viewer))));
        var asked = Answer(DialogResult.Yes);
        Click(viewer, "uxDeleteDocument");
        Assert.Contains("Vous êtes sur le point de supprimer le document.", asked());
        Assert.False(File.Exists(tiff));
        Assert.Equal("1 / 1 Document | 1 / 1 Page", Counts(viewer));
    }

    [Fact]
    public void RemembersThePlacementInTheRegistry()
    {
        var viewer = Open(2, samples.Png());
        viewer.Bounds = new Rectangle(30, 20, 800, 600);
        // Closing saves the placement; the values are strings, and Bottom is Top plus height, 20 +
        // 600 = 620.
        viewer.Close();
        using (var key = Registry.CurrentUser.OpenSubKey(@"Software\Talsatro\Software 3.0\Settings\NewMultiViewer\"))
            Assert.Equal("620", key.GetValue("Bottom"));
        // A new viewer on another file comes back with the same bounds.
        Assert.Equal(new Rectangle(30, 20, 800, 600), Open(2, samples.Jpg()).Bounds);
    }
}
