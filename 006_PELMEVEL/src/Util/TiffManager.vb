Imports System.Drawing.Imaging
Imports System.IO

Namespace Util
    ''' <summary>Splits a multi-page TIFF into one file per page, and joins page files into one TIFF.</summary>
    Public Class TiffManager
        Implements IDisposable

        ''' <summary>
        ''' SplitTiffImage reads from this path, and only the one-argument constructor sets it.
        ''' </summary>
        Private m_sFile As String

        Public Sub New()
        End Sub

        Public Sub New(ByVal sFile As String)
            m_sFile = sFile
        End Sub

        ''' <summary>Writes each page to sTempPath as name_N.tif and returns the paths in page order.</summary>
        Public Function SplitTiffImage(ByVal sTempPath As String) As ArrayList
            Dim lst As New ArrayList
            ' Nothing also compares equal to "" in Visual Basic, so both empty and Nothing fall
            ' back to the system temp folder.
            If sTempPath = "" Then sTempPath = Path.GetTempPath()
            ' CreateDirectory does nothing when the folder already exists.
            Directory.CreateDirectory(sTempPath)
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(m_sFile)
                Dim n As Integer = img.GetFrameCount(FrameDimension.Page)
                For i As Integer = 0 To n - 1
                    img.SelectActiveFrame(FrameDimension.Page, i)
                    ' Page numbers in the names start at 1. For example, a three-page scan.tif
                    ' gives scan_1.tif, scan_2.tif and scan_3.tif.
                    Dim sPage As String = Path.Combine(sTempPath, Path.GetFileNameWithoutExtension(m_sFile) & "_" & (i + 1) & ".tif")
                    ' Copying the active frame into a new Bitmap makes a single-page image, so
                    ' Save writes just that page.
                    Using bmpPage As New Bitmap(img)
                        bmpPage.Save(sPage, ImageFormat.Tiff)
                    End Using
                    lst.Add(sPage)
                Next
            End Using
            Return lst
        End Function

        ''' <summary>Joins the page files (each may hold several pages) into one multi-page TIFF (LZW).</summary>
        Public Sub JoinTiffImages(ByVal arrImages As ArrayList, ByVal sOutFile As String, ByVal compression As EncoderValue)
            ' Each page is copied into its own Bitmap so that the source image can be disposed
            ' right after its pages are read. The copies stay in memory until the writer is done
            ' with them.
            Dim lstPages As New List(Of Bitmap)
            Try
                For Each sFile As String In arrImages
                    Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sFile)
                        For i As Integer = 0 To img.GetFrameCount(FrameDimension.Page) - 1
                            img.SelectActiveFrame(FrameDimension.Page, i)
                            lstPages.Add(New Bitmap(img))
                        Next
                    End Using
                Next
                PELMEVEL.Wrapper.TiffWriter.WritePages(lstPages, sOutFile, False)
            Finally
                For Each b As Bitmap In lstPages
                    b.Dispose()
                Next
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' The class holds no disposable resources, so Dispose only suppresses finalization.
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
