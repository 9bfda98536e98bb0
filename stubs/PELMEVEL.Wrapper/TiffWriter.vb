' Stand-in (PELMEVEL.Wrapper): multi-page TIFF writing, handed on to BitMiracle.LibTiff.NET (libgdiplus on Mono
' cannot add frames to a TIFF).
Imports System.Drawing.Imaging
Imports BitMiracle.LibTiff.Classic

Namespace Wrapper

    Public NotInheritable Class TiffWriter

        ''' <summary>Writes the pages as one TIFF (24-bit RGB, or 8-bit grey when bGray), LZW compressed.</summary>
        Public Shared Sub WritePages(ByVal lstPages As IList(Of Bitmap), ByVal sOutFile As String, ByVal bGray As Boolean)
            Using tif As Tiff = Tiff.Open(sOutFile, "w")
                If tif Is Nothing Then Throw New System.IO.IOException("Cannot write " & sOutFile)
                For iPage As Integer = 0 To lstPages.Count - 1
                    Dim bmp As Bitmap = lstPages(iPage)
                    Dim w As Integer = bmp.Width, h As Integer = bmp.Height
                    Dim iSamples As Integer = If(bGray, 1, 3)
                    tif.SetField(TiffTag.IMAGEWIDTH, w)
                    tif.SetField(TiffTag.IMAGELENGTH, h)
                    tif.SetField(TiffTag.BITSPERSAMPLE, 8)
                    tif.SetField(TiffTag.SAMPLESPERPIXEL, iSamples)
                    tif.SetField(TiffTag.PHOTOMETRIC, If(bGray, Photometric.MINISBLACK, Photometric.RGB))
                    tif.SetField(TiffTag.PLANARCONFIG, PlanarConfig.CONTIG)
                    tif.SetField(TiffTag.COMPRESSION, Compression.LZW)
                    tif.SetField(TiffTag.ROWSPERSTRIP, h)
                    tif.SetField(TiffTag.XRESOLUTION, CDbl(If(bmp.HorizontalResolution > 0, bmp.HorizontalResolution, 300)))
                    tif.SetField(TiffTag.YRESOLUTION, CDbl(If(bmp.VerticalResolution > 0, bmp.VerticalResolution, 300)))
                    tif.SetField(TiffTag.RESOLUTIONUNIT, ResUnit.INCH)
                    tif.SetField(TiffTag.SUBFILETYPE, FileType.PAGE)
                    tif.SetField(TiffTag.PAGENUMBER, iPage, lstPages.Count)
                    Using rgb As New Bitmap(w, h, PixelFormat.Format24bppRgb)
                        Using g As Graphics = Graphics.FromImage(rgb)
                            g.DrawImage(bmp, 0, 0, w, h)
                        End Using
                        Dim data As BitmapData = rgb.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
                        Dim raw(data.Stride * h - 1) As Byte
                        Runtime.InteropServices.Marshal.Copy(data.Scan0, raw, 0, raw.Length)
                        rgb.UnlockBits(data)
                        Dim line(w * iSamples - 1) As Byte
                        For y As Integer = 0 To h - 1
                            Dim o As Integer = y * data.Stride
                            For x As Integer = 0 To w - 1
                                ' GDI+ rows are BGR.
                                Dim b As Byte = raw(o + x * 3), gr As Byte = raw(o + x * 3 + 1), r As Byte = raw(o + x * 3 + 2)
                                If bGray Then
                                    line(x) = CByte((r * 299 + gr * 587 + b * 114) \ 1000)
                                Else
                                    line(x * 3) = r : line(x * 3 + 1) = gr : line(x * 3 + 2) = b
                                End If
                            Next
                            tif.WriteScanline(line, y)
                        Next
                    End Using
                    tif.WriteDirectory()
                Next
            End Using
        End Sub

    End Class

End Namespace
