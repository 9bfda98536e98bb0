/*
 * Exercises VALMENOImage and VALMENOImageViewer on pictures built by Fixtures: page handling in
 * multi-page TIFFs, saving, pixel operations, binarizing, despeckling, blank and skew detection,
 * and painting at a zoom. Most tests load a file, apply one operation, save a PNG and sample
 * single pixels, so each assertion rests on coordinates derived from where the black shapes were
 * drawn. The three-page TIFF has pages 300, 310 and 320 wide, so a width tells which page is
 * current.
 */
using System;
using System.Drawing;
using System.IO;
using System.Linq;
using VALMENO.Image;
using Xunit;
using static Fixtures;

public class ImageTests
{
    /// <summary>
    /// Every file, PNG, JPEG or TIFF, is loaded with the format left unknown, so the tests rely on
    /// the format being found from the file.
    /// </summary>
    static VALMENOImage Load(string file) => new VALMENOImage(file, VALMENOImageFormat.ImageFormatUnknown);

    static string ThreePages(string name) => Tiff(name, Page(300, 400, 5), Page(310, 400), Page(320, 400, 2));

    [Fact]
    public void Verb_counts_deletes_splits_and_saves_a_tiff_of_several_pages()
    {
        var tif = ThreePages("verb");
        string a = Path.Combine(Dir, "part1.tif"), b = Path.Combine(Dir, "part2.png"), jpg = Path.Combine(Dir, "rest.jpg");
        // The verb runs its steps in order. page=2 makes the 320-wide page current, and delete=1
        // then drops the 310 page, leaving it as index 1 of 2. split=1 sends the first page to
        // part1 and the rest to part2, and save writes the current 320 page.
        var shown = RunHost("image", tif, "page=2", "delete=1", "split=1," + a + "," + b, "save=" + jpg);
        Assert.Contains("page=2: page 2 of 3, 320x400", shown);
        Assert.Contains("delete=1: page 1 of 2, 320x400", shown);
        Assert.Contains("-> 1 + 1 pages", shown);
        Assert.Equal(300, Load(a).Width);
        Assert.Equal(320, Load(b).Width);
        Assert.Equal(320, Load(jpg).Width);
    }

    [Fact]
    public void Pages_are_counted_deleted_and_split_from_0()
    {
        var img = Load(ThreePages("pages"));
        Assert.Equal(3, img.PageCount);
        // With page 2 current, deleting page 0 shifts the current index down to 1, still the 320
        // page. Deleting that page leaves 310 current, and removing the last remaining page
        // throws.
        img.CurrentPage = 2;
        img.DeletePage(0);
        Assert.Equal(2, img.PageCount);
        Assert.Equal(1, img.CurrentPage);
        Assert.Equal(320, img.Width);
        img.DeleteCurrentPage();
        Assert.Equal(310, img.Width);
        Assert.Throws<VALMENOImageException>(() => img.DeletePage(0));

        // Split(2) keeps the first two pages in first and puts the 320 page in rest; a two-page
        // image cannot split at 2, as nothing would be left over.
        Load(ThreePages("split")).Split(2, out var first, out var rest);
        Assert.Equal(2, first.PageCount);
        Assert.Equal(1, rest.PageCount);
        Assert.Equal(320, rest.Width);
        Assert.Throws<VALMENOImageException>(() => first.Split(2, out _, out _));
    }

    [Fact]
    public void Saves_png_and_jpg_of_the_current_page_and_tif_of_all_pages()
    {
        var img = Load(ThreePages("save"));
        img.CurrentPage = 1;
        // The first bytes are the PNG signature, the JPEG start marker and the "II" of a
        // little-endian TIFF. PNG and JPEG keep only the current 310 page, while the TIFF keeps
        // all three, so its reload selects page 1.
        foreach (var (ext, format, magic, pages) in new[] {
            ("png", VALMENOImageFormat.ImageFormatPng, 0x89, 1), ("jpg", VALMENOImageFormat.ImageFormatJpg, 0xFF, 1),
            ("tif", VALMENOImageFormat.ImageFormatTif, (int)'I', 3) })
        {
            var f = Path.Combine(Dir, "saved." + ext);
            img.SaveAs(f, format);
            Assert.Equal(magic, File.ReadAllBytes(f)[0]);
            var back = Load(f);
            Assert.Equal(pages, back.PageCount);
            back.CurrentPage = pages == 3 ? 1 : 0;
            Assert.Equal(310, back.Width);
        }
        // Save with no path writes back to the file the image came from.
        var own = Load(Path.Combine(Dir, "saved.tif"));
        own.DeletePage(0);
        own.Save(VALMENOImageFormat.ImageFormatTif);
        Assert.Equal(2, Load(Path.Combine(Dir, "saved.tif")).PageCount);
    }

    [Fact]
    public void Missing_file_throws_the_engine_error()
    {
        Assert.Throws<VALMENOImageException>(() => Load(Path.Combine(Dir, "none.tif")));
        // An image made from a buffer has no file behind it, so a pathless Save fails.
        var img = new VALMENOImage(File.ReadAllBytes(Png(Page(50, 50), "buffer")), VALMENOImageFormat.ImageFormatPng);
        Assert.Contains("no file", Assert.Throws<VALMENOImageException>(() => img.Save(VALMENOImageFormat.ImageFormatPng)).Message);
    }

    [Fact]
    public void Gray_scale_converts_a_colour_page()
    {
        var page = Page(100, 100);
        using (var g = Graphics.FromImage(page)) g.FillRectangle(Brushes.Red, 10, 10, 40, 40);
        var img = Load(Png(page, "colour"));
        Assert.False(img.GrayScale);
        img.ConvertToGrayScale();
        Assert.True(img.GrayScale);
    }

    [Fact]
    public void Viewer_draws_the_current_page_zoomed_with_its_annotation_outlines()
    {
        Bitmap Block(int x, int y)
        {
            var p = Page(400, 300);
            using (var g = Graphics.FromImage(p)) g.FillRectangle(Brushes.Black, x, y, 100, 50);
            return p;
        }
        // Page 0 has its black block at (100, 100) and page 1 at (250, 200), both 100x50. At zoom
        // 0.5 these fall at 50..100 x 50..75 and 125..175 x 100..125.
        var img = Load(Tiff("view", Block(100, 100), Block(250, 200)));
        img.Annotations.Add(new AnnotationRect(50, 50, 300, 200));
        using (var viewer = new VALMENOImageViewer { Size = new Size(500, 400), FitToWidth = false, ZoomFactor = 0.5f, ShowAnnotations = true, Image = img })
        {
            Color[,] Shot()
            {
                using (var b = new Bitmap(500, 400))
                {
                    viewer.Controls[0].DrawToBitmap(b, new Rectangle(0, 0, 500, 400));   // the inner panel the control paints on
                    var c = new Color[500, 400];
                    for (int x = 0; x < 500; x++) for (int y = 0; y < 400; y++) c[x, y] = b.GetPixel(x, y);
                    return c;
                }
            }
            bool Dark(Color c) => c.R < 60 && c.G < 60 && c.B < 60;
            var shown = Shot();
            // Looks for strong red one pixel either side of (x, y) along the row and the column,
            // so an outline a pixel off still counts. The lambda captures shown itself, so it sees
            // each new shot.
            bool RedNear(int x, int y) => Enumerable.Range(-1, 3).Any(d => shown[x + d, y].R > 200 && shown[x + d, y].G < 80 || shown[x, y + d].R > 200 && shown[x, y + d].G < 80);
            // the page's black block 100,100 100x50 at half size
            Assert.True(Dark(shown[75, 62]) && Dark(shown[98, 73]));
            // Just right of and below the half-size block, and where page 1's block would be, the
            // panel must stay light.
            Assert.False(Dark(shown[102, 62]) || Dark(shown[75, 78]) || Dark(shown[150, 112]));
            // the outline of the annotation 50,50 300x200 at half size: 25,25 150x100
            Assert.True(RedNear(25, 60) && RedNear(175, 60) && RedNear(100, 25) && RedNear(100, 125));
            Assert.False(RedNear(100, 100) || RedNear(40, 60));
            // a removed annotation is no longer drawn
            img.Annotations.Remove(img.Annotations[0]);
            shown = Shot();
            Assert.False(RedNear(25, 60));
            // Changing the page repaints from page 1, so the dark block moves to 125..175 x
            // 100..125.
            img.CurrentPage = 1;
            shown = Shot();
            Assert.False(Dark(shown[75, 62]));
            Assert.True(Dark(shown[150, 112]));
        }
    }

    [Fact]
    public void Viewer_panel_takes_the_zoomed_size_so_an_enlarged_page_is_drawn_whole()
    {
        var p = Page(200, 150);
        using (var g = Graphics.FromImage(p)) g.FillRectangle(Brushes.Black, 150, 100, 40, 40);
        var file = Png(p, "zoomup");
        // zoom 2 with no fit mode, fit to height on a control taller than the page (zoom 3), stretched to 600x450 (zoom 3)
        foreach (var viewer in new[] { new VALMENOImageViewer { Size = new Size(500, 400), FitToWidth = false, ZoomFactor = 2f },
                                       new VALMENOImageViewer { Size = new Size(700, 450), FitToHeight = true },
                                       new VALMENOImageViewer { Size = new Size(600, 450), Stretch = true } })
            using (viewer)
            {
                viewer.Image = Load(file);
                var panel = viewer.Controls[0];
                // The first viewer zooms by 2. Fit to height gives 450 / 150 = 3, and stretching
                // 200x150 to 600x450 gives 3 both ways.
                float zoom = viewer.FitToHeight || viewer.Stretch ? 3f : 2f;
                using (var b = new Bitmap(700, 500))
                {
                    panel.DrawToBitmap(b, new Rectangle(0, 0, 700, 500));   // the paint sets the panel's size
                    panel.DrawToBitmap(b, new Rectangle(0, 0, 700, 500));
                    Assert.Equal(new Size((int)(200 * zoom), (int)(150 * zoom)), panel.Size);
                    // the block 150,100 40x40 drawn at the zoom, past the page's own size
                    var c = b.GetPixel((int)(170 * zoom), (int)(120 * zoom));
                    // The block's centre (170, 120) lands at (340, 240) or (510, 360), past the
                    // page's own 200x150, so this is only dark if the panel grew to the zoomed
                    // size.
                    Assert.True(c.R < 60 && c.G < 60 && c.B < 60);
                }
            }
    }

    [Fact]
    public void Rotate_flip_mirror_negative_brightness_erode_and_dilate_change_the_pixels()
    {
        var page = Page(200, 100);
        using (var g = Graphics.FromImage(page)) g.FillRectangle(Brushes.Black, 0, 0, 20, 20);
        var src = Png(page, "corner");
        string Do(Action<VALMENOImage> op, string name)
        {
            var img = Load(src);
            op(img);
            var f = Path.Combine(Dir, name + ".png");
            img.SaveAs(f, VALMENOImageFormat.ImageFormatPng);
            return f;
        }
        // The 20x20 black corner starts top left on a 200x100 page. Rotate(90) gives a 100x200
        // page with the corner at top right, Flip moves it to bottom left, Mirror to top right,
        // and Negative makes the corner white and the background black.
        var turned = Do(i => i.Rotate(90), "rotated");
        Assert.Equal(200, Load(turned).Height);
        Assert.Equal(0, Pixel(turned, 95, 5).R);
        Assert.Equal(0, Pixel(Do(i => i.Flip(), "flipped"), 5, 95).R);
        Assert.Equal(0, Pixel(Do(i => i.Mirror(), "mirrored"), 195, 5).R);
        var negative = Do(i => i.Negative(), "negative");
        Assert.Equal(255, Pixel(negative, 5, 5).R);
        Assert.Equal(0, Pixel(negative, 100, 50).R);

        // through the image verb: brighter, then eroded (the black grows by a pixel), then dilated twice (it shrinks past where it was)
        using (var g = Graphics.FromImage(page)) { g.Clear(Color.White); g.FillRectangle(Brushes.Black, 40, 40, 20, 20); }
        string bright = Path.Combine(Dir, "bright.png"), eroded = Path.Combine(Dir, "eroded.png"), dilated = Path.Combine(Dir, "dilated.png");
        // The steps act on one image in turn, each save catching the state so far. Erode pushes
        // the dark edge of the block at 40..60 out to 39; two dilates then pull it two pixels
        // back, so column 40 turns white while the centre stays dark.
        RunHost("image", Png(page, "block"), "brightness=40,0", "save=" + bright, "erode", "save=" + eroded, "dilate", "dilate", "save=" + dilated);
        Assert.InRange(Pixel(bright, 50, 50).R, 60, 160);
        Assert.Equal(255, Pixel(bright, 39, 50).R);
        Assert.True(Pixel(eroded, 39, 50).R < 160 && Pixel(eroded, 50, 39).R < 160);
        Assert.Equal(255, Pixel(dilated, 40, 50).R);
        Assert.True(Pixel(dilated, 50, 50).R < 160);
    }

    [Fact]
    public void Binarize_by_error_diffusion_leaves_black_and_white_dots_for_gray()
    {
        var page = Page(100, 100);
        using (var g = Graphics.FromImage(page)) g.FillRectangle(new SolidBrush(Color.FromArgb(128, 128, 128)), 0, 0, 100, 50);
        var img = Load(Png(page, "gray"));
        img.Binarize(BinarizeMethod.ErrorDiffusion);
        // Error diffusion leaves a 1-bit, two-colour page. On row 25, through the mid-gray half,
        // roughly half of the 100 pixels come out black, while the white half stays white.
        Assert.Equal(1, img.Bpp);
        Assert.Equal(2, img.NumColors);
        var f = Path.Combine(Dir, "binary.png");
        img.SaveAs(f, VALMENOImageFormat.ImageFormatPng);
        int black = 0;
        for (int x = 0; x < 100; x++) if (Pixel(f, x, 25).R == 0) black++;
        Assert.InRange(black, 30, 70);
        Assert.Equal(255, Pixel(f, 50, 75).R);
    }

    [Fact]
    public void Despeck_takes_the_dots_and_keeps_the_writing()
    {
        var page = Page(400, 300, 2);
        // The specks are single pixels away from both bars. (100, 85) lies in the first bar, which
        // spans y 80..92 and x 60..260.
        foreach (var (x, y) in new[] { (20, 20), (350, 250), (200, 200) }) page.SetPixel(x, y, Color.Black);
        var img = Load(Png(page, "specks"));
        img.Despeck();
        var f = Path.Combine(Dir, "despecked.png");
        img.SaveAs(f, VALMENOImageFormat.ImageFormatPng);
        Assert.Equal(255, Pixel(f, 20, 20).R);
        Assert.Equal(255, Pixel(f, 200, 200).R);
        Assert.Equal(0, Pixel(f, 100, 85).R);
    }

    [Fact]
    public void Blank_page_test_tells_a_blank_from_a_written_page()
    {
        var blank = Page(800, 1000);
        blank.SetPixel(400, 500, Color.Black);
        // A single black pixel on an 800x1000 page still counts as blank, while three bars do not.
        Assert.True(Load(Png(blank, "blank")).IsBlank());
        Assert.False(Load(Png(Page(800, 1000, 3), "written")).IsBlank());
    }

    [Fact]
    public void Skew_angle_of_a_turned_page()
    {
        // Twenty bars turned by 4 degrees must measure 3.5 to 4.5 with the same sign, and unturned
        // bars within half a degree of zero.
        Assert.InRange(Load(Png(Page(800, 1000, 20, 4), "skewed")).GetSkewAngle(), 3.5f, 4.5f);
        Assert.InRange(Load(Png(Page(800, 1000, 20), "straight")).GetSkewAngle(), -0.5f, 0.5f);
    }
}
