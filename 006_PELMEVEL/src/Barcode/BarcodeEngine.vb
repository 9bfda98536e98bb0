' Wraps the licensed barcode engine base class to draw Code 128 barcode images and to read
' barcodes from an image or a file. Each constructor stores its license key in the shared
' g_sLicenseKey global and then activates, so the most recently constructed engine decides the key
' that other code reads from that global. All reads go through ReadFRBarcode or ReadFRBarcodes.
' These return an empty result while activation has failed, and they log engine exceptions through
' Trace instead of throwing.
Imports System.Drawing
Imports PELMEVEL.Wrapper
Namespace Barcode

    Public Class BarcodeEngine
        Inherits PELMEVEL.Wrapper.BarcodeEngineBase
        Implements IDisposable

        ''' <summary>
        ''' False until ActivateEngine succeeds. While it is False, every read returns an empty
        ''' string or Nothing without touching the base engine.
        ''' </summary>
        Private m_bIsActivated As Boolean

        Public Sub New(ByVal sLicKey As String)
            PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey

            ' init license
            ActivateEngine()
        End Sub

        Public Sub New(ByVal sLicKey As String, ByVal emType As Wrapper.Defines.OcrEngineType)

            PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey
            ' EngineType is set before activation so the chosen type is already in place when
            ' ActivateLicense runs.
            MyBase.EngineType = emType

            ' init license
            ActivateEngine()
        End Sub

        Private Function ActivateEngine() As Boolean

            ' The result goes to the shared g_bActivated flag as well as to this instance, but
            ' only m_bIsActivated gates the reads of this class.
            PELMEVEL.Wrapper.OcrWrapperGlobals.g_bActivated = MyBase.ActivateLicense(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey, False)
            m_bIsActivated = PELMEVEL.Wrapper.OcrWrapperGlobals.g_bActivated

            Return m_bIsActivated
        End Function

        ' Tao barcode voi gia tri truyen vao
        Public Function CreateImageBarcode(ByVal sBarcode As String) As System.Drawing.Bitmap
            ' Tao barcode voi gia tri truyen vao

            ' create a new image for barcode
            Dim obImgBarcode As New Bitmap(1150, 163)
            ' The canvas is a fixed 1150 by 163 pixels at 200 dpi whatever the length of the text.
            ' The caller owns the returned bitmap and must dispose it.
            obImgBarcode.SetResolution(200, 200)
            Dim g As Graphics = Graphics.FromImage(obImgBarcode)
            ' create barcode code128
            Dim rbarcode1 As New SELTANIA.RBarcode.Rbarcode1D
            rbarcode1.code = sBarcode
            ' BarType is set before paintBarcode so the bars drawn onto the bitmap's Graphics use
            ' Code 128.
            rbarcode1.BarType = SELTANIA.RBarcode.Rbarcode1D.CODE128
            rbarcode1.paintBarcode(g)
            Dim rec1 As New Rectangle(0, 0, rbarcode1.Size.Width, rbarcode1.Size.Height)
            Dim rec2 As New Rectangle(0, 0, obImgBarcode.Size.Width, obImgBarcode.Size.Height)
            g.DrawImage(obImgBarcode, rec1, rec2, GraphicsUnit.Pixel)
            ' The Graphics and the barcode object are released here, but the bitmap is not,
            ' because it is the return value.
            g.Dispose()
            rbarcode1.Dispose()
            ' image for barcode is ready
            Return obImgBarcode
        End Function

        ''' <summary>
        ''' The four ReadBarcode overloads differ only in source (image or file path) and in what
        ''' they pass. The stamp-flag forms use no prefix filter, and the prefix forms always read
        ''' with bDalmerenStamp False.
        ''' </summary>
        Public Function ReadBarcode(ByVal obImg As System.Drawing.Image, ByVal bDalmerenStamp As Boolean) As String

            Return ReadFRBarcode(obImg, "", "", bDalmerenStamp)
        End Function

        Public Function ReadBarcode(ByVal sFile As String, ByVal bDalmerenStamp As Boolean) As String

            ' Passing Nothing for the image makes ReadFRBarcode read from sFile instead.
            Return ReadFRBarcode(Nothing, sFile, "", bDalmerenStamp)
        End Function

        Public Function ReadBarcode(ByVal obImg As System.Drawing.Image, ByVal sStartText As String) As String

            Return ReadFRBarcode(obImg, "", sStartText, False)
        End Function

        Public Function ReadBarcode(ByVal sFile As String, ByVal sStartText As String) As String

            Return ReadFRBarcode(Nothing, sFile, sStartText, False)
        End Function

        ''' <summary>
        ''' Returns the first decoded barcode that passes the prefix filter. It returns an empty
        ''' string when none match, when not activated, or when the engine throws. With a prefix,
        ''' barcodes not starting with it are skipped, and every occurrence of the prefix is removed
        ''' from the rest: for prefix "AB", "AB12" gives "12" and "AB1AB" gives "1".
        ''' </summary>
        Private Function ReadFRBarcode(ByVal obImg As Bitmap, ByVal sFile As String, ByVal sStartText As String, ByVal bDalmerenStamp As Boolean) As String

            If m_bIsActivated = False Then
                Return ""
            End If

            Dim sBarcode As String = ""

            Try
                Dim obStringListBarcode As New Specialized.StringCollection
                Dim obStringMatchList As New Specialized.StringCollection

                If obImg IsNot Nothing Then
                    obStringListBarcode = MyBase._readAllBarcodes(obImg, bDalmerenStamp)
                Else
                    obStringListBarcode = MyBase._readAllBarcodes(sFile, bDalmerenStamp)
                End If

                For Each stBarcode As String In obStringListBarcode
                    ' An empty prefix keeps every decoded barcode unchanged, so the result is
                    ' simply the first one found.
                    If Not sStartText = "" Then
                        If stBarcode.StartsWith(sStartText) Then
                            obStringMatchList.Add(stBarcode.ToString.Replace(sStartText, ""))
                        End If
                    Else
                        obStringMatchList.Add(stBarcode)
                    End If
                Next

                If obStringMatchList.Count > 0 Then
                    sBarcode = obStringMatchList(0)
                End If

            Catch ex As Exception
                Trace.WriteLine(ex.Message, Debug.ErrorLevel.Error.ToString)
            End Try

            Return sBarcode
        End Function

        Public Function ReadBarcodes(ByVal sFile As String, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean) As Specialized.StringCollection

            Return ReadFRBarcodes(Nothing, sFile, bIsAllBarcode, bDalmerenStamp)
        End Function

        Public Function ReadBarcodes(ByVal obImg As System.Drawing.Image, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean) As Specialized.StringCollection

            Return ReadFRBarcodes(obImg, "", bIsAllBarcode, bDalmerenStamp)
        End Function

        ''' <summary>
        ''' Returns Nothing when not activated, unlike the empty collection returned when nothing is
        ''' decoded or the engine throws.
        ''' </summary>
        Private Function ReadFRBarcodes(ByVal obImg As System.Drawing.Image, ByVal sFile As String, ByVal bIsAllBarcode As Boolean, ByVal bDalmerenStamp As Boolean) As Specialized.StringCollection

            If m_bIsActivated = False Then
                Return Nothing
            End If

            Dim oStringCollection As New Specialized.StringCollection
            Dim obStringListBarcode As New Specialized.StringCollection

            Try
                If Not obImg Is Nothing Then
                    obStringListBarcode = MyBase._readAllBarcodes(obImg, bDalmerenStamp)
                Else
                    obStringListBarcode = MyBase._readAllBarcodes(sFile, bDalmerenStamp)
                End If

                For Each stBarcode As String In obStringListBarcode

                    oStringCollection.Add(stBarcode)
                    ' With bIsAllBarcode False the loop stops after the first Add, so the
                    ' collection holds at most one barcode.
                    If Not bIsAllBarcode Then
                        Exit For
                    End If
                Next
            Catch ex As Exception
                Trace.WriteLine(ex.Message, Debug.ErrorLevel.Error.ToString)
            End Try

            Return oStringCollection
        End Function

        ''' <summary>
        ''' Only suppresses finalization; nothing held by the base engine is released here.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub
    End Class

End Namespace
