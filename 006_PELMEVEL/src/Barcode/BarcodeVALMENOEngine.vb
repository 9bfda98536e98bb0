' Reads barcodes from an image or an image file, and renders a Code 128 barcode into a bitmap. All
' reading depends on a license activation made once in the constructor. The constructor stores the
' key in g_sLicenseKey and activates it, recording the result both in
' OcrWrapperGlobals.g_bActivated and in the instance flag that every read checks first. The
' ReadBarcode overloads lead into a private _readBarcode that returns one filtered string. The
' ReadBarcodes overloads lead into a second _readBarcode, chosen by its Boolean third argument,
' that returns a collection. Both get raw values from _readAllBarcodes, and both trace and swallow
' exceptions.
Imports System.Diagnostics
Imports System.Drawing
Imports PELMEVEL.Wrapper 
Imports PELMEVEL.Engine.OcrLibGlobals
Namespace Barcode
'/// <summary>
'/// Read Barcode with Barcode Reader
'/// </summary>
Public Class BarcodeVALMENOEngine
    Inherits BarcodeVALMENOEngineBase
    Implements IDisposable
    ''' <summary>
    ''' Set only by ActivateEngine. When it is False, reads return an empty string or Nothing
    ''' without scanning anything.
    ''' </summary>
    Private m_bIsActivated As Boolean
    ''' <summary>
    ''' The key is written to the global g_sLicenseKey, which ActivateEngine then reads back.
    ''' </summary>
    Public Sub New(ByVal sLicKey As String)
        g_sLicenseKey = sLicKey
        Me.ActivateEngine()
    End Sub

    ''' <summary>
    ''' Writes the result to the process-wide flag as well as to this instance, so a later failed
    ''' activation also clears the global flag.
    ''' </summary>
    Private Function ActivateEngine() As Boolean
        OcrWrapperGlobals.g_bActivated = ActivateLicense(g_sLicenseKey)
        m_bIsActivated = OcrWrapperGlobals.g_bActivated
        Return m_bIsActivated
    End Function

    Public Function CreateImageBarcode(ByVal sBarcode As String) As System.Drawing.Bitmap
        ' The canvas is fixed at 1150 x 163 pixels and 200 dpi, whatever the length of the code.
        Dim rtrnImage As New Bitmap(1150, 163)
        rtrnImage.SetResolution(200, 200)
        Dim g As Graphics = Graphics.FromImage(rtrnImage)
        ' The component paints the Code 128 symbol straight onto the bitmap's Graphics. Both the
        ' component and the Graphics are disposed before returning, and the caller owns the
        ' bitmap.
        Dim rb As New SELTANIA.RBarcode.Rbarcode1D

        rb.code = sBarcode
        rb.BarType = SELTANIA.RBarcode.Rbarcode1D.CODE128
        rb.paintBarcode(g)
        Dim rectSrc As New Rectangle(0, 0, rb.Size.Width, rb.Size.Height)
        Dim rectDes As New Rectangle(0, 0, rtrnImage.Size.Width, rtrnImage.Size.Height)
        g.DrawImage(rtrnImage, rectSrc, rectDes, GraphicsUnit.Pixel)
        g.Dispose()
        rb.Dispose()
        Return rtrnImage
    End Function

    ''' <summary>
    ''' These overloads apply the Dalmeren stamp filter with no prefix. The cast to Bitmap happens
    ''' outside the Try, so an Image that is not a Bitmap throws InvalidCastException to the caller.
    ''' </summary>
    Public Function ReadBarcode(ByVal obImg As System.Drawing.Image, ByVal bDalmerenStamp As Boolean, ByVal enmType As BarcodeType) As String
        Return _readBarcode(CType(obImg, Bitmap), "", "", bDalmerenStamp, enmType)
    End Function

    Public Function ReadBarcode(ByVal obImg As System.Drawing.Image, ByVal bDalmerenStamp As Boolean) As String
        ' Overloads without a type argument pass 0 for enmType.
        Return _readBarcode(CType(obImg, Bitmap), "", "", bDalmerenStamp, 0)
    End Function

    Public Function ReadBarcode(ByVal sFile As String, ByVal bDalmerenStamp As Boolean, ByVal enmType As BarcodeType) As String
        Return _readBarcode(Nothing, sFile, "", bDalmerenStamp, enmType)
    End Function

    Public Function ReadBarcode(ByVal sFile As String, ByVal bDalmerenStamp As Boolean) As String
        Return _readBarcode(Nothing, sFile, "", bDalmerenStamp, 0)
    End Function

    ''' <summary>
    ''' The prefix overloads never apply the stamp filter. An empty sStartText returns the first
    ''' barcode unfiltered.
    ''' </summary>
    Public Function ReadBarcode(ByVal obImg As System.Drawing.Image, ByVal sStartText As String, ByVal enmType As BarcodeType) As String
        Return _readBarcode(CType(obImg, Bitmap), "", sStartText, False, enmType)
    End Function

    Public Function ReadBarcode(ByVal obImg As System.Drawing.Image, ByVal sStartText As String) As String
        Return _readBarcode(CType(obImg, Bitmap), "", sStartText, False, 0)
    End Function

    Public Function ReadBarcode(ByVal sFile As String, ByVal sStartText As String, ByVal enmType As BarcodeType) As String
        Return _readBarcode(Nothing, sFile, sStartText, False, enmType)
    End Function

    Public Function ReadBarcode(ByVal sFile As String, ByVal sStartText As String) As String
        Return _readBarcode(Nothing, sFile, sStartText, False, 0)
    End Function

    ''' <summary>
    ''' Returns the first barcode the filter keeps. It returns an empty string when nothing is kept,
    ''' when the engine is not activated, or when reading throws. An image takes precedence over
    ''' sFile.
    ''' </summary>
    Private Function _readBarcode(ByVal obImg As Bitmap, ByVal sFile As String, ByVal sStartText As String, ByVal bDalmerenStamp As Boolean, ByVal enmType As BarcodeType) As String
        If Not (m_bIsActivated) Then Return ""
        Dim sBarcodeRet As String = ""
        Try
            Dim sBarcodes As New Specialized.StringCollection
            Dim objbarcodes As New Specialized.StringCollection
            If Not (obImg Is Nothing) Then
                sBarcodes = _readAllBarcodes(obImg, bDalmerenStamp, enmType)
            Else
                sBarcodes = _readAllBarcodes(sFile, bDalmerenStamp, enmType)
            End If
            For Each sBarCode As String In sBarcodes
                ' Keeps only codes that start with sStartText and removes every occurrence of it
                ' from them, e.g. prefix "AB" and code "AB12AB" give "12".
                If sStartText <> "" Then
                    If sBarCode.StartsWith(sStartText) Then objbarcodes.Add(sBarCode.ToString.Replace(sStartText, ""))
                Else
                    ' The stamp filter keeps only the single letters K or P in either case, and
                    ' returns them as read, e.g. "k" stays "k".
                    If bDalmerenStamp Then
                        If sBarCode.ToUpper = "K" OrElse sBarCode.ToUpper = "P" Then
                            objbarcodes.Add(sBarCode)
                        End If
                    Else
                        objbarcodes.Add(sBarCode)
                    End If
                End If
            Next
            ' Only the first kept value is returned; later matches are dropped.
            If objbarcodes.Count > 0 Then
                sBarcodeRet = objbarcodes.Item(0)
            End If
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "BarcodeVALMENOEngine.ReadBarcodeText")
        End Try
        Return sBarcodeRet
    End Function

    ''' <summary>
    ''' These overloads reach the collection-returning _readBarcode because bIsAllBarcode is
    ''' Boolean, where the other overload takes a String.
    ''' </summary>
    Public Function ReadBarcodes(ByVal sFile As String, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean, ByVal enmType As BarcodeType) As System.Collections.Specialized.StringCollection
        Return _readBarcode(Nothing, sFile, bIsAllBarcode, bDalmerenStamp, enmType)
    End Function

    Public Function ReadBarcodes(ByVal sFile As String, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean) As System.Collections.Specialized.StringCollection
        Return _readBarcode(Nothing, sFile, bIsAllBarcode, bDalmerenStamp, 0)
    End Function

    Public Function ReadBarcodes(ByVal obImg As System.Drawing.Image, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean, ByVal enmType As BarcodeType) As System.Collections.Specialized.StringCollection
        Return _readBarcode(obImg, "", bIsAllBarcode, bDalmerenStamp, enmType)
    End Function

    Public Function ReadBarcodes(ByVal obImg As System.Drawing.Image, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean) As System.Collections.Specialized.StringCollection
        Return _readBarcode(obImg, "", bIsAllBarcode, bDalmerenStamp, 0)
    End Function

    ''' <summary>
    ''' Returns Nothing when not activated; otherwise it returns a collection, which is empty if
    ''' nothing was found. With bIsAllBarcode False it stops after the first value. On an exception
    ''' it returns whatever was added before the failure.
    ''' </summary>
    Private Function _readBarcode(ByVal obImg As System.Drawing.Image, ByVal sFile As String, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean, ByVal enmType As BarcodeType) As System.Collections.Specialized.StringCollection
        If Not (m_bIsActivated) Then Return Nothing
        Dim sBarCodes As New Specialized.StringCollection
        Dim objbarcodes As New Specialized.StringCollection
        Try
            If Not (obImg Is Nothing) Then
                sBarCodes = _readAllBarcodes(obImg, bDalmerenStamp, enmType)
            Else
                sBarCodes = _readAllBarcodes(sFile, bDalmerenStamp, enmType)
            End If

            For Each sBarCode As String In sBarCodes
                objbarcodes.Add(sBarCode)
                If bIsAllBarcode = False Then
                    Exit For
                End If
            Next
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "BarcodeVALMENOEngine.ReadBarcodes")
        End Try

        Return objbarcodes
    End Function

#Region " IDisposable Implementation "
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
