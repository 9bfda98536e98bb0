Imports System.Drawing.Imaging
Imports PELMEVEL.Lib.Drawing


Namespace WebScan.Lib.Controls
''' <summary>
''' Hosts a ScrollPictureBox that shows a multi-page image supplied as HTML-encoded Base64 text and
''' draws named field outlines for the current page over it. It also forwards zoom, rotation and
''' page navigation to that box.
''' </summary>
Public Class ScrollPictureBoxWeb

    ''' <summary>
    ''' The inner box owns the displayed image, its zoom and the pipeline of drawn outlines, and the
    ''' public methods here act on it.
    ''' </summary>
    Private m_ctlPagePictureBox As PELMEVEL.Lib.Controls.ScrollPictureBox
    ''' <summary>
    ''' Zero-based page whose outlines are drawn. It starts at 0 and changes only through GotoPage,
    ''' GotoNextPage and GotoPrevPage.
    ''' </summary>
    Private m_iCurrentPage As Integer
    ''' <summary>
    ''' Named field rectangles, read on every load. They are replaced as a whole by SetRectangleDS
    ''' or SetRectangleDSFromString, and Nothing means no outlines.
    ''' </summary>
    Private m_dsRectangle As Engine.UI.DB.TRectangle
    Private m_strCookie As String = ""
    Private m_strImagePath As String = ""
    ''' <summary>
    ''' The whole image file as HTML-encoded Base64, set through SetImageFileStream and decoded
    ''' again each time LoadImage runs.
    ''' </summary>
    Private m_strImage As String = ""

    Public Sub New()
        InitializeComponent()

        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

        ' Created in code with the license key from OcrLibGlobals, so it is added to Controls by
        ' hand below.
        m_ctlPagePictureBox = New PELMEVEL.Lib.Controls.ScrollPictureBox(Engine.OcrLibGlobals.g_sDevLicKey, False)
        m_ctlPagePictureBox.Location = New System.Drawing.Point(8, 8)
        m_ctlPagePictureBox.Name = "m_ctlPagePictureBox"

        Size = New System.Drawing.Size(400, 500)
        m_ctlPagePictureBox.Size = Me.Size

        m_ctlPagePictureBox.TabIndex = 0
        m_ctlPagePictureBox.TabStop = False
        ' Fill docking overrides the location and size set above.
        m_ctlPagePictureBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Controls.Add(m_ctlPagePictureBox)

        ' Every context menu the inner box raises is rebuilt by scrollPictureBox_ClickMenuContext
        ' before it is shown.
        AddHandler m_ctlPagePictureBox.ClickMenuContext, AddressOf scrollPictureBox_ClickMenuContext

    End Sub

    Public Sub SetSize(iWidth As Integer, iHeight As Integer)
        ' Because the inner box is docked to fill, resizing this control resizes the picture area
        ' too.
        Size = New System.Drawing.Size(iWidth, iHeight)
    End Sub

    Public WriteOnly Property SetImagePath() As String
        Set(Value As String)
            m_strImagePath = Value
        End Set
    End Property

    Public WriteOnly Property SetImageFileStream() As String
        Set(Value As String)
            m_strImage = Value
        End Set
    End Property

    Public WriteOnly Property SetCookie() As String
        Set(Value As String)
            m_strCookie = Value
        End Set
    End Property

    Public WriteOnly Property SetRectangleDS() As Engine.UI.DB.TRectangle
        Set(Value As Engine.UI.DB.TRectangle)
            m_dsRectangle = Value
        End Set
    End Property

    ''' <summary>
    ''' Expected format is "name-rect;name-rect". An entry without "-", including an empty input,
    ''' throws on the second part, and the whole set becomes Nothing, so no outlines are drawn.
    ''' </summary>
    Public Sub SetRectangleDSFromString(sRectangles As String)
        Try
            ' For example,
            ' "Total-{X=1,Y=2,Width=30,Height=40}|0;Date-{X=5,Y=6,Width=7,Height=8}|1" gives two
            ' rows, and in each row FieldName is the text before the first "-" and FieldRectangle
            ' the text after it, with any further "-" parts ignored.
            Dim arrRect As String() = sRectangles.Split(";"c)
            ' A fresh set replaces the previous one, so rows from earlier calls never accumulate.
            m_dsRectangle = New Engine.UI.DB.TRectangle
            For Each strRect As String In arrRect
                Dim arrRectangle As String() = strRect.Split("-"c)
                Dim dr As Engine.UI.DB.TRectangle.TRectangleRow = m_dsRectangle._TRectangle.NewTRectangleRow
                dr.FieldName = arrRectangle(0)
                dr.FieldRectangle = arrRectangle(1)
                m_dsRectangle._TRectangle.AddTRectangleRow(dr)
            Next
        Catch
            m_dsRectangle = Nothing
        End Try
    End Sub

    Public Function LoadImage(iPageNumber As Integer) As Boolean
        OpenLog()
        Dim bIsLoaded As Boolean = False
        Try
            Try
                ' The previous image is disposed before the new one is decoded, so a failed decode
                ' leaves the box with no image rather than the old page.
                If m_ctlPagePictureBox.Image IsNot Nothing Then
                    m_ctlPagePictureBox.Image.Dispose()
                    m_ctlPagePictureBox.Image = Nothing
                End If
                ' m_strImage holds HTML-encoded Base64 and is decoded on every load, so a rotation
                ' is lost when a page is reloaded.
                Dim tempString As String = System.Web.HttpUtility.HtmlDecode(m_strImage)
                Dim bytes() As Byte = Convert.FromBase64String(tempString)
                ' The stream stays open, because GDI+ requires the source stream of
                ' Image.FromStream for the image's lifetime.
                Dim oMemoryStream As New IO.MemoryStream(bytes)
                m_ctlPagePictureBox.Image = System.Drawing.Image.FromStream(oMemoryStream)
                ' GotoPage checks the page range before calling this. LoadImage itself passes
                ' iPageNumber on unchecked.
                m_ctlPagePictureBox.Image.SelectActiveFrame(FrameDimension.Page, iPageNumber)
                ' The outlines are filtered by m_iCurrentPage, which callers must set before
                ' calling LoadImage.
                InitializeDrawingPipeLine()
                ZoomReset()
                bIsLoaded = True
            Catch ex As Exception
                ' A parse error in the rectangle data also ends up here and clears the image.
                MessageBox.Show(ex.Message, Microsoft.VisualBasic.Strings.Mid(m_strImage, 2, 15) + "...")
                m_ctlPagePictureBox.Image = Nothing
                m_ctlPagePictureBox.Refresh()
            End Try
            Return bIsLoaded
        Catch
            ' Reached only when the inner handler itself fails, for example while showing the
            ' message box, and the result is then False.
            Return bIsLoaded
        Finally
            ' Runs after every load, whether it succeeded, failed or threw, pairing with OpenLog
            ' at the start.
            CloseLog()
        End Try
    End Function

    Private Sub InitializeDrawingPipeLine()
        ' Clearing first ensures outlines from a previous page or image never remain when the
        ' pipeline is rebuilt.
        m_ctlPagePictureBox.PipeLine.Clear()
        If m_dsRectangle Is Nothing Then
            Return
        End If
        For Each dr As Engine.UI.DB.TRectangle.TRectangleRow In m_dsRectangle._TRectangle.Rows
            Dim strField As String = dr.FieldName
            Dim strRect As String = dr.FieldRectangle
            ' FieldRectangle is expected as "{X=..,Y=..,Width=..,Height=..}|page". Empty
            ' rectangles and other pages are skipped.
            If strRect.IndexOf("{") >= 0 Then
                ' Trace: "{X=10,Y=20,Width=100,Height=30}|1" gives arrId(0)
                ' "{X=10,Y=20,Width=100,Height=30}" and arrId(1) "1". After the braces are trimmed
                ' and the text is split on commas, there are four parts, which parse to 10, 20,
                ' 100 and 30, and the outline is drawn only while m_iCurrentPage is 1.
                Dim arrId As String() = strRect.Split("|"c)
                Dim strRectPart As String = arrId(0).TrimStart("{"c).TrimEnd("}"c)
                Dim arrRectPart As String() = strRectPart.Split(","c)
                If arrRectPart.Length = 4 Then
                    ' Rectangle.Empty.ToString is "{X=0,Y=0,Width=0,Height=0}", so a zero
                    ' rectangle is skipped before the page number after "|" is parsed.
                    If arrId(0) <> System.Drawing.Rectangle.Empty.ToString AndAlso m_iCurrentPage = Integer.Parse(arrId(1)) Then
                        Dim oRegion As New TemplateManagement.OcrTemplateFieldRegion
                        oRegion.RegionLocation.X = Integer.Parse(arrRectPart(0).Replace("X=", ""))
                        oRegion.RegionLocation.Y = Integer.Parse(arrRectPart(1).Replace("Y=", ""))
                        oRegion.RegionLocation.Width = Integer.Parse(arrRectPart(2).Replace("Width=", ""))
                        oRegion.RegionLocation.Height = Integer.Parse(arrRectPart(3).Replace("Height=", ""))
                        oRegion.TemplateRegionProperties.Active = True
                        oRegion.TemplateRegionProperties.Name = strField
                        oRegion.RegionField.Name = strField

                        Dim ctlDRect As New DrawingRectangle
                        ' These flags, combined with a transparent fill, leave only a light pink
                        ' border, and the page stays visible inside it.
                        ctlDRect.DrawType = RectangleDrawType.Outline Or RectangleDrawType.Filled Or RectangleDrawType.Transparent
                        ctlDRect.FillColor = System.Drawing.Color.Transparent
                        ctlDRect.OutlineColor = System.Drawing.Color.LightPink
                        ' Tags the drawn rectangle with the field name taken from the row.
                        ctlDRect.ObjectId = strField
                        ctlDRect.Area = oRegion.RegionLocation.GetRegionRectangle
                        m_ctlPagePictureBox.PipeLine.AddDrawRectangle(ctlDRect, True)
                    End If
                End If
            End If
        Next
    End Sub

    Public Sub ZoomIn()
        ' Like the other zoom methods, errors are shown in a message box instead of reaching the
        ' caller.
        Try
            m_ctlPagePictureBox.ZoomIn(10)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub ZoomOut()
        Try
            m_ctlPagePictureBox.ZoomOut(10)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub ImageFitToWidthScreen()
        OpenLog()
        Try
            Try
                m_ctlPagePictureBox.ImageFitToWidthScreen()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Finally
            CloseLog()
        End Try
    End Sub

    Public Sub ImageFitToScreen()
        Try
            m_ctlPagePictureBox.ImageFitToScreen()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Public Sub ZoomRect(ByVal rect As System.Drawing.Rectangle)
        Try
            ' Used by the context menu with the rectangle held in the inner box's TempRectangle.
            m_ctlPagePictureBox.ZoomIn(rect, 0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub scrollPictureBox_ClickMenuContext(sender As Object, e As PELMEVEL.Lib.Controls.ContextMenuEventArgs)
        ' Removing the inner box's own items leaves the zoom-to-rectangle entry as the only
        ' choice.
        e.contextMenu.MenuItems.Clear()
        Dim zoom_item As New MenuItem(Resources.ZoomInRect)
        AddHandler zoom_item.Click, AddressOf zoom_Click
        e.contextMenu.MenuItems.Add(zoom_item)
    End Sub

    Private Sub zoom_Click(sender As [Object], e As EventArgs)
        ' TempRectangle is read when the item is clicked, not when the menu was built.
        ZoomRect(m_ctlPagePictureBox.TempRectangle)
    End Sub


    ''' <summary>
    ''' Called after every load, so each page starts from the same zoom.
    ''' </summary>
    Public Sub ZoomReset()
        ' Three fixed steps of 40 are applied whatever the current zoom is, so each load ends at
        ' the same setting.
        m_ctlPagePictureBox.ZoomOut(40)
        m_ctlPagePictureBox.ZoomOut(40)
        m_ctlPagePictureBox.ZoomOut(40)
    End Sub


    Public Function Rotate(angle As Integer) As Boolean
        Dim bRotated As Boolean = False
        ' Only 90, 180 and 270 rotate. Any other angle returns False and leaves the image
        ' unchanged.
        Select Case angle
            Case 90
                ' Requires a loaded image, because with Image set to Nothing this line throws and
                ' the exception is not caught here. The rotation changes only the in-memory image,
                ' while the drawn outlines keep their coordinates.
                m_ctlPagePictureBox.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                ' Zooming by 10 in and then out returns the zoom to the level it had before.
                ZoomIn()
                ZoomOut()
                bRotated = True
            Case 180
                m_ctlPagePictureBox.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                ZoomIn()
                ZoomOut()
                bRotated = True
            Case 270
                m_ctlPagePictureBox.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
                ZoomIn()
                ZoomOut()
                bRotated = True
        End Select
        Return bRotated
    End Function


    Public Function GotoPage(iPageNumber As Integer) As Boolean
        ' GetPageCount is 0 until an image has loaded, so the first page must come from LoadImage
        ' directly.
        If iPageNumber >= 0 AndAlso iPageNumber < GetPageCount() Then
            m_iCurrentPage = iPageNumber
            Return LoadImage(iPageNumber)
        End If
        Return False

    End Function

    Public Function GotoNextPage() As Boolean
        ' The page index changes before loading, so it stays changed when the load fails.
        If m_iCurrentPage + 1 < GetPageCount() Then
            m_iCurrentPage += 1
            ' GotoPage checks the range again and assigns the same index to m_iCurrentPage.
            Return GotoPage(m_iCurrentPage)
        End If
        Return False
    End Function

    Public Function GotoPrevPage() As Boolean
        ' Page 0 is the lower bound, so on the first page this returns False without loading
        ' anything.
        If m_iCurrentPage > 0 Then
            m_iCurrentPage -= 1
            Return GotoPage(m_iCurrentPage)
        End If
        Return False
    End Function

    Public Function GetPageCount() As Integer
        If m_ctlPagePictureBox.Image Is Nothing Then Return 0
        ' Counts the frames along the page dimension, so a single-page image gives 1.
        Return m_ctlPagePictureBox.Image.GetFrameCount(FrameDimension.Page)
    End Function

    Public Overrides Sub Refresh()
        ' Forwards to the base Refresh, which repaints this control and its child picture box.
        MyBase.Refresh()
    End Sub


    ''' <summary>
    ''' Only status 1 returns True. All other codes are traced and return False.
    ''' </summary>
    Private Function CheckStatusCode(iStatusCode As Integer) As Boolean
        ' Codes 0 and 2 share one message, -3 and -2 share another, and every other value except 1
        ' gets a third.
        Select Case iStatusCode
            Case 0, 2
                Trace.WriteLine(Resources.StatusCode1)
            Case -3, -2
                Trace.WriteLine(Resources.StatusCode2)
            Case 1
                Return True
            Case Else
                Trace.WriteLine(Resources.StatusCode3)
        End Select
        Return False
    End Function

    Private Function OpenLog() As Boolean
        Try
            ' Always returns True, and LoadImage and ImageFitToWidthScreen ignore the result.
            Return True
        Catch
            Return False
        End Try
    End Function

    Private Function CloseLog() As Boolean
        Dim dDateTime As DateTime = DateTime.Now
        Try
            ' Always returns True, and its callers ignore the result.
            Return True
        Catch
            Return False
        End Try
    End Function
End Class
End Namespace
