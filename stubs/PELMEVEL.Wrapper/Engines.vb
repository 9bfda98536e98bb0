' Stand-in (PELMEVEL.Wrapper): engine base classes of the OCR, image, barcode and scan engines. The
' recognition engines of parts 014/018 and the TWAIN scanner cannot be had here: OCR hands on to tesseract, scanning to a folder of images,
' images to System.Drawing, PDF to poppler-utils/tesseract, barcodes to ZXing.Net (barcode types named as in VALMENO.Barcode, 009).
' ActivateLicense is the engines' licence check: it always refuses.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Collections.Specialized
Imports PELMEVEL.OcrResults

Namespace Wrapper

    Public MustInherit Class EngineBase
        Public Property EngineType As Defines.OcrEngineType

        Public Function ActivateLicense(ByVal sLicKey As String) As Boolean
            Return OcrWrapperGlobals.ActivateLicense(sLicKey, False)
        End Function

        Public Function ActivateLicense(ByVal sLicKey As String, ByVal bTrialVersion As Boolean) As Boolean
            Return OcrWrapperGlobals.ActivateLicense(sLicKey, bTrialVersion)
        End Function

        Protected Sub _writeTraceLine(ByVal sText As String)
            _writeTraceLine(sText, True)
        End Sub

        Protected Sub _writeTraceLine(ByVal sText As String, ByVal bStart As Boolean)
            Trace.WriteLine(If(bStart, "Start ", "End ") & sText & ": " & DateTime.Now.ToString)
        End Sub
    End Class

    Public Class OcrEngineBase
        Inherits EngineBase

        Public Sub LoadEngine()
        End Sub
        Public Sub LoadEngine(ByVal sLogFile As String)
        End Sub
        Public Sub LoadEngine(ByVal bTrialVersion As Boolean)
        End Sub
        Public Sub UnloadEngine()
        End Sub
        Public Sub UnloadEngine(ByVal bUseLogging As Boolean)
        End Sub

        ''' <summary>Message of the last failed recognition.</summary>
        Public Property ErrorMessage As String = ""

        ''' <summary>Pages of the image; Nothing when recognition failed (ErrorMessage tells why).</summary>
        Public Function CreateFRDigitalDocument(ByVal emTextType As Defines.OcrTextType, ByVal emLanguage As Defines.DocumentLanguage, ByVal sImageFile As String) As OcrEngineDocumentPageCollection
            Try
                ErrorMessage = ""
                Return Tesseract.RecognizeFile(sImageFile, emLanguage)
            Catch ex As Exception
                ErrorMessage = ex.Message
                Return Nothing
            End Try
        End Function

        Public Sub CreateFRDigitalDocuments(ByVal emTextType As Defines.OcrTextType, ByVal emLanguage As Defines.DocumentLanguage, ByVal oDocList As DocFileInfoCollection, ByVal sBarcodeType As String)
            CreateFRDigitalDocuments(emTextType, emLanguage, oDocList, sBarcodeType, Nothing)
        End Sub

        ''' <summary>Recognises each document, reporting progress and result through OnProcessDocument.</summary>
        Public Sub CreateFRDigitalDocuments(ByVal emTextType As Defines.OcrTextType, ByVal emLanguage As Defines.DocumentLanguage, ByVal oDocList As DocFileInfoCollection, ByVal sBarcodeType As String, ByRef oDocResults As OcrEngineDocumentCollection)
            For Each oDoc As DocFileInfo In oDocList
                Dim e As New OcrFRProcessingEventArgs With {.ID = oDoc.ID, .FileName = oDoc.FileName}
                Try
                    Dim oPages As OcrEngineDocumentPageCollection = Tesseract.RecognizeFile(oDoc.FileName, emLanguage)
                    e.TypeAction = "Process"
                    e.PagesCount = oPages.Count
                    e.RecognizedPagesCount = oPages.Count
                    OnProcessDocument(Me, e)
                    e.DocumentPages = oPages
                    If oDocResults IsNot Nothing Then oDocResults.Add(oPages)
                Catch ex As Exception
                    e.ErrorMessage = ex.Message
                End Try
                e.TypeAction = "Result"
                OnProcessDocument(Me, e)
            Next
        End Sub

        Public Overridable Sub OnProcessDocument(ByVal sender As Object, ByVal e As OcrFRProcessingEventArgs)
        End Sub

        Public Function CreateTxtDigitalDocument(ByVal sText As String) As OcrEngineDocumentPageCollection
            Return Tesseract.TextPages(sText)
        End Function

        ''' <summary>Pages of each listed text file, reported as documents through OnProcessDocument.</summary>
        Public Sub CreateTxtDigitalDocument(ByVal oList As DocFileInfoCollection)
            For Each oDoc As DocFileInfo In oList
                Dim e As New OcrFRProcessingEventArgs With {.ID = oDoc.ID, .FileName = oDoc.FileName, .TypeAction = "Result"}
                Try
                    e.DocumentPages = Tesseract.TextPages(File.ReadAllText(oDoc.FileName))
                Catch ex As Exception
                    e.ErrorMessage = ex.Message
                End Try
                OnProcessDocument(Me, e)
            Next
        End Sub

        Public Function CreateTxtDocumentCollection(ByVal sText As String) As OcrEngineDocumentPageCollection
            Return Tesseract.TextPages(sText)
        End Function

        ''' <summary>Text of the words whose rectangle lies inside the given one, lines joined by a blank.</summary>
        Public Function LocateTextInPage(ByVal oPage As OcrEngineDocumentPage, ByVal rc As Rectangle) As String
            Dim lst As New List(Of String)
            For Each oLine As OcrEngineRecognizedLine In oPage.Lines
                Dim sb As New List(Of String)
                For Each oWord As OcrEngineRecognizedWord In oLine.Words
                    If rc.Contains(oWord.RecognizedRectangle) Then sb.Add(oWord.RecognizedText)
                Next
                If sb.Count > 0 Then lst.Add(String.Join(" ", sb))
            Next
            Return String.Join(" ", lst)
        End Function

        Protected Function _exportImageToFile(ByVal sType As String, ByVal sImageFile As String, ByVal sExportFile As String) As Boolean
            Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sImageFile)
                Select Case sType.ToLower.TrimStart("."c)
                    Case "jpg", "jpeg" : img.Save(sExportFile, ImageFormat.Jpeg)
                    Case "png" : img.Save(sExportFile, ImageFormat.Png)
                    Case "bmp" : img.Save(sExportFile, ImageFormat.Bmp)
                    Case Else : img.Save(sExportFile, ImageFormat.Tiff)
                End Select
            End Using
            Return True
        End Function

        ' No hardware token and no licence information: the licence check refuses.
        Protected Function _hasHardwareToken() As Boolean
            Return False
        End Function

        Protected Function _getTokenLicInfo(ByVal bActivatedOnly As Boolean) As LicenseFieldCollection
            Return New LicenseFieldCollection
        End Function
    End Class

    Public Class OcrFlexiCaptureBase
        Inherits EngineBase

        Public Sub LoadEngine()
        End Sub
        Public Sub UnloadEngine()
        End Sub

        ''' <summary>The forms-capture engine (part 014) cannot be had here.</summary>
        Public Function ExportImagesToXML(ByVal sProjectPath As String, ByVal oImageFiles As ArrayList, ByVal sTempPath As String) As String
            Throw New OcrEngineNotInitializedException("Forms-capture engine not available")
        End Function
    End Class

    Public Class BarcodeEngineBase
        Inherits EngineBase

        Protected Function _readAllBarcodes(ByVal sFile As String, ByVal bDalmerenStamp As Boolean) As StringCollection
            Using bmp As New Bitmap(sFile)
                Return _readAllBarcodes(bmp, bDalmerenStamp)
            End Using
        End Function

        ''' <summary>All barcodes on the image, read with ZXing.Net.</summary>
        Protected Function _readAllBarcodes(ByVal obImg As System.Drawing.Image, ByVal bDalmerenStamp As Boolean) As StringCollection
            Dim coll As New StringCollection
            Dim reader As New ZXing.BarcodeReader()
            reader.Options.TryHarder = True
            Dim results = reader.DecodeMultiple(New Bitmap(obImg))
            If results IsNot Nothing Then
                For Each r In results
                    coll.Add(r.Text)
                Next
            End If
            Return coll
        End Function
    End Class

    Public Class BarcodeVALMENOEngineBase
        Inherits EngineBase

        Protected Function _readAllBarcodes(ByVal sFile As String, ByVal bDalmerenStamp As Boolean, ByVal enmType As [Enum]) As StringCollection
            Using bmp As New Bitmap(sFile)
                Return _readAllBarcodes(bmp, bDalmerenStamp, enmType)
            End Using
        End Function

        ''' <summary>All barcodes on the image, read with ZXing.Net; Unknown (0) keeps every type, else the type of that name.</summary>
        Protected Function _readAllBarcodes(ByVal obImg As System.Drawing.Image, ByVal bDalmerenStamp As Boolean, ByVal enmType As [Enum]) As StringCollection
            Dim coll As New StringCollection
            Dim reader As New ZXing.BarcodeReader()
            reader.Options.TryHarder = True
            Dim results = reader.DecodeMultiple(New Bitmap(obImg))
            If results IsNot Nothing Then
                For Each r In results
                    If Convert.ToInt32(enmType) = 0 OrElse String.Compare(r.BarcodeFormat.ToString.Replace("_", ""), enmType.ToString, True) = 0 Then coll.Add(r.Text)
                Next
            End If
            Return coll
        End Function
    End Class

    ''' <summary>No scanner can be reached here (TWAIN). One scanner, "Folder scanner", exists when the setting
    ''' PELMEVEL_SCAN_SOURCE_DIR (environment) names a folder: a scan takes the folder's image files in name order
    ''' (every TIFF frame a page) as the pages and stores each in the storage folder as a TIFF at the resolution
    ''' and picture mode asked.</summary>
    Public Class ScanEngineBase
        Inherits EngineBase

        Public Const ScannerName As String = "Folder scanner"

        Public Enum ScanPictureMode
            BlackAndWhite = 0
            Grayscale = 1
            Color = 2
        End Enum

        Private Shared ReadOnly Property SourceFolder As String
            Get
                Return Environment.GetEnvironmentVariable("PELMEVEL_SCAN_SOURCE_DIR")
            End Get
        End Property

        Protected Function _getScanners() As ArrayList
            Dim lst As New ArrayList
            If Directory.Exists(If(SourceFolder, "")) Then lst.Add(ScannerName)
            Return lst
        End Function

        ''' <summary>Scans every page of the source into sStorageFolder; the stored files in page order.</summary>
        Protected Function _startScanning(ByVal sStorageFolder As String, ByVal iResolution As Integer, ByVal bDuplexMode As Boolean, ByVal oColorType As ScanPictureMode) As StringCollection
            If _getScanners().Count = 0 Then Throw New InvalidOperationException("No scanner available")
            Dim coll As New StringCollection
            Dim ext() As String = {".tif", ".tiff", ".png", ".jpg", ".jpeg", ".bmp", ".gif"}
            Dim sStamp As String = DateTime.Now.ToString("yyyyMMdd_HHmmss")
            Directory.CreateDirectory(sStorageFolder)
            For Each sFile As String In Directory.GetFiles(SourceFolder).Where(Function(f) ext.Contains(Path.GetExtension(f).ToLowerInvariant())).OrderBy(Function(f) f, StringComparer.Ordinal)
                Using img As System.Drawing.Image = System.Drawing.Image.FromFile(sFile)
                    For i As Integer = 0 To img.GetFrameCount(FrameDimension.Page) - 1
                        img.SelectActiveFrame(FrameDimension.Page, i)
                        Using bmp As Bitmap = ImageEngineBase.Convert(img, CType(oColorType, ImageEngineBase.colorType))
                            bmp.SetResolution(iResolution, iResolution)
                            Dim sOut As String = Path.Combine(sStorageFolder, String.Format("Scan_{0}_{1:0000}.tif", sStamp, coll.Count + 1))
                            TiffWriter.WritePages({bmp}, sOut, oColorType <> ScanPictureMode.Color)
                            coll.Add(sOut)
                        End Using
                    Next
                End Using
            Next
            Return coll
        End Function
    End Class

End Namespace
