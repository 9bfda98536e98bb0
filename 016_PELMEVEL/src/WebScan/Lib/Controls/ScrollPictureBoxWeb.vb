' A Windows Forms control that shows one page of a multi-page image and outlines named field
' rectangles on it. The caller first hands over the image as an HTML-encoded Base64 string through
' SetImageFileStream, and optionally the rectangles through SetRectangleDS or
' SetRectangleDSFromString. LoadImage then decodes the image, selects a frame and rebuilds the
' inner ScrollPictureBox's drawing pipeline from those rows. m_iPageNo is shared state: the page
' navigation methods move it, and the pipeline draws only the rectangles tagged with it.
' GetPageCount is 0 until an image is loaded, so the first page must come from LoadImage, not
' GotoPage.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Resources
Imports PELMEVEL.WebUI.Controls.DB

Imports PELMEVEL.WebScan.Lib.Drawing
Imports PELMEVEL.WebScan.TemplateManagement

Namespace WebScan.Lib.Controls
Public Class ScrollPictureBoxWeb
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The inner control owns the image, zoom and drawing pipeline; every public operation here
    ''' delegates to it.
    ''' </summary>
    Private m_ctlPageScrollPictureBox As ScrollPictureBox
    ' Page number the form is displaying
    Private m_iPageNo As Integer
    ''' <summary>
    ''' Encoded image text kept here until LoadImage decodes it; it is decoded again on every load,
    ''' so page changes reuse the same string.
    ''' </summary>
    Private m_strImageFileStream As String = ""
    ''' <summary>
    ''' Rectangle rows to outline; Nothing means the pipeline gets no rectangles.
    ''' </summary>
    Private m_DS_Rectangle As TRectangle

    ''' <summary>
    ''' Builds the inner control docked to fill, so its initial 400 by 500 size gives way to the
    ''' client area. It also hooks the inner control's context-menu event so this control can
    ''' replace the menu items.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Web Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font  ' Painting issue


        ' Add new scrollpicturebox control
        Me.m_ctlPageScrollPictureBox = New ScrollPictureBox(True)
        Me.m_ctlPageScrollPictureBox.Location = New Point(8, 8)
        Me.m_ctlPageScrollPictureBox.Name = "m_ctlPagePictureBox"
        Me.Size = New Size(400, 500)
        Me.m_ctlPageScrollPictureBox.Size = Me.Size
        Me.m_ctlPageScrollPictureBox.TabIndex = 0
        Me.m_ctlPageScrollPictureBox.TabStop = False
        Me.m_ctlPageScrollPictureBox.Dock = DockStyle.Fill
        Me.Controls.Add(Me.m_ctlPageScrollPictureBox)
        AddHandler Me.m_ctlPageScrollPictureBox.ClickMenuContext, New ClickMenuContextEventHandler(AddressOf Me.scrollPictureBox_ClickMenuContext)
    End Sub

    ''' <summary>
    ''' Resizes this control; the docked inner control follows.
    ''' </summary>
    Public Sub SetSize(ByVal iWidth As Integer, ByVal iHeight As Integer)
        Me.Size = New System.Drawing.Size(iWidth, iHeight)
    End Sub

    ''' <summary>
    ''' Only stores the text; nothing is decoded or displayed until LoadImage or GotoPage runs.
    ''' </summary>
    Public WriteOnly Property SetImageFileStream() As String
        Set(ByVal Value As String)
            Me.m_strImageFileStream = Value
        End Set
    End Property

    Public WriteOnly Property SetRectangleDS() As TRectangle
        Set(ByVal Value As TRectangle)
            Me.m_DS_Rectangle = Value
        End Set
    End Property

    ''' <summary>
    ''' Parses semicolon-separated "name-rectangle" entries into a new TRectangle set. The first
    ''' dash separates the field name from the rectangle text, and any later dash-separated pieces
    ''' are dropped; for "A-r1;B-r2" the rows (A, r1) and (B, r2) are added. An entry without a dash
    ''' throws on aRectangle(1), and the catch then discards every row already parsed. An empty
    ''' string is such an entry and a Nothing string throws on Split, so both leave m_DS_Rectangle
    ''' as Nothing.
    ''' </summary>
    Public Sub SetRectangleDSFromString(ByVal sRectangles As String)
        Dim aRectangles As String()
        Dim aRectangle As String()
        Dim obRec As TRectangle.TRectangleRow
        Try
            aRectangles = sRectangles.Split(";"c)
            m_DS_Rectangle = New TRectangle
            For Each sRectangle As String In aRectangles
                aRectangle = sRectangle.Split("-"c)
                obRec = m_DS_Rectangle._TRectangle.NewTRectangleRow
                obRec.FieldName = aRectangle(0)
                obRec.FieldRectangle = aRectangle(1)
                Me.m_DS_Rectangle._TRectangle.AddTRectangleRow(obRec)
            Next
        Catch
            m_DS_Rectangle = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the image decodes and the requested frame is selected. The steps run in
    ''' order: dispose the old image, HTML-decode and then Base64-decode the stored text, select
    ''' frame iPageNumber, rebuild the pipeline and reset the zoom. Any failure shows a message box
    ''' captioned with 15 characters of the stored text starting at the second one, clears the image
    ''' and returns False.
    ''' </summary>
    Public Function LoadImage(ByVal iPageNumber As Integer) As Boolean
        Me.OpenLog()
        Dim b As Boolean = False
        Try
            Try
                ' The old image is released before it is replaced, so its resources are not held
                ' across loads.
                If Not Me.m_ctlPageScrollPictureBox.Image Is Nothing Then
                    Me.m_ctlPageScrollPictureBox.Image.Dispose()
                    Me.m_ctlPageScrollPictureBox.Image = Nothing
                End If

                Dim strImageStream As String = System.Web.HttpUtility.HtmlDecode(m_strImageFileStream)
                Dim imageByte As Byte() = Convert.FromBase64String(strImageStream)
                ' The stream is left open because Image.FromStream needs it for as long as the
                ' image is in use.
                Dim objStream As System.IO.MemoryStream = New System.IO.MemoryStream(imageByte)
                Me.m_ctlPageScrollPictureBox.Image = Image.FromStream(objStream)
                ' Page frames are zero-based; an index at or past the frame count throws and is
                ' reported like any other failure.
                Me.m_ctlPageScrollPictureBox.Image.SelectActiveFrame(FrameDimension.Page, iPageNumber)
                ' Rectangles are filtered by m_iPageNo, not by iPageNumber; GotoPage sets
                ' m_iPageNo first so the two agree.
                InitializeDrawingPipeLine()
                ZoomReset()
                b = True
            Catch objException As Exception
                MessageBox.Show(objException.Message, Microsoft.VisualBasic.Strings.Mid(Me.m_strImageFileStream, 2, 15) & "...")
                Me.m_ctlPageScrollPictureBox.Image = Nothing
                Me.m_ctlPageScrollPictureBox.Refresh()
            End Try

            Return b
        Catch
            Return b
        Finally
            Me.CloseLog()
        End Try
    End Function

    ''' <summary>
    ''' Clears the pipeline, then adds one light-pink outline for each row that passes every test:
    ''' its text has a brace, it has four comma-separated coordinates, it is not the empty
    ''' rectangle, and its page number after "|" equals m_iPageNo. Rows that fail a test are
    ''' skipped. A missing page part or an unparsable number throws, and that reaches LoadImage's
    ''' catch.
    ''' </summary>
    Private Sub InitializeDrawingPipeLine()
        Me.m_ctlPageScrollPictureBox.PipeLine.Clear()
        ' Without rectangle data the pipeline stays empty, so the image shows with no outlines.
        If m_DS_Rectangle Is Nothing Then
            Exit Sub
        End If
        Dim drawareaReg As OcrTemplateFieldRegion
        Dim DrawingRec As DrawingRectangle
        Dim strFieldName As String
        Dim strFieldRectangle As String
        Dim aStrFieldRectangle As String()
        Dim aStrCoor As String()
      
        For Each dr_Rectangle As TRectangle.TRectangleRow In Me.m_DS_Rectangle._TRectangle.Rows
            strFieldName = dr_Rectangle.FieldName
            strFieldRectangle = dr_Rectangle.FieldRectangle
            If strFieldRectangle.IndexOf("{") >= 0 Then 'this number is from ocr
                aStrFieldRectangle = strFieldRectangle.Split("|"c)
                ' Strips the braces and splits the coordinates; for example, "{a,b,c,d}|2" gives
                ' the parts a, b, c and d and the page text 2.
                aStrCoor = aStrFieldRectangle(0).TrimStart("{"c).TrimEnd("}"c).Split(","c)
                If aStrCoor.Length = 4 Then
                    ' Rectangle.Empty.ToString() is "{X=0,Y=0,Width=0,Height=0}", so an all-zero
                    ' rectangle is never drawn, and AndAlso keeps its page text from being parsed.
                    If aStrFieldRectangle(0) <> System.Drawing.Rectangle.Empty.ToString AndAlso Me.m_iPageNo = Int32.Parse(aStrFieldRectangle(1)) Then
                        ' Display the fields mapping the areas with their field names
                        drawareaReg = New OcrTemplateFieldRegion
                        ' Each coordinate has its resource-defined label removed before parsing,
                        ' so only the number should remain.
                        drawareaReg.RegionLocation.X = Int32.Parse(aStrCoor(0).Replace(PELMEVEL.WebUI.Properties.Resources.Web_RectangleX, ""))
                        drawareaReg.RegionLocation.Y = Int32.Parse(aStrCoor(1).Replace(PELMEVEL.WebUI.Properties.Resources.Web_RectangleY, ""))
                        drawareaReg.RegionLocation.Width = Int32.Parse(aStrCoor(2).Replace(PELMEVEL.WebUI.Properties.Resources.Web_RectangleWidth, ""))
                        drawareaReg.RegionLocation.Height = Int32.Parse(aStrCoor(3).Replace(PELMEVEL.WebUI.Properties.Resources.Web_RectangleHeight, ""))

                        drawareaReg.TemplateRegionProperties.Active = True
                        drawareaReg.TemplateRegionProperties.Name = strFieldName
                        drawareaReg.RegionField.Name = strFieldName

                        DrawingRec = New DrawingRectangle
                        ' A transparent fill keeps the page under the outline visible; ObjectId
                        ' ties the shape to its field name.
                        DrawingRec.DrawType = RectangleDrawType.Outline Or RectangleDrawType.Filled Or RectangleDrawType.Transparent
                        DrawingRec.FillColor = Color.Transparent
                        DrawingRec.OutlineColor = Color.LightPink
                        DrawingRec.ObjectId = strFieldName
                        DrawingRec.Area = drawareaReg.RegionLocation.GetRegionRectangle
                        Me.m_ctlPageScrollPictureBox.PipeLine.AddDrawRectangle(DrawingRec, True)
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Zooms in by a step of 10 on the inner control; failures show in a message box instead of
    ''' propagating.
    ''' </summary>
    Public Sub ZoomIn()
        Try
            Me.m_ctlPageScrollPictureBox.ZoomIn(10)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The counterpart of ZoomIn, with the same step of 10 and the same error handling.
    ''' </summary>
    Public Sub ZoomOut()
        Try
            Me.m_ctlPageScrollPictureBox.ZoomOut(10)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Scales the image to the control's width, reporting errors in a message box.
    ''' </summary>
    Public Sub ImageFitToWidthScreen()
        Me.OpenLog()
        Try
            Me.m_ctlPageScrollPictureBox.ImageFitToWidthScreen()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            Me.CloseLog()
        End Try
    End Sub

    ''' <summary>
    ''' Scales the whole image to fit the control, with the same message-box error handling.
    ''' </summary>
    Public Sub ImageFitToScreen()
        Try
            Me.m_ctlPageScrollPictureBox.ImageFitToScreen()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Zooms onto rect through the inner control's rectangle overload; the context-menu zoom item
    ''' uses this.
    ''' </summary>
    Public Sub ZoomRect(ByVal rect As Rectangle)
        Try
            Me.m_ctlPageScrollPictureBox.ZoomIn(rect, 0)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces whatever items the inner control put in its context menu with a single zoom entry
    ''' whose caption comes from resources.
    ''' </summary>
    Private Sub scrollPictureBox_ClickMenuContext(ByVal sender As System.Object, ByVal e As ContextMenuEventArgs)
        e.contextMenu.MenuItems.Clear()
        Dim obMenu As New MenuItem(PELMEVEL.WebUI.Properties.Resources.Web_ScrollbarZoom)
        AddHandler obMenu.Click, New System.EventHandler(AddressOf Me.zoom_Click)
        e.contextMenu.MenuItems.Add(obMenu)
    End Sub

    ''' <summary>
    ''' Zooms to whatever TempRectangle the inner control holds at the time of the click.
    ''' </summary>
    Private Sub zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ZoomRect((Me.m_ctlPageScrollPictureBox.TempRectangle))
    End Sub

    ''' <summary>
    ''' Calls ZoomOut(40) three times in a row; LoadImage runs this after every successful decode,
    ''' so each load ends with the same zoom-out sequence.
    ''' </summary>
    Public Sub ZoomReset()
        Me.m_ctlPageScrollPictureBox.ZoomOut(40)
        Me.m_ctlPageScrollPictureBox.ZoomOut(40)
        Me.m_ctlPageScrollPictureBox.ZoomOut(40)
    End Sub

    ''' <summary>
    ''' Rotates the loaded image by 90, 180 or 270 degrees and returns True; any other angle changes
    ''' nothing and returns False. Each rotation is followed by a ZoomIn and a ZoomOut of the same
    ''' step. Only the decoded image is rotated, not the stored text, so the next load or page
    ''' change shows the page unrotated. With no image loaded, RotateFlip throws.
    ''' </summary>
    Public Function Rotate(ByVal angle As Integer) As Boolean
        Dim bReturn As Boolean
        bReturn = False
        Select Case angle
            Case 90
                Me.m_ctlPageScrollPictureBox.Image.RotateFlip(RotateFlipType.Rotate90FlipNone)
                ZoomIn()
                ZoomOut()
                bReturn = True
            Case 180
                Me.m_ctlPageScrollPictureBox.Image.RotateFlip(RotateFlipType.Rotate180FlipNone)
                ZoomIn()
                ZoomOut()
                bReturn = True
            Case 270
                Me.m_ctlPageScrollPictureBox.Image.RotateFlip(RotateFlipType.Rotate270FlipNone)
                ZoomIn()
                ZoomOut()
                bReturn = True
        End Select
        Return bReturn
    End Function

    ''' <summary>
    ''' Accepts zero-based pages from 0 to GetPageCount - 1: for a 3-page image, pages 0, 1 and 2
    ''' load, and page 3 returns False with m_iPageNo unchanged. A valid page is stored before
    ''' loading, so m_iPageNo keeps it even if the load fails.
    ''' </summary>
    Public Function GotoPage(ByVal iPageNumber As Integer) As Boolean
        If iPageNumber >= 0 AndAlso iPageNumber < Me.GetPageCount Then
            m_iPageNo = iPageNumber
            Return Me.LoadImage(iPageNumber)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves forward one page and reloads; on the last page, or with no image, it returns False and
    ''' leaves m_iPageNo alone.
    ''' </summary>
    Public Function GotoNextPage() As Boolean
        If (Me.m_iPageNo + 1) < Me.GetPageCount Then
            Me.m_iPageNo = Me.m_iPageNo + 1
            Return Me.GotoPage(Me.m_iPageNo)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Moves back one page and reloads; on page 0 it returns False with nothing changed.
    ''' </summary>
    Public Function GotoPrevPage() As Boolean
        If Me.m_iPageNo > 0 Then
            Me.m_iPageNo = (Me.m_iPageNo - 1)
            Return Me.GotoPage(Me.m_iPageNo)
        End If
        Return False
    End Function

    ''' <summary>
    ''' Counts the page frames of the loaded image, or returns 0 when none is loaded.
    ''' </summary>
    Public Function GetPageCount() As Integer
        If Me.m_ctlPageScrollPictureBox.Image Is Nothing Then
            Return 0
        Else
            Return Me.m_ctlPageScrollPictureBox.Image.GetFrameCount(FrameDimension.Page)
        End If
    End Function

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Maps a status code to success: 1 gives True, while 0 and 2, -3 and -2, and every other value
    ''' each trace their own resource message and return False.
    ''' </summary>
    Private Function CheckStatusCode(ByVal iStatusCode As Integer) As Boolean
        Select Case iStatusCode
            Case 1
                Return True
            Case 0, 2
                Trace.WriteLine(PELMEVEL.WebUI.Properties.Resources.Web_ImageGrayError)
                Return False
            Case -3, -2
                Trace.WriteLine(PELMEVEL.WebUI.Properties.Resources.Web_OpenLogFileError)
                Return False
            Case Else
                Trace.WriteLine(PELMEVEL.WebUI.Properties.Resources.Web_OtherError)
                Return False
        End Select
    End Function

    ''' <summary>
    ''' OpenLog and CloseLog bracket LoadImage and ImageFitToWidthScreen; as written, both simply
    ''' return True.
    ''' </summary>
    Private Function OpenLog() As Boolean

        Try
            Return True
        Catch
            Return False
        End Try
    End Function
    Private Function CloseLog() As Boolean
        Dim EndTime As Date
        EndTime = Date.Now
        Try
            Return True
        Catch
            Return False
        End Try
    End Function

End Class
End Namespace
