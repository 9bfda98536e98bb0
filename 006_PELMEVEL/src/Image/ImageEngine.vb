' Wraps an imaging base class with public entry points for TIFF and PDF conversion, blank-page
' detection, rotation, grayscale conversion and archive, OCR or viewer preparation. Each
' constructor stores the license key in the shared global g_sLicenseKey and activates it,
' recording the result both globally and in m_bIsActivated. The prepare and repair routines
' silently return while that flag is false. Most file-based routines follow one pattern:
' TiffManager splits a multi-page TIFF into single-page files in a temp directory, a base routine
' rebuilds a TIFF or PDF from that list of paths, and the split files are then deleted. An empty
' temp directory argument usually falls back to the shared g_strOcrTempPath.
Option Explicit On 

Imports System.Drawing.Imaging
Imports PELMEVEL.Util
Imports PELMEVEL.Engine.OcrLibGlobals
Imports PELMEVEL.Wrapper.OcrWrapperGlobals

Namespace Image
Public Class ImageEngine
	Inherits PELMEVEL.Wrapper.ImageEngineBase
    Implements IDisposable

#Region "Constructor"

	''' <summary>
	''' Every new instance overwrites the process-wide g_sLicenseKey, so the globals reflect the key
	''' of the most recently constructed engine.
	''' </summary>
	Public Sub New(ByVal sLicKey As String)
		g_sLicenseKey = sLicKey
		ActivateEngine()
	End Sub

	''' <summary>
	''' EngineType is assigned before ActivateEngine runs, so the engine type is already in place
	''' when the license is activated.
	''' </summary>
	Public Sub New(ByVal sLicKey As String, ByVal emType As Wrapper.Defines.OcrEngineType)
		g_sLicenseKey = sLicKey
		MyBase.EngineType = emType
		ActivateEngine()
	End Sub

#End Region

#Region "IsActivated"

	''' <summary>
	''' Set only by ActivateEngine; the PrepareDocumentFor methods and _documentRepair return
	''' without doing anything while it is False.
	''' </summary>
	Private m_bIsActivated As Boolean
#End Region

#Region "Activate Engines"
	''' <summary>
	''' Writes the activation outcome to the shared g_bActivated as well as to this instance's flag,
	''' so a later instance with a failing key also resets the global for any code that reads it.
	''' </summary>
	Private Function ActivateEngine() As Boolean
		g_bActivated = ActivateLicense(g_sLicenseKey)
		m_bIsActivated = g_bActivated
		Return m_bIsActivated
	End Function
#End Region


#Region "Create MultiPage Tiff"

	Public Sub CreateClipBoardTIF(ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sTempPath As String, ByVal sOutFilePath As String)
		MyBase._createClipBoardTIF(oType, sTempPath, sOutFilePath)
	End Sub

	''' <summary>
	''' oDoc is a list of page image file paths, as produced by TiffManager.SplitTiffImage elsewhere
	''' in this class.
	''' </summary>
	Public Sub CreateMultiTIFForArchive(ByVal oDoc As ArrayList, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutFilePath As String, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType)
		MyBase._createMultiTIFForArchive(oDoc, oType, sOutFilePath, oAutoRotate)
	End Sub

	Public Sub CreateMultiTIF(ByVal oDoc As ArrayList, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutFilePath As String, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType)
		MyBase._createMultiTIF(oDoc, oType, sOutFilePath, oAutoRotate)
    End Sub
#End Region

#Region "Getting Number Of Pages From TIFF and PDF"

	Public Function GetNumberOfPagesInPDF(ByVal sFilePath As String) As Integer
		Return MyBase._getNumberOfPagesInPDF(sFilePath)
	End Function

	Public Function GetNumberOfPages(ByVal sImagePath As String) As Integer
		Return MyBase._getNumberOfPages(sImagePath)
	End Function

#End Region

#Region "ImageForOCR"

	Public Function IsImageForOCR(ByVal sImagePath As String) As Boolean
		Return MyBase._isImageForOCR(sImagePath)
    End Function
#End Region

#Region "GetImageSize"
	Public Function GetImageSize(ByVal sImagePath As String) As System.Drawing.Rectangle
        Return MyBase._getImageSize(sImagePath)
    End Function

	Public Function GetImageSize(ByVal sImagePath As String, ByVal iPageNumber As Integer) As System.Drawing.Rectangle
        Return MyBase._getImageSize(sImagePath, iPageNumber)
    End Function
#End Region

#Region "Split Image In Two"

	Public Function SplitImageInTwo(ByVal sFilePath As String) As ArrayList
		Return MyBase._splitImageInTwo(sFilePath)
	End Function
#End Region

#Region "Blank Page"

	''' <summary>
	''' Both OCR-based overloads give the base routine the shared g_strOcrTempPath as its working
	''' directory; this class does not create that directory for them.
	''' </summary>
	Public Function IsBlankPageWithOCR(ByVal imageFileName As String) As Boolean
		Return MyBase._IsBlankPageWithOCR(g_strOcrTempPath, imageFileName)
	End Function
	Public Function IsBlankPageWithOCR(ByVal oImg As System.Drawing.Image) As Boolean
		Return MyBase._IsBlankPageWithOCR(g_strOcrTempPath, oImg)
    End Function

	Public Function IsBlankPage(ByVal imageFileName As String) As Boolean
		Return MyBase._IsBlank(imageFileName)
	End Function

	''' <summary>
	''' dDeviation is forwarded to the base check; the overloads without it leave the threshold to
	''' the base routine.
	''' </summary>
	Public Function IsBlankPage(ByVal imageFileName As String, ByVal dDeviation As Double) As Boolean
		Return MyBase._IsBlank(imageFileName, dDeviation)
	End Function

	Public Function IsBlankPage(ByVal obImg As System.Drawing.Image) As Boolean
		Return MyBase._IsBlank(obImg)
	End Function

	Public Function IsBlankPage(ByVal obImg As System.Drawing.Image, ByVal dDeviation As Double) As Boolean
		Return MyBase._IsBlank(obImg, dDeviation)
    End Function
#End Region

#Region "Rotate Image"

	''' <summary>
	''' oImg is ByRef, so any Bitmap instance the base routine assigns back reaches the caller in
	''' place of the one passed in.
	''' </summary>
	Public Sub ImageRotate(ByRef oImg As Bitmap, ByVal iAngle As Integer)
		MyBase._imageRotate(oImg, iAngle)
	End Sub

	Public Sub ImageRotate(ByVal sFileName As String, ByVal iAngle As Integer)
        Dim oImg As Bitmap = Nothing

        Try
            ' Loading from a MemoryStream over the file's bytes leaves the file unlocked, which
            ' lets the Finally block save back to sFileName; New Bitmap(path) would hold a lock on
            ' the file and make that save fail.
            oImg = New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(sFileName)))
            MyBase._imageRotate(oImg, iAngle)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Error")
        Finally
            ' Whenever the bitmap loaded, it is written back in TIFF format under the same name,
            ' whatever format the file had before.
            If oImg IsNot Nothing Then
                oImg.Save(sFileName, ImageFormat.Tiff)
                oImg.Dispose()
            End If
        End Try
    End Sub
#End Region

#Region "Convert to GrayScale"
	Public Sub ConvertToGrayScale(ByRef oImg As Bitmap)
		MyBase._convertToGrayScale(oImg)
	End Sub

	Public Sub ConvertToGrayScale(ByVal sFileName As String)
        Dim oImg As Bitmap = Nothing

        Try
            ' Same in-memory load and write-back pattern as the file-based ImageRotate.
            oImg = New Bitmap(New System.IO.MemoryStream(System.IO.File.ReadAllBytes(sFileName)))
            MyBase._convertToGrayScale(oImg)
        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "Error")
        Finally
            If oImg IsNot Nothing Then
                oImg.Save(sFileName, ImageFormat.Tiff)
                oImg.Dispose()
            End If
        End Try
    End Sub
#End Region

#Region "Resize image"

	''' <summary>
	''' Draws b stretched to nWidth by nHeight, so the aspect ratio is kept only if the caller picks
	''' matching sizes: 200x100 resized to 50x50 shrinks the width by 4 and the height by 2. b is
	''' disposed here, so the caller must not use it afterwards and owns only the returned bitmap.
	''' </summary>
	Public Function ResizeBitmap(ByVal b As Bitmap, ByVal nWidth As Integer, ByVal nHeight As Integer) As Bitmap
        Dim oResultBmp As New Bitmap(nWidth, nHeight)
        Using g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(oResultBmp)
            g.DrawImage(b, 0, 0, nWidth, nHeight)
            b.Dispose()
            Return (oResultBmp)
        End Using
    End Function

#End Region

#Region "Save first page to TIF file"

	''' <summary>
	''' Only the first split page is kept: it is rebuilt as a black-and-white TIFF with no
	''' auto-rotation, then every split page file is deleted. An input that yields no pages makes
	''' imageList(0) throw.
	''' </summary>
	Public Sub SaveFirstPageToTif(ByVal sFilePath As String, ByVal sOutputFile As String)
		Dim tiffMngr As New TiffManager(sFilePath)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(g_strOcrTempPath)
		tiffMngr.Dispose()

		Dim oDoc As New ArrayList
		oDoc.Add(imageList(0).ToString)
		MyBase._createMultiTIF(oDoc, Wrapper.ImageEngineBase.colorType.Bw, sOutputFile, Wrapper.ImageEngineBase.autoRotateType.None)

		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next
    End Sub
#End Region

#Region "Prepare Document For Archive"
#Region "Obsolete Functions (Do not Use)"
    ''' <summary>
    ''' Selects which builder _documentRepair uses: UseRecognition forces black-and-white output,
    ''' UseArchive takes the archive builder, and None takes the plain builder with the requested
    ''' color type.
    ''' </summary>
    Public Enum imageType
        None
        [UseRecognition]
        [UseArchive]
    End Enum

    Public Sub SwitchPDFtoTIF(ByVal sPdfFile As String, ByVal bUsePerPage As Boolean, ByVal bUseColor As Boolean)
        ' Each SwitchPDFtoTIF overload silently does nothing unless the input extension is .pdf,
        ' compared case-insensitively.
        If System.IO.Path.GetExtension(sPdfFile).ToLower <> ".pdf" Then Return
        MyBase._switchPDFtoTIF(sPdfFile, bUsePerPage, bUseColor)
    End Sub
    ''' <summary>
    ''' sFilePath is ByRef, so any path the base routine writes back reaches the caller.
    ''' </summary>
    Public Sub SwitchPDFtoTIF(ByRef sFilePath As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> ".pdf" Then Return
        MyBase._switchPDFtoTIF(sFilePath, oType)
    End Sub

    Public Sub SwitchPDFtoTIF(ByVal sTempPath As String, ByRef sFilePath As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> ".pdf" Then Return
        MyBase._switchPDFtoTIF(sTempPath, sFilePath, oType)
    End Sub

    Public Sub SwitchPDFtoTIF(ByVal sFilePath As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutPath As String)
        ' An empty temp path is passed on unchanged; this overload does not substitute
        ' g_strOcrTempPath.
        SwitchPDFtoTIF("", sFilePath, oType, sOutPutPath)
    End Sub

    Public Sub SwitchPDFtoTIF(ByVal sTempPath As String, ByVal sFilePath As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutPath As String)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> ".pdf" Then Return
        ' The output must also end in .tif, or the method returns without doing any work.
        If System.IO.Path.GetExtension(sOutPutPath).ToLower <> ".tif" Then Return
        ' The copy and delete below act on sNewFilePath, so the file copied to sOutPutPath is
        ' whatever path the base routine leaves in it.
        Dim sNewFilePath As String = sFilePath

        MyBase._switchPDFtoTIF(sTempPath, sNewFilePath, oType)

        Try
            System.IO.File.Copy(sNewFilePath, sOutPutPath, True)
            ' Only file names without directory or extension are compared, case-insensitively:
            ' C:\in\Scan.tif against D:\out\scan.tif keeps the converted file, while
            ' D:\out\result.tif deletes it after copying.
            If System.IO.Path.GetFileNameWithoutExtension(sNewFilePath).ToLower <> System.IO.Path.GetFileNameWithoutExtension(sOutPutPath).ToLower Then
                System.IO.File.Delete(sNewFilePath)
            End If
        Catch
        End Try
    End Sub

    Public Sub PrepareDocumentForArchive(ByVal sFilePath As String, ByVal sImageFormat As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType)
        PrepareDocumentForArchive("", sFilePath, sImageFormat, oColorType)
    End Sub

    Public Sub PrepareDocumentForArchive(ByVal sTempPath As String, ByVal sFilePath As String, ByVal sImageFormat As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType)
        ' An empty sTempPath falls back to g_strOcrTempPath; if that is also empty, or sFilePath
        ' is not a .tif, the method returns.
        sTempPath = If(sTempPath <> "", sTempPath, g_strOcrTempPath)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> ".tif" OrElse sTempPath = "" Then Return
        Dim sPdfFile As String = ""
        ' A sTempPath ending in .tif is taken as the file whose name the PDF output should get,
        ' and the working directory reverts to g_strOcrTempPath.
        If System.IO.Path.GetExtension(sTempPath).ToLower = ".tif" Then
            sPdfFile = sTempPath
            sTempPath = g_strOcrTempPath
        End If

        If Not m_bIsActivated Then Return
        If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

        ' For the pdf format the TIFF stays in place and a PDF is written under the chosen name.
        ' sFilePath C:\in\scan.tif gives C:\in\scan.pdf, or, with sTempPath C:\x\out.tif,
        ' C:\x\out.pdf. The format is compared case-insensitively and without a leading dot.
        If sImageFormat.ToLower = "pdf" Then
            Dim iLoc As Integer = 0
            Dim sPdfResult As String = ""

            If sPdfFile <> "" Then
                iLoc = sPdfFile.LastIndexOf(".")
                If iLoc = -1 Then Return
                sPdfResult = sPdfFile.Substring(0, iLoc)
            Else
                iLoc = sFilePath.LastIndexOf(".")
                If iLoc = -1 Then Return
                sPdfResult = sFilePath.Substring(0, iLoc)
            End If
            sPdfResult = String.Format("{0}.pdf", sPdfResult)
            CreateArchivePDF(sTempPath, sFilePath, oColorType, sPdfResult, "")
            Return
        End If

        ' Any other format rebuilds the TIFF in place. The pages are split into sTempPath and
        ' reassembled in the requested color into scan_tmp.tif beside scan.tif; then the original
        ' is deleted and the temp file renamed to its name. The delete must come first because
        ' FileInfo.MoveTo throws when the destination exists. Failures are only traced.
        Try
            Dim tiffMngr As New TiffManager(sFilePath)
            Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
            tiffMngr.Dispose()

            Dim iLoc As Integer = sFilePath.LastIndexOf(".")
            If iLoc = -1 Then Return
            Dim sAfterOpenSaveUsingTiff As String = sFilePath.Substring(0, iLoc)
            sAfterOpenSaveUsingTiff = String.Format("{0}.tif", sAfterOpenSaveUsingTiff)
            Dim oIFileInfo As New System.IO.FileInfo(sFilePath)
            Dim sTempFilePathforMultiTiff As String = System.IO.Path.Combine(oIFileInfo.DirectoryName, System.IO.Path.GetFileNameWithoutExtension(sFilePath) & "_tmp" & oIFileInfo.Extension)
            CreateMultiTIF(imageList, oColorType, sTempFilePathforMultiTiff, Wrapper.ImageEngineBase.autoRotateType.None)

            Dim oIFileInfo_del As New System.IO.FileInfo(sFilePath)
            oIFileInfo_del.Delete()
            Dim oIFileInfo_ren As New System.IO.FileInfo(sTempFilePathforMultiTiff)
            oIFileInfo_ren.MoveTo(sFilePath)

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Failed to prepare Image for viewer", ex.Message)
        End Try
    End Sub

    Public Sub PrepareDocumentForOCR(ByVal sFilePath As String)
        PrepareDocumentForOCR("", sFilePath)
    End Sub

    ''' <summary>
    ''' Same in-place rebuild as the TIFF branch of PrepareDocumentForArchive, but the output is
    ''' always black-and-white and there is no PDF branch. A sTempPath ending in .tif is simply
    ''' replaced by g_strOcrTempPath.
    ''' </summary>
    Public Sub PrepareDocumentForOCR(ByVal sTempPath As String, ByVal sFilePath As String)
        sTempPath = If(sTempPath <> "", sTempPath, g_strOcrTempPath)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> ".tif" OrElse sTempPath = "" Then Return
        If System.IO.Path.GetExtension(sTempPath).ToLower = ".tif" Then
            sTempPath = g_strOcrTempPath
        End If

        If Not m_bIsActivated Then Return
        If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

        Try
            Dim tiffMngr As New TiffManager(sFilePath)
            Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
            tiffMngr.Dispose()

            Dim iLoc As Integer = sFilePath.LastIndexOf(".")
            If iLoc = -1 Then Return
            Dim sAfterOpenSaveUsingTiff As String = sFilePath.Substring(0, iLoc)
            sAfterOpenSaveUsingTiff = String.Format("{0}.tif", sAfterOpenSaveUsingTiff)
            Dim oIFileInfo As New System.IO.FileInfo(sFilePath)
            Dim sTempFilePathforMultiTiff As String = System.IO.Path.Combine(oIFileInfo.DirectoryName, System.IO.Path.GetFileNameWithoutExtension(sFilePath) & "_tmp" & oIFileInfo.Extension)
            CreateMultiTIF(imageList, Wrapper.ImageEngineBase.colorType.Bw, sTempFilePathforMultiTiff, Wrapper.ImageEngineBase.autoRotateType.None)

            Dim oIFileInfo_del As New System.IO.FileInfo(sFilePath)
            oIFileInfo_del.Delete()
            Dim oIFileInfo_ren As New System.IO.FileInfo(sTempFilePathforMultiTiff)
            oIFileInfo_ren.MoveTo(sFilePath)

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Failed to prepare Image for viewer", ex.Message)
        End Try
    End Sub

    Public Sub PrepareDocumentForViewer(ByVal sFilePath As String)
        PrepareDocumentForViewer("", sFilePath)
    End Sub

    ''' <summary>
    ''' Rebuilds the TIFF in place like the OCR variant, but through the base archive builder,
    ''' always in black-and-white.
    ''' </summary>
    Public Sub PrepareDocumentForViewer(ByVal sTempPath As String, ByVal sFilePath As String)
        sTempPath = If(sTempPath <> "", sTempPath, g_strOcrTempPath)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> ".tif" OrElse sTempPath = "" Then Return
        If Not m_bIsActivated Then Return
        If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

        Try
            Dim tiffMngr As New TiffManager(sFilePath)
            Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
            tiffMngr.Dispose()

            Dim iLoc As Integer = sFilePath.LastIndexOf(".")
            If iLoc = -1 Then Return
            Dim sAfterOpenSaveUsingTiff As String = sFilePath.Substring(0, iLoc)
            sAfterOpenSaveUsingTiff = String.Format("{0}.tif", sAfterOpenSaveUsingTiff)
            Dim oIFileInfo As New System.IO.FileInfo(sFilePath)
            Dim sTempFilePathforMultiTiff As String = System.IO.Path.Combine(oIFileInfo.DirectoryName, System.IO.Path.GetFileNameWithoutExtension(sFilePath) & "_tmp" & oIFileInfo.Extension)

            MyBase._createMultiTIFForArchive(imageList, PELMEVEL.Wrapper.ImageEngineBase.colorType.Bw, sTempFilePathforMultiTiff, PELMEVEL.Wrapper.ImageEngineBase.autoRotateType.None)

            Dim oIFileInfo_del As New System.IO.FileInfo(sFilePath)
            oIFileInfo_del.Delete()
            Dim oIFileInfo_ren As New System.IO.FileInfo(sTempFilePathforMultiTiff)
            oIFileInfo_ren.MoveTo(sFilePath)

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine("Failed to prepare Image for viewer", ex.Message)
        End Try
    End Sub

#End Region

#Region "Document Repair"
    ''' <summary>
    ''' The in-memory image is written to sNewFilePath and disposed during the repair, so the caller
    ''' gives up ownership of obImg.
    ''' </summary>
    Public Sub DocumentRepair(ByVal obImg As System.Drawing.Image, ByVal sNewFilePath As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType, ByVal oImgType As imageType)
        _documentRepair("", obImg, sNewFilePath, oColorType, oAutoRotate, oImgType)
    End Sub

    Public Sub DocumentRepair(ByVal sTempPath As String, ByVal obImg As System.Drawing.Image, ByVal sNewFilePath As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType, ByVal oImgType As imageType)
        _documentRepair(sTempPath, obImg, sNewFilePath, oColorType, oAutoRotate, oImgType)
    End Sub

    ''' <summary>
    ''' Passing Nothing for the image means the file at sFilePath is rebuilt as it stands.
    ''' </summary>
    Public Sub DocumentRepair(ByVal sFilePath As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType, ByVal oImgType As imageType)
        _documentRepair("", Nothing, sFilePath, oColorType, oAutoRotate, oImgType)
    End Sub

    Public Sub DocumentRepair(ByVal sTempPath As String, ByVal sFilePath As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType, ByVal oImgType As imageType)
        _documentRepair(sTempPath, Nothing, sFilePath, oColorType, oAutoRotate, oImgType)
    End Sub

    Private Sub _documentRepair(ByVal sTempPath As String, ByVal obImg As System.Drawing.Image, ByVal sFilePath As String, ByVal oColorType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal oAutoRotate As PELMEVEL.Wrapper.ImageEngineBase.autoRotateType, ByVal oImgType As imageType)
        sTempPath = If(sTempPath <> "", sTempPath, g_strOcrTempPath)
        If System.IO.Path.GetExtension(sFilePath).ToLower <> "" OrElse sTempPath = "" Then Return
        If Not m_bIsActivated Then Return
        If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

        Dim sImageFilePath As String = sFilePath
        Dim sRepairImage As String = sTempPath & "/" & System.IO.Path.GetFileName(sFilePath)

        Try

            'SearchableDoc Img
            If Not obImg Is Nothing Then
                ' Saved with ImageFormat.Bmp whatever sFilePath's name suggests, then disposed, so
                ' the caller's image is unusable after the call.
                obImg.Save(sFilePath, ImageFormat.Bmp)
                obImg.Dispose()
            End If

            ' For archive or plain output, a request other than black-and-white is lowered to
            ' match the source. 1-bit or 4-bit indexed images become Bw, and 8-bit indexed or
            ' 16-bit grayscale images become Gray; other formats keep the requested type. For
            ' example, a Gray request on a 1bpp scan is built as Bw.
            If oImgType <> imageType.UseRecognition Then

                If Not oColorType = PELMEVEL.Wrapper.ImageEngineBase.colorType.Bw Then
                    ' Bitmap.FromFile locks the file until disposed; the Using block releases it
                    ' before TiffManager opens the same file.
                    Using bmpForColor As Bitmap = CType(Bitmap.FromFile(sFilePath), Bitmap)
                        If bmpForColor.PixelFormat = PixelFormat.Format4bppIndexed OrElse bmpForColor.PixelFormat = PixelFormat.Format1bppIndexed Then
                            oColorType = PELMEVEL.Wrapper.ImageEngineBase.colorType.Bw
                        End If
                        If bmpForColor.PixelFormat = PixelFormat.Format8bppIndexed OrElse bmpForColor.PixelFormat = PixelFormat.Format16bppGrayScale Then
                            oColorType = PELMEVEL.Wrapper.ImageEngineBase.colorType.Gray
                        End If
                    End Using
                End If
            End If

            Dim oTiffManager As New TiffManager(sImageFilePath)
            Dim oImgList As ArrayList = oTiffManager.SplitTiffImage(sTempPath)
            oTiffManager.Dispose()

            Dim iLoc As Integer = sImageFilePath.LastIndexOf(".")
            If iLoc = -1 Then Return
            Dim sTempImageFilePath As String = sImageFilePath.Substring(0, iLoc)
            sTempImageFilePath = String.Format("", sTempImageFilePath)

            Dim oTempImageInfo As New System.IO.FileInfo(sImageFilePath)
            ' The rebuild goes to name_rep.ext in the source directory, so the source is not
            ' overwritten while its pages are still in use.
            Dim sTempTiffFilePath As String = System.IO.Path.Combine(oTempImageInfo.DirectoryName, System.IO.Path.GetFileNameWithoutExtension(sImageFilePath) + "_rep" + oTempImageInfo.Extension)

            ' UseRecognition ignores oColorType and always builds black-and-white.
            Select Case oImgType
                Case imageType.UseRecognition
                    CreateMultiTIF(oImgList, Wrapper.ImageEngineBase.colorType.Bw, sTempTiffFilePath, oAutoRotate)

                Case imageType.UseArchive
                    CreateMultiTIFForArchive(oImgList, oColorType, sTempTiffFilePath, oAutoRotate)
                Case imageType.None
                    CreateMultiTIF(oImgList, oColorType, sTempTiffFilePath, oAutoRotate)
            End Select

            ' Cleanup deletes each split page, then deletes the source after clearing its
            ' attributes so a read-only file can be removed, then moves the _rep file onto the
            ' original name; errors in this block are ignored.
            Try
                'Delete all temp Tif files which is created for OCR 
                For j As Integer = 0 To oImgList.Count - 1
                    System.IO.File.Delete(oImgList(j).ToString())
                Next

                'Delete the original file
                Dim oIFileInfo_del As New System.IO.FileInfo(sImageFilePath)
                oIFileInfo_del.Attributes = System.IO.FileAttributes.Normal
                oIFileInfo_del.Delete()

                'Rename the dummy file with the original file name
                System.IO.File.Move(sTempTiffFilePath, sImageFilePath)

            Catch
            End Try

        Catch ex As Exception
            ' Failures from saving, splitting or building are traced under StaticResources.strInfo
            ' and not rethrown.
            System.Diagnostics.Trace.WriteLine(ex.Message, StaticResources.strInfo)
        End Try
    End Sub
#End Region
#End Region

#Region "Create Archive PDF"

	''' <summary>
	''' Splits the TIFF into sTempPath, has the base routine build a PDF from the pages with empty
	''' PDF text, then deletes each split page.
	''' </summary>
	Public Sub CreateArchivePDF(ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String)
		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createArchivePDF(sTempPath, imageList, oType, sOutPutFile, "")
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next
	End Sub

	''' <summary>
	''' Takes already-split page images together with OCR page results and passes both unchanged to
	''' the base routine.
	''' </summary>
	Public Sub CreateArchivePDF(ByVal oImgList As ArrayList, ByVal obPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection, ByVal sFile As String)
		MyBase._createArchivePDF(oImgList, obPages, sFile)
	End Sub

	Public Sub CreateArchivePDF(ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createArchivePDF(sTempPath, imageList, oType, sOutPutFile, sPdfText)

	End Sub

	Public Sub ConvertTIF2PDF(ByVal sFilePath As String)
		MyBase._convertTIF2PDF(sFilePath)
	End Sub

#End Region

#Region "Create PDF"

	''' <summary>
	''' Same split, build and cleanup sequence as CreateArchivePDF, but built by the base _createPDF
	''' routine.
	''' </summary>
	Public Sub CreatePDF(ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String)
		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createPDF(sTempPath, imageList, oType, sOutPutFile, "")
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	''' <summary>
	''' Goes through the base _createArchivePDF routine, the same one the CreateArchivePDF overload
	''' with these parameters uses.
	''' </summary>
	Public Sub CreatePDF(ByVal oImgList As ArrayList, ByVal obPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection, ByVal sFile As String)
		MyBase._createArchivePDF(oImgList, obPages, sFile)
	End Sub

	Public Sub CreatePDF(ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createPDF(sTempPath, imageList, oType, sOutPutFile, sPdfText)
	End Sub

#End Region

#Region "PDF Signed"

	''' <summary>
	''' Overloads without a sTempPath use a Temp folder under the application's startup directory
	''' and create it if missing. The certificate file and password are passed through to the base
	''' signing routine.
	''' </summary>
	Public Sub CreateArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String)
		Dim sTempPath As String = System.Windows.Forms.Application.StartupPath & "/Temp"

		If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createArchivePDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, "")
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	''' <summary>
	''' The caller's sTempPath is used as given; no directory is created for it.
	''' </summary>
	Public Sub CreateArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createArchivePDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, "")
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	Public Sub CreateArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal oImgList As ArrayList, ByVal obPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection, ByVal sFile As String)
		MyBase._createArchivePDFSigned(sCertFile, sPassword, oImgList, obPages, sFile)
	End Sub

	Public Sub CreateArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
		Dim sTempPath As String = System.Windows.Forms.Application.StartupPath & "/Temp"

		If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createArchivePDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, sPdfText)
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	Public Sub CreateArchivePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createArchivePDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, sPdfText)
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	''' <summary>
	''' Same sequence as the matching CreateArchivePDFSigned overload, but built by the base
	''' _createPDFSigned routine.
	''' </summary>
	Public Sub CreatePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String)
		Dim sTempPath As String = System.Windows.Forms.Application.StartupPath & "/Temp"

		If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createPDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, "")
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	Public Sub CreatePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createPDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, "")
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	''' <summary>
	''' Goes through the base archive signing routine, the same one CreateArchivePDFSigned uses with
	''' these parameters.
	''' </summary>
	Public Sub CreatePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal oImgList As ArrayList, ByVal obPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection, ByVal sFile As String)
		MyBase._createArchivePDFSigned(sCertFile, sPassword, oImgList, obPages, sFile)
	End Sub

	Public Sub CreatePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sTempPath As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createPDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, sPdfText)
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

	Public Sub CreatePDFSigned(ByVal sCertFile As String, ByVal sPassword As String, ByVal sImageFile As String, ByVal oType As PELMEVEL.Wrapper.ImageEngineBase.colorType, ByVal sOutPutFile As String, ByVal sPdfText As String)
		Dim sTempPath As String = System.Windows.Forms.Application.StartupPath & "/Temp"

		If Not System.IO.Directory.Exists(sTempPath) Then System.IO.Directory.CreateDirectory(sTempPath)

		Dim tiffMngr As New TiffManager(sImageFile)
		Dim imageList As ArrayList = tiffMngr.SplitTiffImage(sTempPath)
		tiffMngr.Dispose()

		MyBase._createPDFSigned(sCertFile, sPassword, sTempPath, imageList, oType, sOutPutFile, sPdfText)
		For Each sFile As String In imageList
			System.IO.File.Delete(sFile)
		Next

	End Sub

#End Region

#Region "IDisposable"
    ''' <summary>
    ''' Only suppresses finalization; nothing is released here.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region

End Class
End Namespace
