Imports System.Drawing.Imaging
Imports System.IO

Namespace Util
    ''' <summary>Splits a multi-page TIFF into one file per page, and joins page files into one TIFF.</summary>
    Public Class TiffManager
        Implements IDisposable

        Private m_sFile As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal sFile As String)
            m_sFile = sFile
        End Sub

        ''' <summary>Writes each page to sTempPath as name_N.tif and returns the paths in page order.</summary>
        Public Function SplitTiffImage(ByVal sTempPath As String) As ArrayList
            Dim lst As New ArrayList
            If sTempPath = "" Then sTempPath = Path.GetTempPath()
            Directory.CreateDirectory(sTempPath)
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(m_sFile)
                Dim n As Integer = img.GetFrameCount(FrameDimension.Page)
                For i As Integer = 0 To n - 1
                    img.SelectActiveFrame(FrameDimension.Page, i)
                    Dim sPage As String = Path.Combine(sTempPath, Path.GetFileNameWithoutExtension(m_sFile) & "_" & (i + 1) & ".tif")
                    img.Save(sPage, ImageFormat.Tiff)
                    lst.Add(sPage)
                Next
            End Using
            Return lst
        End Function

        ''' <summary>Joins the page files (each may hold several pages) into one multi-page TIFF.</summary>
        Public Sub JoinTiffImages(ByVal arrImages As ArrayList, ByVal sOutFile As String, ByVal compression As EncoderValue)
            Dim codec As ImageCodecInfo = Array.Find(ImageCodecInfo.GetImageEncoders(), Function(c) c.MimeType = "image/tiff")
            Dim ep As New EncoderParameters(2)
            ep.Param(1) = New EncoderParameter(Encoder.Compression, CLng(compression))
            Dim obFirst As Bitmap = Nothing
            Dim lstOpen As New List(Of System.Drawing.Image)
            Try
                For Each sFile As String In arrImages
                    Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(sFile)
                    lstOpen.Add(img)
                    For i As Integer = 0 To img.GetFrameCount(FrameDimension.Page) - 1
                        img.SelectActiveFrame(FrameDimension.Page, i)
                        If obFirst Is Nothing Then
                            obFirst = New Bitmap(img)
                            ep.Param(0) = New EncoderParameter(Encoder.SaveFlag, CLng(EncoderValue.MultiFrame))
                            obFirst.Save(sOutFile, codec, ep)
                        Else
                            ep.Param(0) = New EncoderParameter(Encoder.SaveFlag, CLng(EncoderValue.FrameDimensionPage))
                            obFirst.SaveAdd(New Bitmap(img), ep)
                        End If
                    Next
                Next
                If obFirst IsNot Nothing Then
                    ep.Param(0) = New EncoderParameter(Encoder.SaveFlag, CLng(EncoderValue.Flush))
                    obFirst.SaveAdd(ep)
                End If
            Finally
                If obFirst IsNot Nothing Then obFirst.Dispose()
                For Each img As System.Drawing.Image In lstOpen
                    img.Dispose()
                Next
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
