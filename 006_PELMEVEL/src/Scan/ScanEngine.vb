' Wraps the inherited scan engine with license activation, scanner listing, scanning and Code 128
' barcode image creation. Both constructors store the license key in the shared
' OcrLibGlobals.g_sLicenseKey before activating it, so every instance reads and overwrites the
' same global value. The activation result is kept in m_bIsActivated.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SELTANIA.RBarcode
Namespace Scan
Public Class ScanEngine
    Inherits PELMEVEL.Wrapper.ScanEngineBase
    Implements IDisposable

    Private m_bIsActivated As Boolean

    ''' <summary>
    ''' Activation uses whatever key is in the global at that moment, so the key from the most
    ''' recently constructed engine applies to all of them.
    ''' </summary>
    Sub New(sLicKey As String)
        PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey
        ActivateEngine()
    End Sub

    Sub New(sLicKey As String, emType As PELMEVEL.Wrapper.Defines.OcrEngineType)
        PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey
        MyBase.EngineType = emType
        ActivateEngine()
    End Sub

    Private Function ActivateEngine() As Boolean
        ' The result of ActivateLicense is both stored in m_bIsActivated and returned; no
        ' exception is raised on failure.
        m_bIsActivated = MyBase.ActivateLicense(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey, False)
        Return m_bIsActivated
    End Function

    Public Function CreateImageBarcode(ByVal sBarcode As String) As Bitmap
        ' The image is always 1150 by 163 pixels at 200 dpi, whatever the barcode text. The caller
        ' owns the returned Bitmap and should dispose it.
        Dim ibarcode As New Bitmap(1150, 163)

        ibarcode.SetResolution(200.0F, 200.0F)
        ' Regeln instellen
        Dim ibg As Graphics = Graphics.FromImage(ibarcode)

        Dim rbar1D As New SELTANIA.RBarcode.Rbarcode1D

        rbar1D.code = sBarcode

        ' Barcode type bepalen
        rbar1D.BarType = Rbarcode1D.CODE128

        ' Paints the barcode directly into the bitmap through its Graphics object.
        rbar1D.paintBarcode(ibg)
        ' Teken de image
        'we are drawing into a bitmap, not the screen
        Dim rPagebarcode As New Rectangle(0, 0, rbar1D.Size.Width, rbar1D.Size.Height)
        Dim rPageibarcode As New Rectangle(0, 0, ibarcode.Size.Width, ibarcode.Size.Height)
        ibg.DrawImage(ibarcode, rPagebarcode, rPageibarcode, GraphicsUnit.Pixel)
        ibg.Dispose()
        rbar1D.Dispose()

        Return ibarcode
    End Function

    ''' <summary>
    '''	Start with the actual scanning
    ''' </summary>
    ''' <param name="sStorageFolder"></param>
    ''' <param name="iResolution"></param>
    ''' <param name="bDuplexMode"></param>
    ''' <param name="oColorType"></param>
    ''' <returns></returns>
    Public Shadows Function StartScanning(ByVal sStorageFolder As String, ByVal iResolution As Integer, ByVal bDuplexMode As Boolean, ByVal oColorType As ScanPictureMode) As System.Collections.Specialized.StringCollection
        Return MyBase._startScanning(sStorageFolder, iResolution, bDuplexMode, oColorType)
    End Function

    ''' <summary>
    '''	Get all installed scanners into a collection
    ''' </summary>
    ''' <returns></returns>
    Public Shadows Function GetScanners() As ArrayList
        Return MyBase._getScanners()
    End Function

    ''' <summary>
    '''	Dispose function
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dispose only suppresses finalization; it releases no resources of its own.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The numeric values 0, 1 and 2 map to black-and-white, grayscale and color.
    ''' </summary>
    Public Enum ScanPictureModeEnum As Integer
        SPM_BlackAndWhite = 0
        SPM_Grayscale = 1
        SPM_Color = 2
    End Enum

End Class
End Namespace
