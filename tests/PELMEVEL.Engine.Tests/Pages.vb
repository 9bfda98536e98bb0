Imports System.Drawing
Imports System.Drawing.Imaging

' The pages the engine tests scan: text lines drawn on a white TIFF page.
Friend Module Pages

    ' A page of the given size and resolution with the lines drawn in the font (of iFontPixels) from origin, one every
    ' iStep pixels.
    Friend Function DrawPage(ByVal sFile As String, ByVal page As Size, ByVal iDpi As Integer, ByVal sFont As String, ByVal iFontPixels As Integer,
                             ByVal origin As Point, ByVal iStep As Integer, ByVal lines As IEnumerable(Of String)) As String
        Using bmp As New Bitmap(page.Width, page.Height, PixelFormat.Format24bppRgb)
            bmp.SetResolution(iDpi, iDpi)
            Using g As Graphics = Graphics.FromImage(bmp), f As New Font(sFont, iFontPixels, GraphicsUnit.Pixel)
                g.Clear(Color.White)
                For Each sLine As String In lines
                    g.DrawString(sLine, f, Brushes.Black, origin)
                    origin.Y += iStep
                Next
            End Using
            bmp.Save(sFile, ImageFormat.Tiff)
        End Using
        Return sFile
    End Function

End Module
