Imports System
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Diagnostics

Imports System.Drawing.Drawing2D

Namespace WebScan.Lib.Controls

    ' Control used to display documents. Only two properties are really interally
    ' used: Image and ZommValue.
    Public Class ScrollPictureBox

        Public Event ClickAddField As ClickAddFieldEventHandler

        Public Event ClickAddDataToField As ClickAddDataToFieldEventHandler

        Public Event GetFieldRectByPoint As GetFieldRectByPointEventHandler

        Public Event ClickDeleteField As ClickDeleteFieldEventHandler

        Public Event ClickSaveTable As ClickSaveTableEventHandler

        Public Event MouseOnMarkedField As MouseOnMarkedFieldEventHandler

        Public Event LeftMouseClick As LeftMouseClickEventHandler

        Public Event RightMouseClick As RightMouseClickEventHandler

        Public Event ClickMenuContext As ClickMenuContextEventHandler

        Public Event ClickShowDialog As ClickShowDialogEventHandler
        Friend Sub OnShowDialog(ByVal e As ShowDialogEventArgs)
            RaiseEvent ClickShowDialog(Me, e)
        End Sub

        Public Event ClickShowMessage As ClickShowMessageEventHandler
        Friend Sub OnClickShowMessage(ByVal e As ShowMessageEventArgs)
            RaiseEvent ClickShowMessage(Me, e)
        End Sub

        ' Pipeline of drawing objects and tracing objects.
        Private metaPipeLine As Drawing.DrawingPipeLine = New Drawing.DrawingPipeLine(False)
        Private metaTempPipeLine As Drawing.DrawingPipeLine = New Drawing.DrawingPipeLine(True)
        Private metaAnalysisPipeLine As Drawing.DrawingPipeLine = New Drawing.DrawingPipeLine(True)

        ' Current mouse location.
        Private metaLocation As New Point()
        Private metaEndLocation As New Point()

        ''' <summary>
        ''' Setting this field or CurrentZoomValue changes only the number. The scratch image
        ''' follows after Redraw, and the pipeline zoom factors only after a zoom or fit call.
        ''' </summary>
        Public m_iCurrentZoomValue As Integer = 100 'current zooming value in %
        'Allow the drawing to draw the image
        Public m_bRun As Boolean = True

        'Allow the autozoom
        Public m_bAutoZoomInRect As Boolean

        Private metaImage As Image

        ' This is the scratch image used for zooming
        Private metaScratchImage As Image

        Private metaPrevZoomValue As Integer = 100 'zooming value in %

        ''' <summary>
        ''' Centring margin in client pixels, 0 on an axis where the page is larger than the
        ''' control. It is subtracted from content coordinates to reach the page.
        ''' </summary>
        Private metaImageOffset As New Point()

        Private metaCentreImage As Boolean
        Private metaTemporaryRectangleFillColor As Color
        Private metaTemporaryRectangleOutlineColor As Color

        Private mouseEventsConnected As Boolean
        Private metaTrackingMouse As Boolean
        Private metaZoomCounter As System.Timers.Timer

        Private metaMouseTip As Drawing.DrawingObject

        Private metaOnFirstZOOM As Boolean
        Private metaPreviousHeight As Integer
        Private metaPreviousWidth As Integer
        Private metaIsZoomIn As Boolean
        Private metaIsZoomOut As Boolean

        Private MouseDownHandler As MouseEventHandler
        Private MouseMoveHandler As MouseEventHandler
        Private MouseUpHandler As MouseEventHandler

        Private metaFieldMgr As New TrainerFieldMgr()

        Private _DocumentPages As PELMEVEL.WebScan.OcrResults.OcrEngineDocumentPageCollection
        Private metaIsInvoice As Boolean
        Public Sub New(bIsInvoice As Boolean)
            MyBase.New()
            _DocumentPages = New PELMEVEL.WebScan.OcrResults.OcrEngineDocumentPageCollection()

            metaIsInvoice = bIsInvoice

            ' While enabled the timer fires every 300 ms; it drives edge scrolling during a drag,
            ' not zooming.
            metaZoomCounter = New System.Timers.Timer()
            metaZoomCounter.Enabled = False
            metaZoomCounter.Interval = 300
            metaZoomCounter.SynchronizingObject = Me
            AddHandler metaZoomCounter.Elapsed, AddressOf OnScrollTimedEvent

            ' Opaque and AllPaintingInWmPaint leave all erasing to OnPaint, which must fill each
            ' clip rectangle itself.
            Me.SetStyle(ControlStyles.Opaque, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)

            ' Initialize the components contained by this control.
            InitializeComponent()

            ' Create the context menu.
            Me.ContextMenu = New ContextMenu()

            metaCentreImage = True
            metaTemporaryRectangleFillColor = Color.Cyan
            metaTemporaryRectangleOutlineColor = Color.Red
            metaAnalysisPipeLine.Rectangles.AllowDuplicates = True

            ' The handlers are created once and kept, so the same instances are added and removed
            ' as images and drags come and go.
            MouseDownHandler = New MouseEventHandler(AddressOf OnMouseDownHandler)
            MouseMoveHandler = New MouseEventHandler(AddressOf OnMouseMoveHandler)
            MouseUpHandler = New MouseEventHandler(AddressOf OnMouseUpHandler)
        End Sub

        ' Fire an event asking our owner for the context menu, once its handlers can be attached.
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, "Initialize", ""))
        End Sub

        'Support for setting the field mgr
        Public Property FieldMgr() As TrainerFieldMgr
            Get
                Return metaFieldMgr
            End Get
            Set(ByVal Value As TrainerFieldMgr)
                metaFieldMgr = Value
            End Set
        End Property

        Public Property DocumentPages() As PELMEVEL.WebScan.OcrResults.OcrEngineDocumentPageCollection
            Get
                Return _DocumentPages
            End Get
            Set(ByVal Value As PELMEVEL.WebScan.OcrResults.OcrEngineDocumentPageCollection)
                _DocumentPages = Value
            End Set
        End Property

        ''' <summary>
        ''' The table being marked. Columns are added to it, and OnSaveTable or DeleteTempTable
        ''' clears it.
        ''' </summary>
        Private metaDrawTable As PELMEVEL.WebScan.Lib.Drawing.DrawingTable
        Public Property Table() As PELMEVEL.WebScan.Lib.Drawing.DrawingTable
            Get
                Return metaDrawTable
            End Get
            Set(ByVal Value As PELMEVEL.WebScan.Lib.Drawing.DrawingTable)
                metaDrawTable = Value
            End Set
        End Property


        'Partially invalidates the picture box so that only the marking rectangle
        'is repainted.
        Private Sub InvalidateTempRect()
            ' TempRectangle is in content coordinates; adding the negative scroll position turns
            ' it into client coordinates for Invalidate.
            Dim obRect As Rectangle = TempRectangle
            obRect.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
            Me.Invalidate(obRect, False)
        End Sub
        'Partially invalidates the picture box so that only the focused rectangle
        'is repainted.
        Public Sub InvalidFocusRect()
            If Not metaMouseTip Is Nothing Then
                Dim obRect As Rectangle = metaMouseTip.Area
                metaMouseTip = Nothing

                'Offset rectangle for current zoom, centring and scroll location.
                obRect = Drawing.DrawingPipeLine.OffsetRectangleForZoom(obRect, CurrentZoomValue)
                obRect.Offset(metaImageOffset.X, metaImageOffset.Y)
                obRect.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
                Me.Invalidate(obRect, False)
            End If
        End Sub
        'Scrolls the control by a relative amount.
        Public Sub Scroll(ByVal x As Integer, ByVal y As Integer)
            If x = 0 AndAlso y = 0 Then
                Return
            End If

            ' AutoScrollPosition reads back as negative values but must be set with positive ones,
            ' so the sign is flipped. Example: position (-50,-20) with x = 5 gives a new position
            ' of (55,20).
            Dim obNewPos As New Point(-1 * (Me.AutoScrollPosition.X - x), -1 * (Me.AutoScrollPosition.Y - y))
            Me.AutoScrollPosition = obNewPos
        End Sub

        'Gets or sets the image file path.

        Private metaImageFile As String = ""
        Public Property CurImageFilePath() As String
            Get
                Return metaImageFile
            End Get
            Set(ByVal Value As String)
                metaImageFile = Value
            End Set
        End Property
        'Gets the main drawing pipeline object.
        Public ReadOnly Property PipeLine() As Drawing.DrawingPipeLine
            Get
                Return metaPipeLine
            End Get
        End Property

        'Gets the temporary tracing pipeline object.
        Public ReadOnly Property TempPipeLine() As Drawing.DrawingPipeLine
            Get
                Return metaTempPipeLine
            End Get
        End Property

        Public ReadOnly Property AnalysisPipeLine() As Drawing.DrawingPipeLine
            Get
                Return metaAnalysisPipeLine
            End Get
        End Property
        'Gets or sets the current zoom value of the control.
        Public Property CurrentZoomValue() As Integer
            Get
                Return Me.m_iCurrentZoomValue
            End Get
            Set(ByVal Value As Integer)
                Me.m_iCurrentZoomValue = Value
            End Set
        End Property

        Private _iZoomCount As Integer
        Public Property ZoomCount() As Integer
            Get
                Return _iZoomCount
            End Get
            Set(ByVal Value As Integer)
                _iZoomCount = Value
            End Set
        End Property

        'Gets the control's image offset depending upon the centering
        'of the document in the control.
        Public ReadOnly Property ImageOffset() As Point
            Get
                Return metaImageOffset
            End Get
        End Property

        'Gets or sets the centering of the image in the control.
        Public Property CentreImage() As Boolean
            Get
                Return metaCentreImage
            End Get
            Set(ByVal Value As Boolean)
                metaCentreImage = Value
            End Set
        End Property

        'Gets or sets the temporary rectangle's fill color.
        Public Property TemporaryRectangleFillColor() As Color
            Get
                Return metaTemporaryRectangleFillColor
            End Get
            Set(ByVal Value As Color)
                metaTemporaryRectangleFillColor = Value
            End Set
        End Property

        'Gets or sets the temporary rectangle's outline color.
        Public Property TemporaryRectangleOutlineColor() As Color
            Get
                Return metaTemporaryRectangleOutlineColor
            End Get
            Set(ByVal Value As Color)
                metaTemporaryRectangleOutlineColor = Value
            End Set
        End Property

        'Gets or sets the image.

        Private _sImageFile As String = ""
        Public Property ImageFile() As String
            Get
                Return _sImageFile
            End Get
            Set(ByVal Value As String)
                _sImageFile = Value
            End Set
        End Property

        Public Property Image() As Image
            Get
                Return metaImage
            End Get
            Set(ByVal Value As Image)
                ' Dispose of any old image.
                If Not (metaImage Is Nothing) AndAlso Not (metaImage Is Value) Then
                    ' The control disposes the image it holds when a new one or Nothing is set, so
                    ' the caller should not keep using the old one. Setting the same instance
                    ' again keeps it.
                    metaImage.Dispose()
                End If
                If Not (metaScratchImage Is Nothing) Then
                    metaScratchImage.Dispose()
                End If
                metaImage = Nothing
                metaScratchImage = Nothing

                ' With Nothing only MouseDown is unhooked; the move and up handlers stay as
                ' ActivateMouseTracking left them.
                If (Value Is Nothing) Then
                    ' No image. Turn off scrolling.
                    Me.AutoScroll = False

                    ' Remove any event handler.
                    If mouseEventsConnected Then
                        RemoveHandler Me.MouseDown, MouseDownHandler
                        mouseEventsConnected = False
                    End If
                Else
                    ' Set the member field.
                    metaImage = Value
                    ' The scratch image starts as a copy at 100%, matching the zoom values reset
                    ' next.
                    metaScratchImage = CType(metaImage.Clone, Image)
                    ResetValuesForNewImage()
                    ' Enable scrolling.
                    Me.AutoScroll = True
                    ' The scroll range is the unzoomed page size until a zoom rebuilds the scratch
                    ' image.
                    Me.AutoScrollMinSize = metaImage.Size

                    ' Redraw the display.
                    Me.Invalidate()

                    ' Attach the event handler if not already done.
                    If Not mouseEventsConnected Then
                        ' The flag keeps the MouseDown handler from being attached twice across
                        ' image changes.
                        AddHandler Me.MouseDown, MouseDownHandler
                        mouseEventsConnected = True
                    End If
                End If
            End Set
        End Property

        Private Sub ResetValuesForNewImage()
            metaEndLocation = New Point(0, 0)
            metaLocation = metaEndLocation
            metaImageOffset = New Point(0, 0)
            _iZoomCount = 0
            Me.m_iCurrentZoomValue = 100
            Me.metaTempPipeLine.ZoomFactor = 100
            Me.metaAnalysisPipeLine.ZoomFactor = 100
            Me.metaPipeLine.ZoomFactor = 100
            Me.metaTempPipeLine.XOffset = 0
            Me.metaAnalysisPipeLine.XOffset = 0
            Me.metaPipeLine.XOffset = 0
            Me.metaTempPipeLine.YOffset = 0
            Me.metaAnalysisPipeLine.YOffset = 0
            Me.metaPipeLine.YOffset = 0
        End Sub

        'Returns the marking rectangle without entering it in the pipeline.
        Public ReadOnly Property TempRectangle() As Rectangle
            Get
                ' This is in content coordinates (client point minus scroll), so it still includes
                ' the centring offset and the current zoom. Callers strip both to get page
                ' coordinates.
                Return MakeRect(metaLocation, metaEndLocation)
            End Get
        End Property


        'Returns whether the add field menu item is enabled.
        Public Function CanAddField(ByVal obMenuItem As MenuItem) As Boolean
            ' No image = no field beg.
            If metaScratchImage Is Nothing Then
                Return False
            End If

            ' True only while the item is in the current menu, which is rebuilt on every click.
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function


        'Returns whether the add table menu item is enabled.
        Public Function CanAddTable(ByVal obMenuItem As MenuItem) As Boolean
            ' No image = no field beg.
            If metaScratchImage Is Nothing Then
                Return False
            End If

            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function


        Public Function CanSaveTable(ByVal obMenuItem As MenuItem) As Boolean
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function

        Public Function CanAddColumn(ByVal obMenuItem As MenuItem) As Boolean
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function

        Private Sub GetDeltaMovementOutsidePictureBox(ByVal pnt As Point, ByRef x As Integer, ByRef y As Integer)
            ' Past an edge the step is 5 pixels, rising to 20 once the pointer is more than 20
            ' pixels beyond it. Example: a pointer 30 pixels left of the control scrolls -20 per
            ' move or tick.
            Dim iEdgeWidth As Integer = 20
            Dim iDelta As Integer = 5
            Dim iScaler As Integer = 4

            x = 0
            y = 0

            ' Check for position to the left of the client rectangle.
            If (pnt.X < Me.ClientRectangle.Left) Then
                x = -iDelta

                If (Me.ClientRectangle.Left - pnt.X > iEdgeWidth) Then
                    x = x * iScaler
                End If
                ' Check right of rectangle.
            ElseIf (pnt.X > Me.ClientRectangle.Right) Then
                x = iDelta

                If (pnt.X - Me.ClientRectangle.Right > iEdgeWidth) Then
                    x = x * iScaler
                End If
            End If

            ' Check for position above the client rectangle.
            If (pnt.Y < Me.ClientRectangle.Top) Then
                y = -iDelta

                If (Me.ClientRectangle.Top - pnt.Y > iEdgeWidth) Then
                    y = y * iScaler
                End If
                ' Check below the rectangle.
            ElseIf (pnt.Y > Me.ClientRectangle.Bottom) Then
                y = iDelta

                If (pnt.Y - Me.ClientRectangle.Bottom > iEdgeWidth) Then
                    y = y * iScaler
                End If
            End If
        End Sub


        ''' <summary>
        ''' The move and up handlers are attached only during a drag, and stopping also halts the
        ''' edge timer. AddHandler is not guarded, so a second True without a False in between
        ''' attaches each handler again.
        ''' </summary>
        Private Sub ActivateMouseTracking(ByVal activate As Boolean)
            If activate Then
                ' Add the mouse move and mouse up handlers.
                AddHandler Me.MouseMove, MouseMoveHandler
                AddHandler Me.MouseUp, MouseUpHandler
            Else
                ' Remove the mouse move and mouse up handlers.
                RemoveHandler Me.MouseMove, MouseMoveHandler
                RemoveHandler Me.MouseUp, MouseUpHandler

                ' Disable the edge of control timer.
                metaZoomCounter.Enabled = False
            End If

            ' Set the new tracking status.
            metaTrackingMouse = activate
        End Sub


        ''' <summary>
        ''' The points are only read. Equal points give a zero-size rectangle at that point.
        ''' </summary>
        Private Function MakeRect(ByRef pnt1 As Point, ByRef pnt2 As Point) As Rectangle
            ' Create a retangle regardless of direction by finding the
            ' upper left and lower right points.
            Dim iLeft As Integer = (If(pnt1.X < pnt2.X, pnt1.X, pnt2.X))
            Dim iRight As Integer = (If(pnt1.X > pnt2.X, pnt1.X, pnt2.X))
            Dim iTop As Integer = (If(pnt1.Y < pnt2.Y, pnt1.Y, pnt2.Y))
            Dim iBottom As Integer = (If(pnt1.Y > pnt2.Y, pnt1.Y, pnt2.Y))
            Return Rectangle.FromLTRB(iLeft, iTop, iRight, iBottom)
        End Function


        'Overridden. Handles clicking the mouse in the picture box.
        Protected Overrides Overloads Sub OnMouseDown(ByVal e As MouseEventArgs)
            ' The menu is rebuilt on every press. On the right button its items come from
            ' ClickMenuContext handlers in the order they are requested below.
            Me.ContextMenu.MenuItems.Clear()
            If e.Button = MouseButtons.Left Then
                If metaIsZoomIn AndAlso Not metaIsZoomOut Then
                    OnZoomIn(Me, e)
                    Return
                End If
                If metaIsZoomOut AndAlso Not metaIsZoomIn Then
                    OnZoomOut(Me, e)
                    Return
                End If
                OnLeftMouseClick(New LeftMouseClickEventArgs(New Point(e.X - Me.AutoScrollPosition.X, e.Y - Me.AutoScrollPosition.Y)))
                ' MyBase.OnMouseDown raises MouseDown, and that is what starts rubber band
                ' tracking in OnMouseDownHandler. The zoom-mode paths return before this call and
                ' the right button never makes it, so neither starts nor resets a marking
                ' rectangle.
                MyBase.OnMouseDown(e)
            ElseIf e.Button = MouseButtons.Right Then
                ' Bring up shortcut menu if right mouse button is clicked.
                OnRightMouseClick(New RightMouseClickEventArgs(New Point(e.X - Me.AutoScrollPosition.X, e.Y - Me.AutoScrollPosition.Y)))

                'delete tab and tab members throughout right-click processing
                Me.ContextMenu.MenuItems.Clear()

                'offset the menu location since the temp rectangles are offset
                Dim obPoint As New Point(e.X - Me.AutoScrollPosition.X, e.Y - Me.AutoScrollPosition.Y)

                'Remove the global margins from the point so it aligns with
                'the drawn rectangles
                obPoint.Offset(-metaImageOffset.X, -metaImageOffset.Y)

                ' FindDrawRectangle and GetFieldRectByPoint get the point with scroll and centring
                ' removed, but still at the current zoom.
                Dim obDrawingRectangle As Drawing.DrawingRectangle = metaPipeLine.FindDrawRectangle(obPoint.X, obPoint.Y)

                'Raise an event to say that we have received a right mouse click.
                'This will allow a menu item to be created containing the field
                'name that has beem selected.
                RaiseEvent GetFieldRectByPoint(Me, New GetFieldRectByPointEventArgs(obPoint))

                If Not (obDrawingRectangle Is Nothing) Then
                    If obDrawingRectangle Is metaDrawTable Then
                        'Must check that the TempRectangle is not empty before
                        'indicating that a Column may be added.
                        'This problem was highlighted as GLI 118.

                        Dim bRect As Rectangle = TempRectangle
                        ' Rectangle.IsEmpty is True only when X, Y, Width and Height are all 0,
                        ' which is the state ResetRubberBandPoints leaves. A collapsed rectangle
                        ' anywhere else on the page does not count as empty.
                        If Not bRect.IsEmpty Then
                            'GLI 503 - User allowed to add Columns to completed Tables
                            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.ADD_COLUMN, ""))
                        End If
                        'Only columns may be added to tables
                        If metaDrawTable.Columns.Count > 0 Then
                            'GLI 503 and 346 user allowed to explicitly save tables or columns.
                            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.SAVE_COLUMN, ""))
                        End If

                    Else 'delete field
                        ' Exceptions from MouseOnMarkedField handlers are swallowed so the delete
                        ' item is still requested.
                        Try
                            RaiseEvent MouseOnMarkedField(Me, New MouseOnMarkedFieldEventArgs(obDrawingRectangle.ObjectId, New Point(e.X, e.Y)))
                        Catch
                            'error handling in RaiseEvent above
                        End Try
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.DELETE_FIELD, obDrawingRectangle.ObjectId))
                    End If

                ElseIf Not (metaDrawTable Is Nothing) Then
                    'Must check that the TempRectangle is not empty before
                    'indicating that a Column may be added
                    'This problem was highlighted as GLI 118.
                    Dim obRect As Rectangle = TempRectangle
                    If Not obRect.IsEmpty Then
                        'GLI 503 - User allowed to add Columns to completed Tables
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.MULTI_COLUMN, ""))
                    End If
                    'Only columns may be added to tables
                    If metaDrawTable.Columns.Count > 0 Then
                        'GLI 503 and 346 user allowed to explicitly save tables or columns.
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.SAVE_COLUMN, ""))
                    End If

                Else

                    If Not Me.TempRectangle.IsEmpty Then
                        'Show the shortcut menu if the Tempretangle is not empty.
                        ' item to add is determined within the event handler.
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.OPTAIN_FIELD_OR_TABLE, ""))

                        If (PipeLine.Tables.Count = 0) Then
                            'Only one table may be created.
                            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.ADD_TABLE, ""))

                        End If
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.CREATE_FIELD_1, ""))
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.CREATE_FIELD_2, ""))
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.SUBDATA_CREATE_FIELD_1, ""))
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.SUBDATA_CREATE_FIELD_2, ""))
                    End If


                End If
            End If
        End Sub
        Protected Overrides Overloads Sub OnMouseUp(ByVal e As MouseEventArgs)
            ' Only left releases reach the base call, and with it the MouseUp handler that ends
            ' tracking; right releases are dropped.
            If e.Button = MouseButtons.Left Then
                MyBase.OnMouseUp(e)
            End If
        End Sub
        'Fired when the user clicks "Delete <field name>" on the context menu.
        Public Sub OnDeleteField(ByVal menuItem As MenuItem)
            ' Raise an event asking our owner to delete this field.
            If Not ClickDeleteFieldEvent Is Nothing AndAlso Not menuItem Is Nothing Then
                ' The field name is recovered by stripping the menu text, so it depends on the
                ' item being worded exactly as Delete "name" from template. Example: Delete
                ' "Total" from template gives Total. The same phrases inside a field name would
                ' also be removed.
                Dim s As String = menuItem.Text.Replace("Delete """, "")
                s = s.Replace(""" from template", "")
                RaiseEvent ClickDeleteField(Me, New DeleteFieldEventArgs(s))
            End If
            Me.ContextMenu.MenuItems.Clear()
        End Sub


        Public Sub OnAddField()
            _AddKeyField("", "", "", 1, False)
        End Sub
        'Fired when the user clicks "Add Field" on the context menu.
        Public Sub OnAddField(ByVal sPartnerFile As String, ByVal sPartnerKey As String)
            _AddKeyField(sPartnerFile, sPartnerKey, "", 1, False)

        End Sub
        'Fired when the user clicks "Add Field" on the context menu.
        Public Sub OnAddField(ByVal sField As String, ByVal iPageNumber As Integer, ByVal bSkip As Boolean)
            _AddKeyField("", "", sField, iPageNumber, bSkip)
        End Sub
        Public Sub OnAddField(ByVal sPartnerFile As String, ByVal sPartnerKey As String, ByVal sField As String, ByVal iPageNumber As Integer, ByVal bSkip As Boolean)
            _AddKeyField(sPartnerFile, sPartnerKey, sField, iPageNumber, bSkip)
        End Sub

        'Fired when the user clicks "Add Field" on the context menu.
        Public Sub OnAddField(ByVal sField As String, ByVal iPageNumber As Integer)
            _AddKeyField("", "", sField, iPageNumber, False)
        End Sub

        'Fired when the user clicks "Add Field" on the context menu.
        Public Sub OnAddField(ByVal sPartnerFile As String, ByVal sPartnerKey As String, ByVal sField As String, ByVal iPageNumber As Integer)
            _AddKeyField(sPartnerFile, sPartnerKey, sField, iPageNumber, False)
        End Sub
        Private Sub _AddKeyField(ByVal sPartnerFile As String, ByVal sPartnerKey As String, ByVal sFieldname As String, ByVal iPageNumber As Integer, ByVal bSkip As Boolean)
            ' With bSkip the owner gets an empty rectangle and no OCR text, and the marking
            ' rectangle is ignored.
            If bSkip = True Then
                ' Raise an event asking our owner to add this field.
                If Not ClickAddFieldEvent Is Nothing Then
                    RaiseEvent ClickAddField(Me, New AddFieldEventArgs(New Rectangle(), sFieldname, ""))
                End If

                'Clear existing shortcut menu.
                Me.ContextMenu.MenuItems.Clear()
                Return
            End If

            ' ClickAddFieldEvent is the hidden delegate behind the event. It is Nothing while no
            ' handler is attached, so no rectangle work is done then.
            If Not ClickAddFieldEvent Is Nothing Then
                ' Fetch the field rectangle with reference to the client area.
                Dim obRect As New Rectangle()
                obRect = TempRectangle

                ' Get the rectangle based on the top left-hand corner of the image.
                obRect.Offset(-Me.metaImageOffset.X, -Me.metaImageOffset.Y)

                If Not (CurrentZoomValue = 100) Then
                    obRect = Drawing.DrawingPipeLine.OffsetRectangleForZoom(obRect, -CurrentZoomValue)
                End If

                Dim sVerify As String = ""
                ' OCR text is read only for a named field; otherwise the event carries an empty
                ' string.
                If Not sFieldname = "" Then
                    sVerify = VerifyImage(sPartnerFile, sPartnerKey, sFieldname, obRect, iPageNumber)
                End If


                ' Raise an event asking our owner to add this field.
                RaiseEvent ClickAddField(Me, New AddFieldEventArgs(obRect, sFieldname, sVerify))
            End If

            ' The menu is cleared only when no marking rectangle remains, so its items stay usable
            ' for the same rectangle.
            If TempRectangle.IsEmpty Then
                Me.ContextMenu.MenuItems.Clear()
            End If
            'The rectangle area will only be removed if the mouse is moved or the mouse click is released.

        End Sub

        'Following four methods are used for creating new tables with columns


        Public Sub OnAddTable()
            OnAddTable(False)
        End Sub
        'Fired when the user clicks "Add Table" on the context menu.
        Public Sub OnAddTable(ByVal bCanIntersect As Boolean)
            metaDrawTable = New PELMEVEL.WebScan.Lib.Drawing.DrawingTable()
            metaDrawTable.DrawType = PELMEVEL.WebScan.Lib.Drawing.RectangleDrawType.Filled Or _
                PELMEVEL.WebScan.Lib.Drawing.RectangleDrawType.Transparent
            metaDrawTable.FillColor = Color.Blue
            ' OnSaveTable keeps the table only while this id is unchanged.
            metaDrawTable.ObjectId = "TempTable"


            Dim obRect As New Rectangle()
            obRect = TempRectangle

            obRect.Offset(-Me.metaImageOffset.X, -Me.metaImageOffset.Y)

            ' The area is stored in page coordinates at 100%. Unlike _AddKeyField, the zoom step
            ' runs even at 100%.
            obRect = Drawing.DrawingPipeLine.OffsetRectangleForZoom(obRect, -CurrentZoomValue)

            metaDrawTable.Area = obRect

            'Only one table can be added, but that case have been proccessed before.
            metaPipeLine.AddDrawRectangle(metaDrawTable, bCanIntersect)
            DeleteTempRectangle()
            FieldMgr.CurrentMarkedColumns.Clear()
        End Sub

        'Fired when the user clicks "Add Column" on the context menu.
        Public Sub OnAddColumn()

            'Set a dialog asking for the column field.

            Dim obEventArgs As New ShowDialogEventArgs("TemplateTableColumnEditor", metaDrawTable)

            OnShowDialog(obEventArgs)

            'Check the result. Only a successful result (1) continues.
            If obEventArgs.ReturnCode <> 1 Then
                Return
            End If

            'Get the column field.
            Dim ColumnFieldDataType As WebScan.TemplateManagement.OcrFieldDataType = obEventArgs.FieldType
            Dim sColumnField As String = obEventArgs.ActionValue
            Dim obDrawColumn As Drawing.DrawingColumn = New Drawing.DrawingColumn(metaDrawTable)
            obDrawColumn.DrawType = PELMEVEL.WebScan.Lib.Drawing.RectangleDrawType.Filled Or _
                  PELMEVEL.WebScan.Lib.Drawing.RectangleDrawType.Transparent
            obDrawColumn.FillColor = Color.Yellow
            obDrawColumn.ObjectId = sColumnField
            obDrawColumn.Area = OffsetRectangleForZoomAndCentering(TempRectangle)

            'Try to add column.
            Try
                ' If Add throws the intersection exception, the template column below is never
                ' made. CurrentMarkedColumns therefore holds only columns that the table accepted.
                metaDrawTable.Columns.Add(obDrawColumn)
                Dim obTemplateColumn As New WebScan.TemplateManagement.OcrTemplateColumnRegion()
                'These are two different objects that should
                'have the same name
                obTemplateColumn.ColumnField.Name = obDrawColumn.ObjectId
                obTemplateColumn.RegionField.Name = obDrawColumn.ObjectId
                obTemplateColumn.TemplateRegionProperties.Name = obDrawColumn.ObjectId

                'set anchor property
                obTemplateColumn.IsAnchor = obTemplateColumn.ColumnField.IsAnchor

                'Get actual anchor status if possible
                If metaIsInvoice Then
                    'get InvoicefieldMgr to retrieve actual anchor status
                    Dim objInvoiceFieldMgr As New PELMEVEL.TrainerLib.InvoiceFieldMgr()
                    obTemplateColumn.IsAnchor = objInvoiceFieldMgr.IsAnchorColumn(sColumnField)
                Else
                    'get GenericFieldMgr to retrieve actual anchor status
                    Dim objGenericFieldMgr As New PELMEVEL.TrainerLib.GenericFieldMgr()
                    obTemplateColumn.IsAnchor = objGenericFieldMgr.IsAnchorColumn(sColumnField)
                End If

                'add field data type to field
                obTemplateColumn.ColumnField.FieldDataType = ColumnFieldDataType
                obTemplateColumn.RegionField.FieldDataType = ColumnFieldDataType

                'Set column location.
                obTemplateColumn.RegionLocation.From(obDrawColumn.Area)
                metaFieldMgr.CurrentMarkedColumns.Add(obTemplateColumn)
            Catch obEx As DrawingRectangleIntersectException
                'Fixing message handling so that it will be written to 
                'the log file and will work in both WinTrainer and WinOCR.
                Trace.WriteLine(obEx.Message, "Error")

                'Display message that there are overlapping boxes.
                Dim sMsgText As String = "Message"
                Dim sMsgTitle As String = "Intersecting columns"
                Dim e As New ShowMessageEventArgs(sMsgText, sMsgTitle)
                ' The owner can rewrite e.Message and e.MessageTitle before the box is shown,
                ' since both are read back afterwards.
                OnClickShowMessage(e)
                MessageBox.Show(Me, e.Message, e.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                obDrawColumn = Nothing
            End Try

            ' The marking rectangle is cleared whether or not the column was added.
            DeleteTempRectangle()
        End Sub
        'Fired when the user clicks "Save Table" on the context menu.
        Public Sub OnSaveTable()
            If Not ClickSaveTableEvent Is Nothing Then
                RaiseEvent ClickSaveTable(Me, New SaveTableEventArgs(metaDrawTable))
            End If

            ' The save handler may change the table's ObjectId. A table still called "TempTable"
            ' is kept along with its columns; any other table, or none, is dropped together with
            ' its marked columns and the menu.
            If metaDrawTable Is Nothing OrElse metaDrawTable.ObjectId <> "TempTable" Then
                metaDrawTable = Nothing
                FieldMgr.CurrentMarkedColumns.Clear()
                Me.ContextMenu.MenuItems.Clear()
            End If
        End Sub 'OnSaveTable


        'Fired when the user clicks "Save Table" on the context menu.
        Public Sub OnSaveTable(ByVal bStopTable As Boolean)
            If Not ClickSaveTableEvent Is Nothing Then
                RaiseEvent ClickSaveTable(Me, New SaveTableEventArgs(metaDrawTable))
            End If

            ' With bStopTable False the table is saved but kept so more columns can be added.
            If bStopTable Then
                If metaDrawTable Is Nothing OrElse metaDrawTable.ObjectId <> "TempTable" Then
                    metaDrawTable = Nothing
                    'Clear marked columns before saving current table
                    FieldMgr.CurrentMarkedColumns.Clear()
                    Me.ContextMenu.MenuItems.Clear()
                End If
            End If

        End Sub 'OnSaveTable

        'Returns the text found within the rectangle on the given page of the
        'document pages.
        Private Function VerifyImage(ByVal sPartnerFile As String, ByVal sPartnerKey As String, ByVal sField As String, ByVal rc As Rectangle, ByVal iPageNumber As Integer) As String
            Dim scanResults As PELMEVEL.WebScan.OcrResults.OcrEngineProcessingResults
            Dim sValue As String = ""
            Try
                'In Doclink, the pages will always be cropped at this point, so the
                'current page will usually be 0.
                scanResults = ProcessRectangle(_DocumentPages, iPageNumber - 1, rc)
                ' Any exception, or a result without exactly one field, yields an empty string.
                If scanResults.Fields.Count = 1 Then
                    sValue = scanResults.Fields.Item(0).Value
                End If

            Catch
            End Try

            Return sValue

        End Function

        'Read the text of the zone on the given page.
        Public Function ProcessRectangle(ByVal obPages As PELMEVEL.WebScan.OcrResults.OcrEngineDocumentPageCollection, _
            ByVal iPageNumber As Integer, _
            ByVal obRect As Rectangle) _
            As PELMEVEL.WebScan.OcrResults.OcrEngineProcessingResults

            Dim obReturnValue As New PELMEVEL.WebScan.OcrResults.OcrEngineProcessingResults
            obReturnValue.Fields.Clear()
            ' Empty results come back when there are no pages or the index is at or past the
            ' count.
            If (obPages.Count > 0) Then
                If (iPageNumber < obPages.Count) Then
                    Dim objOcrEngineResultField As New PELMEVEL.WebScan.OcrResults.OcrEngineResultField()

                    objOcrEngineResultField.IsSuspect = True
                    ' Every field made here is suspect and carries the page it was read from.
                    objOcrEngineResultField.PageNumber = iPageNumber
                    'Name is only required on retrieval for cache default
                    objOcrEngineResultField.Name = "SelectedField"
                    objOcrEngineResultField.DataType = _
                        PELMEVEL.WebScan.TemplateManagement.OcrEngineResultFieldDataType.Text
                    objOcrEngineResultField.ResultRectangle = obRect

                    'get the text value within the selected rectangle
                    objOcrEngineResultField.Value = LocateTextInPage(obPages(iPageNumber), obRect)
                    obReturnValue.Fields.Add(objOcrEngineResultField)
                End If
            End If

            Return obReturnValue
        End Function 'ProcessRectangle 

        Public Function LocateTextInPage(ByVal obPage As PELMEVEL.WebScan.OcrResults.OcrEngineDocumentPage, _
            ByVal obRect As Rectangle) _
            As String

            Dim iTop As Integer = obRect.Y
            Dim iBottom As Integer = obRect.Y + obRect.Height
            Dim iLeft As Integer = obRect.X
            Dim iRight As Integer = obRect.X + obRect.Width

            Dim FieldValue As String = ""

            For Each Line As PELMEVEL.WebScan.OcrResults.OcrEngineRecognizedLine In obPage.Lines
                ' A line is taken when its top edge lies within the rectangle's vertical range,
                ' both ends inclusive. A line starting above the rectangle is skipped even if it
                ' reaches into it. Example: a rectangle from Y 50 to 80 takes lines whose top is
                ' 50 to 80.
                If iTop <= Line.RecognizedRectangle.Y Then
                    If Line.RecognizedRectangle.Y <= iBottom Then
                        For Each oword As PELMEVEL.WebScan.OcrResults.OcrEngineRecognizedWord In Line.Words
                            ' A space goes before every word once some text exists, even when none
                            ' of that word's characters fall inside. Inner runs of spaces can
                            ' therefore appear; Trim removes them only at the ends.
                            If Not FieldValue = "" Then FieldValue += " "
                            For Each obChar As PELMEVEL.WebScan.OcrResults.OcrEngineRecognizedCharacter In oword.Characters
                                ' Characters are picked by their left edge only, with both bounds
                                ' inclusive. A character that starts inside but runs past the
                                ' right edge is kept.
                                If ((iLeft <= obChar.RecognizedRectangle.X) AndAlso _
                                    (obChar.RecognizedRectangle.X <= iRight)) Then
                                    FieldValue += obChar.RecognizedText
                                End If
                            Next
                        Next
                    End If
                End If
            Next
            Return FieldValue.Trim()
        End Function

        'Handles the mouse down event starting the marking rectangle definition.
        Private Sub OnMouseDownHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Remove a previous marking rectangle.
            If metaLocation <> metaEndLocation Then
                InvalidateTempRect()
                metaEndLocation = metaLocation


                Me.Update()
            End If


            ' Fetch the current mouse location.
            metaLocation.X = (e.X - Me.AutoScrollPosition.X)
            metaLocation.Y = (e.Y - Me.AutoScrollPosition.Y)
            metaEndLocation = metaLocation
            ' A press outside the temporary table, tested in page coordinates, removes the table
            ' from the pipeline.
            If Not metaDrawTable Is Nothing Then

                If Not metaDrawTable.Area.Contains(OffsetPointForZoomAndCentering(metaLocation)) Then
                    DeleteTempTable()
                End If

            End If
            ClearContextMenu()

            Dim obLocation As Point = New Point(metaLocation.X, metaLocation.Y)
            obLocation = OffsetPointForZoomAndCentering(obLocation)

            ' Start the mouse tracking processes if within image bounds.
            If IsPointInsideImage(New Point(e.X, e.Y)) Then
                ActivateMouseTracking(True)
            End If
        End Sub
        Private metaImageSize As Rectangle
        Private Function IsPointInsideImage(ByVal pt As Point) As Boolean
            Return metaImageSize.Contains(pt)
        End Function
        ' Handles the mouse up event finalising the marking rectangle size.
        Private Sub OnMouseUpHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

            InvalidateTempRect()

            ' While m_bAutoZoomInRect is set the end point is left as it is. The flag is cleared
            ' at the end, so it affects one release only.
            If Not m_bAutoZoomInRect Then


                metaEndLocation.X = (e.X - Me.AutoScrollPosition.X)
                metaEndLocation.Y = (e.Y - Me.AutoScrollPosition.Y)
                ' The end point is clamped between 0 and metaImageSize.Right and Bottom.
                If (metaEndLocation.X < 0) Then
                    metaEndLocation.X = 0
                ElseIf metaEndLocation.X > metaImageSize.Right Then
                    metaEndLocation.X = metaImageSize.Right
                End If

                If (metaEndLocation.Y < 0) Then
                    metaEndLocation.Y = 0
                ElseIf metaEndLocation.Y > metaImageSize.Bottom Then
                    metaEndLocation.Y = metaImageSize.Bottom
                End If

                'Keep the rectangle inside the current table.
                Dim obPoint As New Point()
                obPoint = metaEndLocation
                ' An end point outside the current table collapses the rectangle, so columns can
                ' only be marked inside the table.
                If Not metaDrawTable Is Nothing Then
                    Dim obTableRect As Rectangle = metaDrawTable.Area
                    If Not obTableRect.Contains(OffsetPointForZoomAndCentering(obPoint)) Then
                        metaEndLocation = metaLocation
                    End If
                End If

            End If

            ' Turn off mouse tracking.
            ActivateMouseTracking(False)


            Me.ContextMenu.MenuItems.Clear()

            ' Size.IsEmpty is True only when both width and height are 0, so a flat rectangle
            ' still gets menu items. Without a table the field items are requested, and the table
            ' item while the pipeline holds no table; with one, the column items.
            If Not Me.TempRectangle.Size.IsEmpty Then

                'Check whether the temp rectangle is in the Table rectangle area or not
                If metaDrawTable Is Nothing Then
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.OPTAIN_FIELD_OR_TABLE, ""))

                    If (PipeLine.Tables.Count = 0) Then
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.ADD_TABLE, ""))
                    End If

                    'GLI: 346: 
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.CREATE_FIELD_1, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.CREATE_FIELD_2, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.SUBDATA_CREATE_FIELD_1, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.SUBDATA_CREATE_FIELD_2, ""))

                ElseIf Not metaDrawTable Is Nothing Then
                    'Must still adjust for zoom, centering, etc.

                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.CREATE_COLUMN_1, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, scr.CREATE_COLUMN_2, ""))
                End If

                ' ClickAddDataToField is raised with no arguments, after the menu items are
                ' requested.
                RaiseEvent ClickAddDataToField()
            End If
            m_bAutoZoomInRect = False

            ' Redraw this control.
            Me.Update()
        End Sub


        'Handles mouse movements in the pic Control.
        Private Sub OnMouseMoveHandler(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
            ' Check if the mouse location is off the control's client area.
            Dim iDeltaX As Integer = 0
            Dim iDeltaY As Integer = 0
            Dim obPnt As New Point(e.X, e.Y)
            GetDeltaMovementOutsidePictureBox(obPnt, iDeltaX, iDeltaY)

            ' Past an edge the control scrolls, and the timer keeps scrolling while the pointer
            ' rests there. Once the pointer is back inside, the timer stops.
            If Not iDeltaX = 0 OrElse Not iDeltaY = 0 Then
                ' Scroll the control.
                Scroll(iDeltaX, iDeltaY)
                ' Reset the scroll timer.
                metaZoomCounter.Enabled = True
            Else
                ' Disable the scroll timer.
                metaZoomCounter.Enabled = False
            End If

            ' Remove a previous marking rectangle.
            InvalidateTempRect()

            ' InvalidateTempRect runs before and after the end point moves so both the old and the
            ' new areas repaint; Update then paints at once.
            metaEndLocation.X = (e.X - Me.AutoScrollPosition.X)
            metaEndLocation.Y = (e.Y - Me.AutoScrollPosition.Y)

            ' Draw a marking rectangle boundary.
            InvalidateTempRect()
            Me.Update()

        End Sub


        'Overridden. Paints the control's image (at the current zoom) in the active
        'region and the marking rectangle.
        Protected Overrides Overloads Sub OnPaint(ByVal e As PaintEventArgs)
            ' Draw the image (if we have one).
            If Not (metaScratchImage Is Nothing) Then
                ' Fill the background.
                Dim obClientArea As New Rectangle(0, 0, Me.Width, Me.Height)
                Dim obClipArea As Rectangle = e.ClipRectangle
                obClipArea.Offset(-Me.AutoScrollPosition.X, -Me.AutoScrollPosition.Y)
                obClipArea.Offset(-metaImageOffset.X, -metaImageOffset.Y)

                ' After a zoom the whole control is filled once, clearing whatever the previous
                ' page size left outside the new one.
                If metaOnFirstZOOM Then
                    metaOnFirstZOOM = False
                    Using BackBrush As New SolidBrush(Color.AliceBlue)

                        e.Graphics.FillRectangle(BackBrush, obClientArea)
                    End Using
                End If


                ' With the Opaque style nothing is erased before painting, so every clip area is
                ' filled here before the image is drawn over it. Areas beyond the page keep this
                ' colour.
                Using brush As New SolidBrush(Color.AliceBlue)
                    e.Graphics.FillRectangle(brush, e.ClipRectangle)
                End Using

                ' Scroll and centring are removed from the clip rectangle so it names the same
                ' pixels in the scratch image. Source and destination are the same size, so the
                ' image is drawn 1:1. Example: scroll (-100,-50), offset (20,0) and clip
                ' (0,0,300,200) give source (80,50,300,200).
                e.Graphics.DrawImage(metaScratchImage, e.ClipRectangle, obClipArea, GraphicsUnit.Pixel)

            Else
                ' Fill the background.

                Using brush As New SolidBrush(Color.AliceBlue)
                    e.Graphics.FillRectangle(brush, e.ClipRectangle)
                End Using
            End If

            ' Draw a temporary rectangle (if needed).
            If Not (metaLocation = metaEndLocation) Then
                Dim obRect As Rectangle = TempRectangle
                obRect.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)

                If (metaTrackingMouse) Then
                    ' In mid-rectangle. Draw as expected.
                    obRect.Width -= 1
                    obRect.Height -= 1
                    Using pen As New Pen(TemporaryRectangleOutlineColor, 1)
                        e.Graphics.DrawRectangle(pen, obRect)
                    End Using

                Else
                    ' Finished with (and dealing with) this rectangle.
                    Using brush As New SolidBrush(Color.FromArgb(128, TemporaryRectangleFillColor))
                        e.Graphics.FillRectangle(brush, obRect)
                    End Using
                End If
            End If

            ' Draw the drawing and template rectangle pipelines at the current scroll offset and
            ' ignore that they are off-screen.
            Me.metaPipeLine.Render(e.Graphics, Me.AutoScrollPosition, metaImageOffset)

            ' Drawn last, above the page, the rubber band and the main pipeline.
            Me.metaAnalysisPipeLine.Render(e.Graphics, Me.AutoScrollPosition, metaImageOffset)
        End Sub


        'Handles the tick events on the scolling timer.
        Private Sub OnScrollTimedEvent(ByVal source As Object, ByVal e As System.Timers.ElapsedEventArgs)
            ' Scroll the control.
            Dim iDeltaX As Integer = 0
            ' The timer's SynchronizingObject is this control, so Elapsed runs on the UI thread.
            ' It fires every 300 ms while the pointer stays past an edge during a drag.
            Dim iDeltaY As Integer = 0
            ' The end point is stored in scrolled content coordinates. It is turned into client
            ' coordinates to test the edges, then back again after scrolling, so the rubber band
            ' follows the page. Example: end X 900 with scroll X -300 gives client X 600; after
            ' scrolling to -320 the stored end becomes 920.
            Dim obPnt As Point = metaEndLocation + CType(Me.AutoScrollPosition, Size)
            GetDeltaMovementOutsidePictureBox(obPnt, iDeltaX, iDeltaY)
            Me.Scroll(iDeltaX, iDeltaY)

            metaEndLocation = obPnt - CType(Me.AutoScrollPosition, Size)
        End Sub

        'Hides the bounding rectangle if it is active.
        Public Sub DeleteTempRectangle()
            'Set the end location to the start of the rectangle.
            ResetRubberBandPoints()

            Me.ContextMenu.MenuItems.Clear()
        End Sub


        'Sets the end and start locations of the temp rectangle to zero.
        Public Sub ResetRubberBandPoints()
            ' The area is invalidated before the points move so the old rectangle is repainted.
            ' All-zero points make TempRectangle report IsEmpty.
            InvalidateTempRect()
            metaEndLocation.X = 0
            metaLocation.X = 0
            metaEndLocation.Y = 0
            metaLocation.Y = 0
            Me.Update()
        End Sub


        'Removes the temporary table from the pipeline.
        Public Sub DeleteTempTable()
            ' metaDrawTable must be set, because it is read before anything is checked. Its
            ' pipeline entry is found by its current ObjectId.
            metaPipeLine.RemoveDrawRectangle(metaDrawTable.ObjectId)
            Dim obRect As Rectangle = metaDrawTable.Area
            obRect = Drawing.DrawingPipeLine.OffsetRectangleForZoom(obRect, CurrentZoomValue)
            obRect.Offset(metaImageOffset.X, metaImageOffset.Y)
            obRect.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
            Me.Invalidate(obRect, False)
            metaDrawTable = Nothing
            Me.Update()

        End Sub

        Public Sub DoCentering(ByVal id As String)


            'JIra GCL 670: Center zone after it was created from a duplicate field
            Dim obDrawingObject As PELMEVEL.WebScan.Lib.Drawing.DrawingObject
            ' The object that held focus is marked out of focus and repainted before the new one
            ' is looked up.
            If Not metaMouseTip Is Nothing Then
                metaMouseTip.InFocus = False
                InvalidFocusRect()
            End If
            If Not metaPipeLine Is Nothing Then
                obDrawingObject = metaPipeLine.Find(id)
                If Not obDrawingObject Is Nothing Then
                    ' The area's centre is scaled by the zoom; halving and dividing by 100 are
                    ' folded into one division by 200. Example: Left 100 and Right 300 at 150%
                    ' give 150 * 400 \ 200 = 300.
                    Dim ptCenter As New Point(CurrentZoomValue * (obDrawingObject.Area.Left + obDrawingObject.Area.Right) \ 200, CurrentZoomValue * (obDrawingObject.Area.Top + obDrawingObject.Area.Bottom) \ 200)
                    ptCenter.Offset(-(Me.ClientSize.Width \ 2), -(Me.ClientSize.Height \ 2))
                    Me.AutoScrollPosition = ptCenter

                    Me.metaMouseTip = obDrawingObject
                    Me.metaMouseTip.InFocus = True
                    ' InvalidFocusRect repaints the area and sets metaMouseTip back to Nothing,
                    ' so the reference is set again to keep track of the focused object.
                    InvalidFocusRect()
                    Me.metaMouseTip = obDrawingObject
                End If
            End If

        End Sub 'DoCentering

        Public Sub ZoomIn(ByVal rc As Rectangle, ByVal factor As Integer)
            'preserve the current image and temp rectangle during zoom
            If metaImage Is Nothing Then Exit Sub
            ' On any exception the zoom, zoom count and pipelines are put back to their values from
            ' before the call, and the view is rebuilt at that zoom.
            Dim iSavedZoomValue As Integer = m_iCurrentZoomValue
            Dim iSavedZoomCount As Integer = _iZoomCount
            Try
                'resize the image based on the current zoom value
                Dim iFactor As Integer
                Dim iTempZoomVal As Integer
                If factor = 0 Then
                    Dim fWidthFactor As Single = 0
                    Dim fHeightFactor As Single = 0
                    ' The smaller of the width and height ratios is used so the whole area fits.
                    ' Example: control 800x600 and area 200x100 give 4 and 6, so 4; from 100% the
                    ' target of 400 is capped at 200. A zero area width or height divides to
                    ' infinity and also ends at the 200 cap.
                    fWidthFactor = CSng(Me.Width) / CSng(rc.Width)
                    fHeightFactor = CSng(Me.Height) / CSng(rc.Height)
                    Dim fResultFactor As Single = fHeightFactor
                    If fWidthFactor < fHeightFactor Then
                        fResultFactor = fWidthFactor
                    End If
                    Dim iMaxZoomValue As Integer
                    metaPrevZoomValue = m_iCurrentZoomValue
                    If Me.CurrentZoomValue * fResultFactor > 200 Then
                        iMaxZoomValue = 200
                    Else
                        iMaxZoomValue = Convert.ToInt32(Me.CurrentZoomValue * fResultFactor)
                    End If
                    iTempZoomVal = m_iCurrentZoomValue

                    ' Steps follow the zoom counter until they pass the target. The last value not
                    ' above the target is then restored, and the extra counter increment is
                    ' undone. Example from 100% with counter 0 and target 200: 115, 130, 145, 160,
                    ' 175, 200, 225; the zoom ends at 200 with counter 6.
                    If m_iCurrentZoomValue <= iMaxZoomValue Then
                        'Calculate the incremental zoom factor size
                        While (m_iCurrentZoomValue <= iMaxZoomValue)
                            iTempZoomVal = m_iCurrentZoomValue
                            iFactor = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue += iFactor
                            ZoomCount += 1
                        End While
                        m_iCurrentZoomValue = iTempZoomVal
                        _iZoomCount = ZoomCount - 1
                    Else
                        ' Going down, the loop stops at the first value below the target and keeps
                        ' it, so the area ends slightly smaller than the control.
                        While (m_iCurrentZoomValue >= iMaxZoomValue)
                            iTempZoomVal = m_iCurrentZoomValue
                            iFactor = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue -= iFactor
                            ZoomCount -= 1
                        End While
                    End If

                    ' The steps after this run in a fixed order. The scratch image sets the scroll
                    ' range, the scroll range decides which scroll bars show, the bars change the
                    ' centring offset, and the rubber band needs the new offset.
                    Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue

                    'Create the scratch image and perform the zoom
                    CreateScratchImage()

                    'fix the scroll position when zoom was done
                    FixScrollPositionForZoom()

                    'Calculate image offset
                    metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))

                    'Adjust temp rectangle location for zooming
                    AdjustTempRectangleForZoom()


                    metaOnFirstZOOM = True

                    Dim rcTempRectangleUpdate As Rectangle
                    Dim objOcrTemplateFieldRegion As New PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegion()
                    ' metaTotalHeight and metaTotalWidth hold the page size at the previous zoom.
                    ' When that page fitted the control it was centred, so the centring margin is
                    ' taken off rc first. Example: control height 900 and a previous page height
                    ' of 700 remove 100 from rc.Y.
                    If (metaTotalHeight <= Me.Height) Then
                        rc.Y = Convert.ToInt32(rc.Y - (Me.Height - metaTotalHeight) \ 2)
                    End If
                    If (metaTotalWidth <= Me.Width) Then
                        rc.X = Convert.ToInt32(rc.X - (Me.Width - metaTotalWidth) \ 2)
                    End If

                    ' The area is scaled from the previous zoom to the new one using integer
                    ' division. Example: X 150 going from 100% to 200% becomes 300.
                    objOcrTemplateFieldRegion.RegionLocation.X = Convert.ToInt32(rc.X * m_iCurrentZoomValue \ metaPrevZoomValue)
                    objOcrTemplateFieldRegion.RegionLocation.Y = Convert.ToInt32(rc.Y * m_iCurrentZoomValue \ metaPrevZoomValue)
                    objOcrTemplateFieldRegion.RegionLocation.Width = Convert.ToInt32(rc.Width * m_iCurrentZoomValue \ metaPrevZoomValue)
                    objOcrTemplateFieldRegion.RegionLocation.Height = Convert.ToInt32(rc.Height * m_iCurrentZoomValue \ metaPrevZoomValue)
                    rcTempRectangleUpdate = objOcrTemplateFieldRegion.RegionLocation.GetRegionRectangle()


                    ' The scaled area's centre is placed at the centre of the client area.
                    ' Example: centre (800,600) in an 800x600 client gives a scroll position of
                    ' (400,300).
                    Dim ptCenter As New Point((rcTempRectangleUpdate.Left + rcTempRectangleUpdate.Right) \ 2, (rcTempRectangleUpdate.Top + rcTempRectangleUpdate.Bottom) \ 2)
                    ptCenter.Offset(-(Me.ClientSize.Width \ 2), -(Me.ClientSize.Height \ 2))
                    Me.AutoScrollPosition = ptCenter

                    rcTempRectangleUpdate.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
                    Me.Invalidate(rcTempRectangleUpdate, False)
                    Me.Update()

                Else
                    'increment the zoom counter and perform the zoom
                    _iZoomCount += 1
                    metaPrevZoomValue = m_iCurrentZoomValue
                    m_iCurrentZoomValue += factor
                    Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    CreateScratchImage()
                    'fix the scroll position when zoom was done
                    FixScrollPositionForZoom()
                    'Calculate image offset
                    metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    'Adjust temp rectangle location for zooming
                    AdjustTempRectangleForZoom()

                    'invalidate the entire client area
                    Me.Invalidate()
                End If
            Catch
                RestoreZoom(iSavedZoomValue, iSavedZoomCount)
            End Try
        End Sub

        ''' <summary>
        ''' Same steps as ZoomIn(rc, factor), except that rc is not corrected for the centring
        ''' margin before scaling.
        ''' </summary>
        Public Sub Zoom(ByVal rc As Rectangle, ByVal factor As Integer)
            'preserve the current image and temp rectangle during zoom
            If metaImage Is Nothing Then Exit Sub
            ' On any exception the zoom, zoom count and pipelines are put back, as in ZoomIn.
            Dim iSavedZoomValue As Integer = m_iCurrentZoomValue
            Dim iSavedZoomCount As Integer = _iZoomCount
            Try
                'resize the image based on the current zoom value
                Dim iFactor As Integer
                Dim iTempZoomVal As Integer
                If factor = 0 Then
                    Dim fWidthFactor As Single = 0
                    Dim fHeightFactor As Single = 0
                    fWidthFactor = CSng(Me.Width) / CSng(rc.Width)
                    fHeightFactor = CSng(Me.Height) / CSng(rc.Height)
                    Dim fResultFactor As Single = fHeightFactor
                    If fWidthFactor < fHeightFactor Then
                        fResultFactor = fWidthFactor
                    End If
                    Dim iMaxZoomValue As Integer
                    metaPrevZoomValue = m_iCurrentZoomValue
                    If Me.CurrentZoomValue * fResultFactor > 200 Then
                        iMaxZoomValue = 200
                    Else
                        iMaxZoomValue = Convert.ToInt32(Me.CurrentZoomValue * fResultFactor)
                    End If
                    iTempZoomVal = m_iCurrentZoomValue

                    If m_iCurrentZoomValue <= iMaxZoomValue Then
                        'Calculate the incremental zoom factor size
                        While (m_iCurrentZoomValue <= iMaxZoomValue)
                            iTempZoomVal = m_iCurrentZoomValue
                            iFactor = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue += iFactor
                            ZoomCount += 1
                        End While
                        m_iCurrentZoomValue = iTempZoomVal
                        _iZoomCount = ZoomCount - 1
                    Else
                        While (m_iCurrentZoomValue >= iMaxZoomValue)
                            iTempZoomVal = m_iCurrentZoomValue
                            iFactor = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue -= iFactor
                            ZoomCount -= 1
                        End While
                    End If
                    Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    'Create the scratch image and perform the zoom
                    CreateScratchImage()
                    'fix the scroll position when zoom was done
                    FixScrollPositionForZoom()

                    'Calculate image offset
                    metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    'Adjust temp rectangle location for zooming
                    AdjustTempRectangleForZoom()
                    metaOnFirstZOOM = True
                    Dim rcTempRectangleUpdate As Rectangle
                    Dim objOcrTemplateFieldRegion As New PELMEVEL.WebScan.TemplateManagement.OcrTemplateFieldRegion()
                    objOcrTemplateFieldRegion.RegionLocation.X = Convert.ToInt32(rc.X * m_iCurrentZoomValue \ metaPrevZoomValue)
                    objOcrTemplateFieldRegion.RegionLocation.Y = Convert.ToInt32(rc.Y * m_iCurrentZoomValue \ metaPrevZoomValue)
                    objOcrTemplateFieldRegion.RegionLocation.Width = Convert.ToInt32(rc.Width * m_iCurrentZoomValue \ metaPrevZoomValue)
                    objOcrTemplateFieldRegion.RegionLocation.Height = Convert.ToInt32(rc.Height * m_iCurrentZoomValue \ metaPrevZoomValue)
                    rcTempRectangleUpdate = objOcrTemplateFieldRegion.RegionLocation.GetRegionRectangle()


                    Dim ptCenter As New Point((rcTempRectangleUpdate.Left + rcTempRectangleUpdate.Right) \ 2, (rcTempRectangleUpdate.Top + rcTempRectangleUpdate.Bottom) \ 2)
                    ptCenter.Offset(-(Me.ClientSize.Width \ 2), -(Me.ClientSize.Height \ 2))
                    Me.AutoScrollPosition = ptCenter

                    'invalidate the temp rectangle
                    rcTempRectangleUpdate.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
                    Me.Invalidate(rcTempRectangleUpdate, False)
                    Me.Update()

                Else
                    'increment the zoom counter and perform the zoom
                    _iZoomCount += 1
                    metaPrevZoomValue = m_iCurrentZoomValue
                    m_iCurrentZoomValue += factor
                    Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    CreateScratchImage()
                    'fix the scroll position when zoom was done
                    FixScrollPositionForZoom()
                    'Calculate image offset
                    metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    'Adjust temp rectangle location for zooming
                    AdjustTempRectangleForZoom()

                    'invalidate the entire client area
                    Me.Invalidate()
                End If
            Catch
                RestoreZoom(iSavedZoomValue, iSavedZoomCount)
            End Try
        End Sub

        ''' <summary>
        ''' Puts the zoom, zoom count and pipelines back to the values from before a failed zoom, and
        ''' rebuilds the view at that zoom.
        ''' </summary>
        Private Sub RestoreZoom(ByVal iSavedZoomValue As Integer, ByVal iSavedZoomCount As Integer)
            m_iCurrentZoomValue = iSavedZoomValue
            _iZoomCount = iSavedZoomCount
            Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
            Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
            Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
            Redraw()
        End Sub

        'Zooms in on the image by the specified factor.
        'Does not redraw the control, call the update method
        'after this.
        Public Sub ZoomIn(ByVal factor As Integer)
            If metaImage Is Nothing Then
                Exit Sub
            End If

            ' The limit is tested before the step is added, so the result can pass 200 by up to
            ' one step.
            If CurrentZoomValue > 200 Then Exit Sub


            'increment the zoom counter and perform the zoom
            _iZoomCount += 1
            metaPrevZoomValue = m_iCurrentZoomValue
            m_iCurrentZoomValue += factor
            ' Same order as in ZoomIn(rc, factor): scratch image, then scroll range, then centring
            ' offset, then rubber band.
            Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
            Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
            Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue

            'Create the scratch image and perform the zoom
            CreateScratchImage()
            'fix the scroll position when zoom was done
            FixScrollPositionForZoom()
            'Calculate image offset
            metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
            'Adjust temp rectangle location for zooming
            AdjustTempRectangleForZoom()

            'invalidate the entire client area
            Me.Invalidate()
        End Sub


        'Zooms out on the image by the specified factor.
        'Does not redraw the control, call the update method
        'after this.
        Public Sub ZoomOut(ByVal factor As Integer)
            If metaImage Is Nothing Then
                Exit Sub
            End If
            ' The limit is tested before the step is subtracted, so the result can fall below 20
            ' by up to one step.
            If m_iCurrentZoomValue <= 20 Then Exit Sub


            'decrement the zoom counter and perform the zoom
            _iZoomCount -= 1
            metaPrevZoomValue = m_iCurrentZoomValue
            m_iCurrentZoomValue -= factor
            Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
            Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
            Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue

            'Create the scratch image and perform the zoom
            CreateScratchImage()

            'fix the scroll position when zoom was done
            FixScrollPositionForZoom()

            'Calculate image offset
            metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))

            'Adjust temp rectangle location for zooming
            AdjustTempRectangleForZoom()

            'invalidate the entire client area
            metaOnFirstZOOM = True
            Me.Invalidate()
        End Sub

        'Zooms so that the page fits the width of the control
        Public Sub ImageFitToWidthScreen()
            OpenLog()
            Try
                If metaImage Is Nothing Then
                    Exit Sub
                End If

                Dim fWidthFactor As Single = 0
                ' This reduces to Width * 100 / page width: the zoom at which the page width
                ' equals the control width, including any scroll bar. Example: control 1000 and
                ' page 2000 give 50%.
                fWidthFactor = Me.Width * 100.0F / (metaImage.Width * CurrentZoomValue)

                'fit to width.
                metaPrevZoomValue = m_iCurrentZoomValue
                Dim iFitToScreenZoomValue As Integer
                iFitToScreenZoomValue = Convert.ToInt32(CurrentZoomValue * fWidthFactor)
                ' ZoomIn refuses above 200% and ZoomOut at 20% or below, so from those values the
                ' fit does not happen.
                If iFitToScreenZoomValue >= m_iCurrentZoomValue Then
                    ZoomIn(iFitToScreenZoomValue - m_iCurrentZoomValue)
                Else
                    ZoomOut(m_iCurrentZoomValue - iFitToScreenZoomValue)
                End If


            Catch


            Finally

                CloseLog()


            End Try

        End Sub

        Public Sub ResetZoom()
            m_iCurrentZoomValue = 100
            ' metaScratchImage must be set here. Only the value and the scratch image change;
            ' pipeline zoom factors and ZoomCount are left as they were. Only the background
            ' paints until the scratch image is rebuilt.
            metaScratchImage.Dispose()
            metaScratchImage = Nothing
        End Sub

        Private metaTotalWidth As Integer
        Private metaTotalHeight As Integer
        'Creates the scratch image from the original image.
        Private Sub CreateScratchImage()
            If Not (metaScratchImage Is Nothing) Then
                metaScratchImage.Dispose()
            End If
            metaScratchImage = Nothing

            If Not (metaImage Is Nothing) Then
                Dim iNewWidth As Integer = metaImage.Width * CurrentZoomValue \ 100
                Dim iNewHeight As Integer = metaImage.Height * CurrentZoomValue \ 100

                ' Both totals use the previous zoom, so they describe the page as it was shown
                ' before this rebuild. The centring margins below and in ZoomIn refer to that
                ' size.
                metaTotalHeight = metaImage.Height * metaPrevZoomValue \ 100
                metaTotalWidth = metaImage.Width * metaPrevZoomValue \ 100

                ' While the previous page fitted the control it was centred, so that margin is
                ' removed from the rubber band points. AdjustTempRectangleForZoom then rescales
                ' them and adds the new margin. Example: control width 1000 and a previous page
                ' width of 800 take 100 off each X.
                If Me.Width >= metaTotalWidth Then
                    metaLocation.X = Convert.ToInt32(metaLocation.X - (Me.Width - metaTotalWidth) \ 2)
                    metaEndLocation.X = Convert.ToInt32(metaEndLocation.X - (Me.Width - metaTotalWidth) \ 2)

                End If

                If Me.Height >= metaTotalHeight Then
                    metaLocation.Y = Convert.ToInt32(metaLocation.Y - (Me.Height - metaTotalHeight) \ 2)
                    metaEndLocation.Y = Convert.ToInt32(metaEndLocation.Y - (Me.Height - metaTotalHeight) \ 2)
                End If
                ' With m_bRun False no scratch image is made, so only the background is painted
                ' until a later rebuild with it True.
                If m_bRun Then
                    metaScratchImage = New Bitmap(iNewWidth, iNewHeight)
                    Using obGraphic1 As Graphics = Graphics.FromImage(metaScratchImage)
                        ' Low interpolation favours speed over quality when the page is rebuilt
                        ' at each zoom step.
                        obGraphic1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.Low
                        obGraphic1.DrawImage(metaImage, 0, 0, iNewWidth, iNewHeight)
                    End Using
                End If

            End If
        End Sub 'CreateScratchImage
        Public Sub Redraw()
            If metaImage Is Nothing Then
                Exit Sub
            End If
            Try
                ' Previous and current zoom are made equal, so the rebuild keeps the scale and
                ' only re-centres the page and rubber band.
                metaPrevZoomValue = m_iCurrentZoomValue

                'resize the image based on the current zoom value
                CreateScratchImage()

                'fix the scroll position, calculate the image offset and
                'adjust the temp rectangle location
                FixScrollPositionForZoom()
                metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))

                AdjustTempRectangleForZoom()


                'invalidate the entire client area
                metaOnFirstZOOM = True
                Me.Invalidate()
                Me.Update()
            Catch
            End Try
        End Sub
        'Zooms so that the whole page is visible
        Public Sub ImageFitToScreen()
            If metaImage Is Nothing Then
                Exit Sub
            End If

            Try
                'resize the image based on the current zoom value
                m_iCurrentZoomValue = 85
                ' The zoom starts from 85%, or from 100% when the page already fits both ways.
                Dim iWidthFactor As Integer = 0
                Dim iHeightFactor As Integer = 0
                If Me.Width < metaImage.Width Then
                    ' Decimal.Round without a mode rounds halves to even, so a ratio of 2.5 counts
                    ' as 2. A side no larger than the control gives 0.
                    iWidthFactor = Convert.ToInt32(Decimal.Round((CDec(metaImage.Width) / CDec(Me.Width)), 0))
                End If

                If Me.Height < metaImage.Height Then
                    iHeightFactor = Convert.ToInt32(Decimal.Round((CDec(metaImage.Height) / CDec(Me.Height)), 0))
                End If

                'No need to zoom both width and height are bigger than the
                'screen size
                If (iWidthFactor = 0) AndAlso (iHeightFactor = 0) Then
                    m_iCurrentZoomValue = 100
                End If

                ' The larger ratio is the number of zoom-out steps, sized by
                ' CalculateZoomFactor(1), (2) and so on. Example: page 2480x3508 in a 1000x700
                ' control gives ratios 2 and 5. Five steps would be 85-15-15-15-15-25 = 0, below
                ' 5, so 4 steps are used and the zoom ends at 25 with ZoomCount -4.
                Dim iResultFactor As Integer = iHeightFactor
                If iWidthFactor > iHeightFactor Then
                    iResultFactor = iWidthFactor
                End If

                Dim iZoomFactor As Integer = 0
                Dim iPrevZoomValue As Integer = m_iCurrentZoomValue
                While m_iCurrentZoomValue >= 5
                    For iZoomCount As Integer = 1 To iResultFactor
                        iZoomFactor = CalculateZoomFactor(iZoomCount)
                        m_iCurrentZoomValue -= iZoomFactor
                    Next
                    ' Too many steps are retried with one fewer, starting again from the start
                    ' value. At 0 steps the start value is kept.
                    If m_iCurrentZoomValue < 5 Then
                        m_iCurrentZoomValue = iPrevZoomValue
                        iResultFactor -= 1
                    Else
                        Exit While
                    End If
                End While

                _iZoomCount = -1 * iResultFactor
                metaPrevZoomValue = m_iCurrentZoomValue

                'resize the image based on the current zoom value
                Me.metaPipeLine.ZoomFactor = m_iCurrentZoomValue
                Me.metaTempPipeLine.ZoomFactor = m_iCurrentZoomValue
                Me.metaAnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue

                'Create the scratch image and perform the zoom
                CreateScratchImage()

                'fix the scroll position when zoom was done
                FixScrollPositionForZoom()

                'Calculate image offset
                metaImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))

                'Adjust temp rectangle location for zooming
                AdjustTempRectangleForZoom()


                'invalidate the entire client area
                metaOnFirstZOOM = True
                Me.Invalidate()
                Me.Update()
            Catch
            End Try

        End Sub 'ImageFitToScreen
        'Handles the Zoom In menu item.
        Public Sub OnZoomIn(ByVal sender As [Object], ByVal e As EventArgs)
            ' The zoom counter chooses the step.
            Dim iFactor As Integer = CalculateZoomFactor(_iZoomCount)
            ZoomIn(iFactor)
        End Sub

        'Handles the Zoom Out menu item.
        Public Sub OnZoomOut(ByVal sender As [Object], ByVal e As EventArgs)
            ' As for zoom in, the zoom counter chooses the step. A step that would reach 0% or
            ' below is not taken.
            Dim iFactor As Integer = CalculateZoomFactor(_iZoomCount)
            If m_iCurrentZoomValue - iFactor <= 0 Then Exit Sub
            ZoomOut(iFactor)
        End Sub

        'Clears the context menu.
        Private Sub ClearContextMenu()
            Me.ContextMenu.MenuItems.Clear()
        End Sub


        ' Fires the MouseRightClick event.
        Protected Overridable Sub OnRightMouseClick(ByVal e As RightMouseClickEventArgs)
            RaiseEvent RightMouseClick(Me, e)
        End Sub
        ' Fires the mouse left click event.
        Protected Overridable Sub OnLeftMouseClick(ByVal e As LeftMouseClickEventArgs)
            RaiseEvent LeftMouseClick(Me, e)
        End Sub


        'Scroll the image to its original position. The bloody scroll position
        'is relative to the scratch image.
        Private Sub FixScrollPositionForZoom()
            ' With no scratch image the scroll range is left as it was.
            If metaScratchImage Is Nothing Then
                Exit Sub
            End If

            'Change the scroll position to zero.
            Me.AutoScrollMinSize = metaScratchImage.Size
        End Sub 'FixScrollPositionForZoom


        'Handles resizing of the control.
        Private Sub OnControlResize(ByVal sender As Object, ByVal e As EventArgs)
            If metaScratchImage Is Nothing Then
                Exit Sub
            End If

            Dim obContainer As Control = CType(sender, Control)
            Trace.WriteLine("Control resized to " & obContainer.Width.ToString & "x" _
                & obContainer.Height.ToString)
            ' Only the first size seen is recorded. The offset is recalculated without repainting.
            If metaPreviousHeight = 0 AndAlso metaPreviousWidth = 0 Then
                metaPreviousWidth = obContainer.Width
                metaPreviousHeight = obContainer.Height
            End If
            'Calculate image offset
            metaImageOffset = CalculateImageOffset(New Size(obContainer.Width, obContainer.Height))

        End Sub 'OnControlResize


        'Calculates the size of the zoom factor based on the zoom counter.
        ' Lowered the zoom factors at different zoom level in order to search in image more accurtely.
        Public Shared Function CalculateZoomFactor(ByVal iZoomCounter As Integer) As Integer
            ' Step size in zoom percent for a counter: below -20 it is 1, -20..-11 is 2, -10..-6
            ' is 5, -5..-1 is 10, 0..4 is 15, 5..9 is 25, 10..19 is 40, 20..29 is 50, and 30 and
            ' over is 75. Every integer gets a non-zero step.
            Dim iFactor As Integer = 0
            If iZoomCounter < -20 Then
                iFactor = 1
            ElseIf iZoomCounter >= -20 AndAlso iZoomCounter < -10 Then
                iFactor = 2
            ElseIf iZoomCounter >= -10 AndAlso iZoomCounter < -5 Then
                iFactor = 5
            ElseIf iZoomCounter >= -5 AndAlso iZoomCounter < 0 Then
                iFactor = 10
            End If

            If iZoomCounter >= 0 AndAlso iZoomCounter < 5 Then
                iFactor = 15
            ElseIf iZoomCounter >= 5 AndAlso iZoomCounter < 10 Then
                iFactor = 25
            ElseIf iZoomCounter >= 10 AndAlso iZoomCounter < 20 Then
                iFactor = 40
            ElseIf iZoomCounter >= 20 AndAlso iZoomCounter < 30 Then
                iFactor = 50
            ElseIf iZoomCounter >= 30 Then
                iFactor = 75
            End If

            Return iFactor
        End Function 'CalculateZoomFactor

        'Calculates the offset for the image in the control.

        Private Function CalculateImageOffset(ByVal newSize As Size) As Point
            Dim ptOffset As New Point(0, 0)

            'determine if the scrollbars are visible, because doing so
            'determines the actual real estate the client area has
            Dim iImageWidth As Integer = metaScratchImage.Width
            ' Me.Width includes any scroll bar, so adding the bar's size to the image takes it off
            ' the free space. Example: control 1000 wide, page 600 wide and a vertical bar of 17
            ' give an X offset of (1000 - 617) \ 2 = 191.
            If Me.VScroll Then
                iImageWidth += System.Windows.Forms.SystemInformation.VerticalScrollBarWidth
            End If

            Dim iImageHeight As Integer = metaScratchImage.Height
            If Me.HScroll Then
                iImageHeight += System.Windows.Forms.SystemInformation.HorizontalScrollBarHeight
            End If

            ptOffset.X = (newSize.Width - iImageWidth) \ 2
            ptOffset.Y = (newSize.Height - iImageHeight) \ 2

            ' A page larger than the control gets no margin.
            If ptOffset.X < 0 Then
                ptOffset.X = 0
            End If

            If ptOffset.Y < 0 Then
                ptOffset.Y = 0
            End If
            ' metaImageSize is refreshed with every offset. The mouse handlers hit-test and clamp
            ' against it.
            metaImageSize.X = ptOffset.X
            metaImageSize.Y = ptOffset.Y
            metaImageSize.Width = metaScratchImage.Width
            metaImageSize.Height = metaScratchImage.Height
            Return ptOffset
        End Function 'CalculateImageOffset

        'Temp rectangle logic for zoom
        Private Sub AdjustTempRectangleForZoom()
            InvalidateTempRect()

            ' Points are scaled back from the previous zoom and out to the current one, then
            ' shifted by the new centring offset. The old margin was already removed in
            ' CreateScratchImage.
            Dim obLocation As Point = Drawing.DrawingPipeLine.OffsetPointForZoom(metaLocation, -metaPrevZoomValue)
            metaLocation = Drawing.DrawingPipeLine.OffsetPointForZoom(obLocation, m_iCurrentZoomValue)
            metaLocation.Offset(Me.ImageOffset.X, metaImageOffset.Y)

            obLocation = Drawing.DrawingPipeLine.OffsetPointForZoom(metaEndLocation, -metaPrevZoomValue)
            metaEndLocation = Drawing.DrawingPipeLine.OffsetPointForZoom(obLocation, m_iCurrentZoomValue)
            metaEndLocation.Offset(Me.ImageOffset.X, metaImageOffset.Y)
            InvalidateTempRect()
        End Sub

        'revise image rectangle if image is centred and zoomed
        Public Function OffsetRectangleForZoomAndCentering(ByVal rc As Rectangle) As Rectangle
            ' The centring margin is in screen pixels and does not scale, so it is removed before
            ' the zoom is undone.
            Dim obRect As New Rectangle()
            obRect = rc
            obRect.Offset(-metaImageOffset.X, -metaImageOffset.Y)
            obRect = Drawing.DrawingPipeLine.OffsetRectangleForZoom(obRect, -CurrentZoomValue)
            Return obRect
        End Function

        'revise image point if image is centred and zoomed
        Public Function OffsetPointForZoomAndCentering(ByVal pt As Point) As Point
            ' The table area is held in page coordinates, so the mouse handlers convert points
            ' through this before testing them against it.
            Dim obPt As New Point()
            obPt = pt
            obPt.Offset(-metaImageOffset.X, -metaImageOffset.Y)
            obPt = Drawing.DrawingPipeLine.OffsetPointForZoom(obPt, -CurrentZoomValue)
            Return obPt
        End Function

        Private Function OpenLog() As Boolean
            Try
                Return True
            Catch
                Return False
            End Try
        End Function

        Private Function CloseLog() As Boolean
            Dim dtNow As DateTime = DateTime.Now
            Try
                Return True
            Catch
                Return False
            End Try
        End Function

    End Class 'ScrollPictureBox


End Namespace
