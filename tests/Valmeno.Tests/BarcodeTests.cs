/*
 * Checks the barcode reader end to end. Pages are made with ZXing's writer through Fixtures, then
 * read back either by BarcodeReader directly or by the host's barcode verb, and each result's
 * text, symbology, page, direction and position are asserted. The four-page TIFF is built once and
 * cached, so several tests read the same file.
 */
using System.Drawing;
using System.IO;
using System.Linq;
using VALMENO.Barcode;
using VALMENO.Image;
using Xunit;
using BarcodeFormat = ZXing.BarcodeFormat;
using static Fixtures;

// Pictures go through libgdiplus in this process, which is not made for several threads: one test at a time.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

public class BarcodeTests
{
    /// <summary>
    /// Null until FourCodes first runs; from then on it holds the path that every later call
    /// returns.
    /// </summary>
    static string fourCodes;

    /// <summary>A TIFF with a Code 128, a Code 39, an EAN-13 and a QR code on pages 0 to 3, each at (60, 80).</summary>
    static string FourCodes() => fourCodes ?? (fourCodes = Tiff("codes",
        Code(BarcodeFormat.CODE_128, "VALMENO-128"), Code(BarcodeFormat.CODE_39, "CODE39"),
        Code(BarcodeFormat.EAN_13, "4006381333931"), Code(BarcodeFormat.QR_CODE, "https://example.com/doc?id=42", 60, 80, 160, 160)));

    [Fact]
    public void Reads_code128_code39_ean13_and_qr_with_text_type_page_and_bounds()
    {
        var codes = new BarcodeReader().Read(FourCodes());
        // The expected arrays line up with the pages, so the reader has to report codes in page
        // order, from the Code 128 on page 0 to the QR on page 3.
        Assert.Equal(new[] { "VALMENO-128", "CODE39", "4006381333931", "https://example.com/doc?id=42" }, codes.Select(c => c.BarcodeString));
        Assert.Equal(new[] { BarcodeType.Code128, BarcodeType.Code39, BarcodeType.EAN13, BarcodeType.QRCode }, codes.Select(c => c.Type).ToArray());
        Assert.Equal(new[] { 0, 1, 2, 3 }, codes.Select(c => c.Page));
        foreach (var c in codes)
        {
            // Each symbol starts at (60, 80), 480x160 for the 1D codes and 160x160 for the QR, so
            // this box leaves five pixels of slack on every side: 55 + 490 = 545 against 60 + 480
            // = 540.
            Assert.True(new Rectangle(55, 75, 490, 170).Contains(c.BoundingRect), c.BoundingRect.ToString());
            Assert.True(c.BorderStartPoint1.X < c.BorderEndPoint1.X);
            Assert.Equal(BarcodeDirection.Right, c.Direction);
        }
        Assert.InRange(codes[0].BorderStartPoint1.X, 56, 76);   // the bars run from x 66 to 533
        Assert.InRange(codes[0].BorderEndPoint2.X, 523, 543);
        // Trailing NULs are trimmed, so any padding after the raw bytes does not fail the match.
        Assert.Equal("CODE39", System.Text.Encoding.ASCII.GetString(codes[1].BarcodeData).TrimEnd('\0'));
    }

    [Fact]
    public void Verb_reads_a_code_and_a_file_without_one_gives_none()
    {
        // The two checks take the text on each side of the printed point, so the coordinates
        // themselves are not pinned.
        Assert.Contains("Code128 page 0 Right at {X=", RunHost("barcode", Png(Code(BarcodeFormat.CODE_128, "A-1"), "one")));
        Assert.Contains("}: A-1", RunHost("barcode", Png(Code(BarcodeFormat.CODE_128, "A-1"), "one")));
        Assert.Equal("0 barcode(s)", RunHost("barcode", Png(Fixtures.Page(640, 480, 6), "nocode")).Trim());
    }

    [Fact]
    public void Reads_from_a_buffer_a_bitmap_and_an_image()
    {
        var page = Code(BarcodeFormat.EAN_13, "5901234123457");
        var file = Png(page, "sources");
        var reader = new BarcodeReader();
        Assert.Equal("5901234123457", reader.Read(File.ReadAllBytes(file), VALMENO.Barcode.ImageFormat.IMAGE_FORMAT_PNG).Single().BarcodeString);
        Assert.Equal("5901234123457", reader.Read(page).Single().BarcodeString);
        var img = new VALMENOImage(FourCodes(), VALMENOImageFormat.ImageFormatTif);
        img.CurrentPage = 2;
        // Reading a VALMENOImage scans all four pages even though page 2 is current, and it must
        // leave CurrentPage as it found it.
        Assert.Equal(4, reader.Read(img).Length);
        Assert.Equal(2, img.CurrentPage);
        Assert.Contains("Cannot read", Assert.Throws<BarcodeReaderException>(() => reader.Read(Path.Combine(Dir, "none.png"))).Message);
    }

    [Fact]
    public void Settings_turn_a_symbology_or_direction_off_and_limit_the_page_and_the_scan_rectangle()
    {
        // Settings reach the verb as name=value arguments; turning off QR must not hide the Code
        // 128.
        Assert.DoesNotContain("Code128", RunHost("barcode", FourCodes(), "ReadCode128=false"));
        Assert.Contains("Code128", RunHost("barcode", FourCodes(), "ReadQRCode=false"));

        var reader = new BarcodeReader { ScanPage = 3 };
        Assert.Equal(BarcodeType.QRCode, reader.Read(FourCodes()).Single().Type);

        var turned = new VALMENOImage(FourCodes(), VALMENOImageFormat.ImageFormatTif);
        turned.Rotate(90);
        // After a 90-degree turn the Code 128 on page 0 reads top to bottom, so it is found only
        // while ScanDown stays on.
        Assert.Equal(BarcodeDirection.Down, new BarcodeReader { ScanPage = 0 }.Read(turned).Single().Direction);
        Assert.Empty(new BarcodeReader { ScanPage = 0, ScanDown = false }.Read(turned));

        var page = Fixtures.Page(1000, 500);
        using (var g = Graphics.FromImage(page))
        {
            g.DrawImageUnscaled(Code(BarcodeFormat.CODE_128, "LEFT"), 0, 0);
            g.DrawImageUnscaled(new ZXing.BarcodeWriter { Format = BarcodeFormat.CODE_128, Options = new ZXing.Common.EncodingOptions { Width = 300, Height = 120, PureBarcode = true } }.Write("RIGHT"), 650, 300);
        }
        var file = Png(page, "two");
        var both = new BarcodeReader().Read(file);
        Assert.Equal(2, both.Length);
        // The rectangle spans x 600 to 1000 and y 250 to 500. It encloses the right code at (650,
        // 300) but none of the left one, which lies within x 60 to 540 and y 80 to 240.
        var right = new BarcodeReader { ScanRectangle = new Rectangle(600, 250, 400, 250) };
        Assert.Equal(new Rectangle(600, 250, 400, 250), right.ScanRectangle);
        var found = right.Read(file).Single();
        Assert.Equal("RIGHT", found.BarcodeString);
        // The bounds match those from the full-page read, so they are given in page coordinates,
        // not relative to the scan rectangle.
        Assert.Equal(both.Single(c => c.BarcodeString == "RIGHT").BoundingRect, found.BoundingRect);
    }
}
