Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>The web page viewer job (Host verb pageview): a two-page TIFF as Base64 with field rectangles per page.</summary>
Public Class PageViewTests

    Private Shared Function MakePage(ByVal file As String, ByVal text As String) As String
        Using bmp As New Bitmap(600, 800, Imaging.PixelFormat.Format32bppArgb), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.DrawString(text, New Font(FontFamily.GenericSansSerif, 20), Brushes.Black, 50, 50)
            bmp.Save(file, Imaging.ImageFormat.Png)
        End Using
        Return file
    End Function

    <Fact>
    Public Sub ViewerShowsTiffPagesWithTheirFieldRectangles()
        Dim dir = Path.Combine(Path.GetTempPath(), "ui-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim tiff = Path.Combine(dir, "doc.tif")
        ' pages with alpha: what libgdiplus rotates (it crashes rotating bilevel or grey TIFF frames)
        Process.Start("convert", """" & MakePage(Path.Combine(dir, "p1.png"), "Page one") & """ """ & MakePage(Path.Combine(dir, "p2.png"), "Page two") & """ -type TrueColorAlpha """ & tiff & """").WaitForExit()
        Dim output = HostRun.Run("pageview", """" & tiff & """", """Total-{X=40,Y=50,Width=200,Height=40}|0;Date-{X=300,Y=600,Width=150,Height=40}|0;Other-{X=40,Y=40,Width=300,Height=60}|1""", "0")
        Assert.Contains("load: True, pages 2, page size {Width=600, Height=800}, zoom 20%, rectangles 2", output)
        Assert.Contains("next page: True, page size {Width=600, Height=800}, zoom 20%, rectangles 1", output)
        Assert.Contains("rotate 90: True, page size {Width=800, Height=600}", output)
    End Sub

End Class
