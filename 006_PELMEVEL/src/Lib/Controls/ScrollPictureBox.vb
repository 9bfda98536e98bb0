' Shows a page image in a scrollable, zoomable WinForms control on which the user drags selection
' rectangles and turns them into fields, tables and table columns, handing each decision to the
' owning form through events. The source image is kept unchanged, and a scaled scratch bitmap is
' rebuilt at every zoom; OnPaint draws that bitmap shifted by the scroll position and a centering
' offset, then the selection, then the main and analysis pipelines. A left press starts
' rubber-band tracking, moves extend it and auto-scroll past the edges through a timer, and a
' release fills the context menu by asking the owner for items through ClickMenuContext.
' Selections are held in scrolled control coordinates and converted back to unzoomed image
' coordinates before they reach fields, tables or OCR. OCR of a selection runs either inline on
' the page collection or on a thread-pool worker while a modal progress window waits, the two
' threads sharing one processing-state object.
#Region "Imports"

Imports System.ComponentModel
Imports PELMEVEL.Lib.Drawing

#End Region

Namespace [Lib].Controls

    ''' <summary>
    ''' Inherits ScrollableControl so that setting AutoScrollMinSize to the scratch bitmap size
    ''' produces the scroll bars, and AutoScrollPosition, which reads back as negative offsets, is
    ''' used throughout to convert between client and scrolled coordinates.
    ''' </summary>
    Public Class ScrollPictureBox
        Inherits ScrollableControl


#Region "Declarations"

        ''' <summary>
        ''' Path kept only for the ImageFile property; the OCR worker reads m_sCurImageFilePath
        ''' instead.
        ''' </summary>
        Private m_sImageFile As String = ""
        ''' <summary>
        ''' m_obImage is the unscaled source that the control owns; m_obScratchImage is the copy
        ''' scaled to the current zoom that OnPaint actually draws, and it is Nothing before an
        ''' image is set, after ResetZoom, or when m_bRun is False during a rebuild.
        ''' </summary>
        Private m_obImage, m_obScratchImage As System.Drawing.Image
        Private m_bCentreImage As Boolean
        ''' <summary>
        ''' Selection colours: the outline is used while dragging, and the fill, drawn at half
        ''' alpha, after release.
        ''' </summary>
        Private m_TempRectFillColor, m_TempRectOutlineColor As Color
        ''' <summary>
        ''' The three pipelines share zoom factor and offsets. The main one is searched for fields,
        ''' tables and columns; the analysis one allows duplicate rectangles and is cleared after
        ''' each worker recognition; the temporary one follows the zoom but is not rendered by
        ''' OnPaint.
        ''' </summary>
        Private m_PipeLine As New DrawingPipeLine(False)
        Private m_TempPipeLine As New DrawingPipeLine(True)
        Private m_AnalysisPipeLine As New DrawingPipeLine(True)
        ''' <summary>
        ''' Fires every 300 ms while a drag stays outside the client area, so scrolling continues
        ''' while the mouse rests.
        ''' </summary>
        Private m_ScrollTimer As Timers.Timer
        ''' <summary>
        ''' True between the press and release of a rubber-band drag; OnPaint draws an outline while
        ''' it is set and a translucent fill otherwise.
        ''' </summary>
        Private m_RubberBandDrawing As Boolean
        ''' <summary>
        ''' Table being edited, either created as TempTable by OnAddTable or picked up by a right
        ''' click over a table; while it is set, drags are confined to its area and the release menu
        ''' offers saving.
        ''' </summary>
        Private m_Table As DrawingTable
        ''' <summary>
        ''' Object last highlighted by DoCentering; InvalidFocusRect repaints its area and clears
        ''' this reference.
        ''' </summary>
        Private m_LastObjectInFocus As DrawingObject
        Private m_obDocumentPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection
        ''' <summary>
        ''' Press and release corners of the selection in scrolled control coordinates, that is
        ''' client position plus scroll distance, with the centering offset included and the zoom
        ''' not undone. Equal points mean there is no selection.
        ''' </summary>
        Private m_AnchorPnt As New Point
        Private m_DiagonalPnt As New Point

        ''' <summary>
        ''' When True, the next release keeps the diagonal point as it is instead of taking the
        ''' mouse position; OnMouseUpHandler resets it to False on every release.
        ''' </summary>
        Public m_bAutoZoomInRect As Boolean
        ''' <summary>
        ''' Zoom step counter, raised or lowered by each zoom; CalculateZoomFactor turns it into the
        ''' size of the next step in percent.
        ''' </summary>
        Private m_iZoomCount As Integer
        ''' <summary>
        ''' Current zoom in percent of the source image size; 100 shows the image unscaled.
        ''' </summary>
        Public m_iCurrentZoomValue As Integer = 100
        ''' <summary>
        ''' When False, CreateScratchImage still recentres the selection but builds no scratch
        ''' bitmap.
        ''' </summary>
        Public m_bRun As Boolean = True
        ''' <summary>
        ''' The key flags choose zoom on a left press. m_bEraseImageForZoomOut asks the next paint
        ''' to clear the whole control once, so nothing of a larger earlier image stays visible.
        ''' </summary>
        Private m_bCtrlKeyDown, m_bShiftKeyDown, m_bEraseImageForZoomOut As Boolean
        ''' <summary>
        ''' Zoom before the latest change; CreateScratchImage and AdjustTempRectangleForZoom use it
        ''' to undo the old scaling.
        ''' </summary>
        Private m_iPrevZoomValue As Integer = 100
        ''' <summary>
        ''' Centering offset of the image inside the control; it is zero on an axis where the image
        ''' is larger than the control.
        ''' </summary>
        Public m_ImageOffset As New Point
        ''' <summary>
        ''' Control size recorded at the first resize handled while an image is shown.
        ''' </summary>
        Private m_iPrevHeight, m_iPrevWidth As Integer
        ''' <summary>
        ''' Image size at m_iPrevZoomValue, recomputed by CreateScratchImage and used to take the
        ''' old centering margin off the selection and off the zoom rectangle.
        ''' </summary>
        Private m_iImageHeight, m_iImageWidth As Integer
        ''' <summary>
        ''' Client-space rectangle the scratch image occupies, updated by CalculateImageOffset; a
        ''' press outside it starts no drag, and releases are clamped to its right and bottom edges.
        ''' </summary>
        Private m_ImageRect As New System.Drawing.Rectangle
        Public m_sProgressWindowTitle As String = ""
        ''' <summary>
        ''' Single state object shared with the thread-pool worker and reused for every file-based
        ''' recognition.
        ''' </summary>
        Private m_obProcState As New PageProcessingState
        ''' <summary>
        ''' Selection handed to the worker for file-based recognition, already in unzoomed image
        ''' coordinates.
        ''' </summary>
        Private m_obSelRectangle As Rectangle
        ''' <summary>
        ''' Only stored here and returned through EngineType.
        ''' </summary>
        Private m_emType As PELMEVEL.Wrapper.Defines.OcrEngineType
        ''' <summary>
        ''' Row and cell index of the last cell reported through OnCellChange; both are -1 until a
        ''' cell is reported.
        ''' </summary>
        Private lastRow As Int32 = -1
        Private lastCol As Int32 = -1
        ''' <summary>
        ''' Image file that RecognizeImage passes to the OCR engine.
        ''' </summary>
        Private m_sCurImageFilePath As String = ""

        ''' <summary>
        ''' Lets the owner show a named dialog; the handler writes the result, field type and value
        ''' back into the event arguments, which OnAddColumn then reads.
        ''' </summary>
        Friend Sub OnShowDialog(ByVal e As ShowDialogEventArgs)

            RaiseEvent ClickShowDialog(Me, e)

        End Sub

        ''' <summary>
        ''' Raised before a message is shown, so the owner can replace its title or text in the
        ''' arguments.
        ''' </summary>
        Friend Sub OnClickShowMessage(ByVal e As ShowMessageEventArgs)

            RaiseEvent ClickShowMessage(Me, e)

        End Sub

#End Region

#Region "Events and Delegates - Scroll Picture Box"

        Public Event ClickAddField As ClickAddFieldEventHandler
        Public Event ClickAddDataToField As ClickAddDataToFieldEventHandler
        Public Event ClickAddTextToRectangle As ClickAddTextToRectangleEventHandler
        ''' <summary>
        ''' Raised with a point that has the scroll and centering offsets removed but the zoom still
        ''' applied.
        ''' </summary>
        Public Event GetFieldRectByPoint As GetFieldRectByPointEventHandler
        Public Event GetWordByPoint As GetFieldRectByPointEventHandler
        Public Event ClickDeleteField As ClickDeleteFieldEventHandler
        Public Event ClickDeleteColumn As ClickDeleteColumnEventHandler
        Public Event ClickSaveTable As ClickSaveTableEventHandler
        Public Event MouseOnMarkedField As MouseOnMarkedFieldEventHandler
        Public Event MouseOnMarkedColumn As MouseOnMarkedColumnEventHandler
        Public Event LeftMouseClick As LeftMouseClickEventHandler
        Public Event RightMouseClick As RightMouseClickEventHandler
        Public Event ClickMenuContext As ClickMenuContextEventHandler
        Public Event OnLineChange As ScrollableImageBoxLineChangeEventHandle

        Public Event ClickShowDialog As ClickShowDialogEventHandler
        Public Event ClickShowMessage As ClickShowMessageEventHandler


        ''' <summary>
        ''' Hover targets for OnMouseMoveWithoutClickHandler, tested in unzoomed coordinates; while
        ''' an array is Nothing, its change event is never raised.
        ''' </summary>
        Public m_Lines() As PELMEVEL.Engine.Util.LineInfo
        Public Event OnColumnChange As ScrollableImageBoxColumnChangeEventHandle
        Public m_Columns() As PELMEVEL.Engine.Util.ColumnInfo
        Public Event OnCellChange As ScrollableImageBoxCellChangeEventHandle
        Public m_Rows() As PELMEVEL.Engine.Util.RowInfo
#End Region

#Region "Fields"
        ''' <summary>
        ''' Holds the columns marked for the current table; the list is cleared when a table is
        ''' started or finished.
        ''' </summary>
        Private m_obTrainerFieldMgr As TrainerFieldMgr
        ''' <summary>
        ''' Chooses between the invoice and the generic field manager when OnAddColumn decides
        ''' whether a column is an anchor.
        ''' </summary>
        Private m_bIsInvoice As Boolean

#End Region

#Region "Properties"

        ''' <summary>
        ''' Designer constructor. It only registers with the container, so the timer, field manager,
        ''' page collection, paint styles and mouse handlers are set up only by the other
        ''' constructor.
        ''' </summary>
        Public Sub New(ByVal container As System.ComponentModel.IContainer)
            ' Required for Windows.Forms Class Composition Designer support
            container.Add(Me)
            InitializeComponent()

        End Sub

        ''' <summary>
        ''' The licence key goes into a shared global that the OCR calls read, so the key given to
        ''' the most recently constructed instance is the one in use.
        ''' </summary>
        Public Sub New(ByVal sLicKey As String, ByVal bIsInvoice As Boolean)

            m_obTrainerFieldMgr = New TrainerFieldMgr
            m_obDocumentPages = New PELMEVEL.OcrResults.OcrEngineDocumentPageCollection()
            m_bIsInvoice = bIsInvoice
            PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey
            m_ScrollTimer = New Timers.Timer
            m_ScrollTimer.Enabled = False
            m_ScrollTimer.Interval = 300
            ' SynchronizingObject makes Elapsed run on the control's UI thread, so
            ' OnScrollTimedEvent can scroll the control directly.
            m_ScrollTimer.SynchronizingObject = Me
            AddHandler m_ScrollTimer.Elapsed, AddressOf OnScrollTimedEvent
            ' With these styles the background is never erased separately, so OnPaint must fill
            ' every clip rectangle itself, which it does with AliceBlue.
            SetStyle(ControlStyles.Opaque, True)
            SetStyle(ControlStyles.UserPaint, True)
            SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            InitializeComponent()
            ' The menu starts empty; items are added only by the owner in response to
            ' ClickMenuContext.
            Me.ContextMenu = New ContextMenu
            m_bCentreImage = True
            m_TempRectFillColor = Color.Cyan
            m_TempRectOutlineColor = Color.Red
            m_AnalysisPipeLine.Rectangles.AllowDuplicates = True
            ' The delegates are kept in fields because RemoveHandler detaches only the same
            ' instances that were attached.
            m_MouseDown = AddressOf Me.OnMouseDownHandler
            m_MouseMove = AddressOf Me.OnMouseMoveHandler
            m_MouseMoveNoClick = AddressOf Me.OnMouseMoveWithoutClickHandler
            m_MouseUp = AddressOf Me.OnMouseUpHandler
            m_doubleMouseClick = AddressOf Me.OnMouseDoubleClick


            ' Hover tracking stays attached for the control's lifetime; the press,
            ' move-with-button and release handlers are attached and removed as images and drags
            ' come and go.
            AddHandler MouseMove, m_MouseMoveNoClick

        End Sub

        ' The owner is asked for the context menu once its handlers can be attached.
        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, "Initialize", ""))
        End Sub

        Public Property FieldMgr() As TrainerFieldMgr
            Get
                Return m_obTrainerFieldMgr
            End Get

            Set(ByVal Value As TrainerFieldMgr)
                m_obTrainerFieldMgr = Value
            End Set

        End Property

        Public Property EngineType() As PELMEVEL.Wrapper.Defines.OcrEngineType
            Get
                Return m_emType
            End Get

            Set(ByVal Value As PELMEVEL.Wrapper.Defines.OcrEngineType)
                m_emType = Value
            End Set
        End Property

        Public Property DocumentPages() As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection
            Get
                Return m_obDocumentPages
            End Get
            Set(ByVal Value As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection)
                m_obDocumentPages = Value
            End Set
        End Property

        Public Property Table() As DrawingTable
            Get
                Return Me.m_Table
            End Get

            Set(ByVal value As DrawingTable)
                m_Table = value
            End Set
        End Property

        ''' <summary>
        ''' TempRectangle is in scrolled coordinates; adding AutoScrollPosition, which is negative
        ''' when scrolled, gives the client coordinates that Invalidate needs.
        ''' </summary>
        Private Sub InvalidateTempRect()

            Dim rc As Rectangle = TempRectangle
            rc.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
            Invalidate(rc, False)

        End Sub

        ''' <summary>
        ''' Sets both corners from outside and repaints the new selection's area; the area of the
        ''' old selection is not invalidated here.
        ''' </summary>
        Public Sub InvalidateTempRect(ByVal AnchorPnt As Point, ByVal DiagonalPnt As Point)

            m_AnchorPnt = AnchorPnt
            m_DiagonalPnt = DiagonalPnt
            Dim rc As Rectangle = TempRectangle
            rc.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
            Invalidate(rc, False)

        End Sub

        ''' <summary>
        ''' The focused object's area is in unzoomed image coordinates, so it is scaled to the zoom
        ''' and shifted by the centering offset and the scroll before repainting. The reference is
        ''' cleared on every call.
        ''' </summary>
        Public Sub InvalidFocusRect()
            If m_LastObjectInFocus Is Nothing = False Then
                Dim rc As Rectangle = DrawingPipeLine.OffsetRectangleForZoom(m_LastObjectInFocus.Area, CurrentZoomValue)
                m_LastObjectInFocus = Nothing
                rc.Offset(m_ImageOffset.X, m_ImageOffset.Y)
                rc.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
                Invalidate(rc, False)
            End If
        End Sub

        ''' <summary>
        ''' AutoScrollPosition reads back negative but is set with positive distances, hence the
        ''' negation. For example, at (-100, -40) a call Scroll(5, 0) sets (105, 40). Exceptions
        ''' from setting the position are swallowed.
        ''' </summary>
        Public Sub Scroll(ByVal x As Integer, ByVal y As Integer)
            If x = 0 AndAlso y = 0 Then
                Exit Sub
            End If

            Try
                Dim po As Point
                po = Me.AutoScrollPosition
                po = New Point(-po.X + x, -Me.AutoScrollPosition.Y + y)
                AutoScrollPosition = po
            Catch
            End Try
        End Sub

        Public Property CurImageFilePath() As String

            Get
                Return m_sCurImageFilePath
            End Get

            Set(ByVal Value As String)
                m_sCurImageFilePath = Value
            End Set

        End Property

        Public ReadOnly Property PipeLine() As DrawingPipeLine
            Get
                Return m_PipeLine

            End Get
        End Property

        Public ReadOnly Property TempPipeLine() As DrawingPipeLine
            Get
                Return m_TempPipeLine

            End Get
        End Property


        Public ReadOnly Property AnalysisPipeLine() As DrawingPipeLine
            Get
                Return m_AnalysisPipeLine

            End Get
        End Property

        Public Property CurrentZoomValue() As Integer
            Get
                Return m_iCurrentZoomValue
            End Get
            Set(ByVal Value As Integer)
                m_iCurrentZoomValue = Value
            End Set
        End Property

        Public Property ZoomCount() As Integer
            Get
                Return m_iZoomCount
            End Get
            Set(ByVal Value As Integer)
                m_iZoomCount = Value
            End Set
        End Property


        Public ReadOnly Property ImageOffset() As Point
            Get
                Return m_ImageOffset
            End Get
        End Property

        Public Property CentreImage() As Boolean
            Get
                Return m_bCentreImage
            End Get
            Set(ByVal Value As Boolean)
                m_bCentreImage = Value
            End Set
        End Property

        Public Property TemporaryRectangleFillColor() As Color
            Get
                Return m_TempRectFillColor
            End Get
            Set(ByVal Value As Color)
                m_TempRectFillColor = Value
            End Set
        End Property

        Public Property TemporaryRectangleOutlineColor() As Color
            Get
                Return m_TempRectOutlineColor
            End Get
            Set(ByVal Value As Color)
                m_TempRectOutlineColor = Value
            End Set
        End Property

        Public Property ImageFile() As String
            Get
                Return m_sImageFile
            End Get
            Set(ByVal Value As String)
                m_sImageFile = Value
            End Set
        End Property

        Public Property Image() As System.Drawing.Image
            Get
                Return m_obImage
            End Get
            Set(ByVal Value As System.Drawing.Image)

                ' The control takes ownership of the assigned image and disposes it, together with
                ' its scratch copy, when it is replaced or cleared; the same image set again is kept.
                If m_obImage Is Nothing = False AndAlso m_obImage Is Value = False Then
                    m_obImage.Dispose()
                End If
                If m_obScratchImage Is Nothing = False Then
                    m_obScratchImage.Dispose()
                End If
                m_obImage = Nothing
                m_obScratchImage = Nothing

                ' Without an image the press and double-click handlers are detached, so no drag or
                ' word lookup can start; the flag keeps them from being attached or detached
                ' twice.
                If Value Is Nothing Then

                    AutoScroll = False
                    If m_bHasAddedMouseDown Then

                        RemoveHandler MouseDown, m_MouseDown
                        RemoveHandler MouseDoubleClick, m_doubleMouseClick
                        m_bHasAddedMouseDown = False

                    End If
                Else

                    m_obImage = Value
                    ' The scratch copy starts as a plain clone at 100%, which matches the zoom
                    ' that ResetValuesForNewImage sets next.
                    m_obScratchImage = DirectCast(m_obImage.Clone(), System.Drawing.Image)
                    ResetValuesForNewImage()
                    AutoScroll = True
                    ' The scroll range is the unscaled image size until a zoom rebuilds the
                    ' scratch bitmap.
                    AutoScrollMinSize = m_obImage.Size
                    Invalidate()
                    If m_bHasAddedMouseDown = False Then

                        AddHandler MouseDown, m_MouseDown
                        AddHandler MouseDoubleClick, m_doubleMouseClick
                        m_bHasAddedMouseDown = True

                    End If
                End If
            End Set
        End Property

        ''' <summary>
        ''' Zoom, step counter, selection corners and offsets return to 100% and zero in all three
        ''' pipelines, so overlays line up with the new unscaled image; m_iPrevZoomValue is left
        ''' unchanged.
        ''' </summary>
        Private Sub ResetValuesForNewImage()
            m_AnchorPnt = New Point(0, 0)
            m_DiagonalPnt = New Point(0, 0)
            m_ImageOffset = New Point(0, 0)
            m_iZoomCount = 0
            m_iCurrentZoomValue = 100
            m_PipeLine.ZoomFactor = 100
            m_AnalysisPipeLine.ZoomFactor = 100
            m_TempPipeLine.ZoomFactor = 100
            m_PipeLine.XOffset = 0
            m_AnalysisPipeLine.XOffset = 0
            m_TempPipeLine.XOffset = 0
            m_PipeLine.YOffset = 0
            m_AnalysisPipeLine.YOffset = 0
            m_TempPipeLine.YOffset = 0
        End Sub

        ''' <summary>
        ''' Normalised from the two corners whichever way the drag went; for example, anchor (50,
        ''' 80) and diagonal (20, 30) give X 20, Y 30, width 30 and height 50.
        ''' </summary>
        Public ReadOnly Property TempRectangle() As Rectangle
            Get
                Return MakeRect(m_AnchorPnt, m_DiagonalPnt)
            End Get
        End Property

#End Region

#Region "Public Properties - Context Menu Events"

        ''' <summary>
        ''' True only while an image is shown and the given item is in the context menu that the
        ''' owner filled for the last click.
        ''' </summary>
        Public Function CanAddField(ByVal obMenuItem As MenuItem) As Boolean
            If m_obScratchImage Is Nothing Then
                Return False
            End If
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function

        Public Function CanAddTable(ByVal obMenuItem As MenuItem) As Boolean
            If m_obScratchImage Is Nothing Then
                Return False
            End If
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function

        ''' <summary>
        ''' Unlike the two checks above, this one and the next do not require an image.
        ''' </summary>
        Public Function CanSaveTable(ByVal obMenuItem As MenuItem) As Boolean
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function

        Public Function CanAddColumn(ByVal obMenuItem As MenuItem) As Boolean
            Return Me.ContextMenu.MenuItems.Contains(obMenuItem)
        End Function

#End Region

#Region "Private members - get coordinates, key handler"

        ''' <summary>
        ''' Gives the scroll step per axis for a point in client coordinates: 0 inside, 5 pixels
        ''' just outside, 20 when more than 20 pixels outside, and negative towards the left or top.
        ''' For example, X = -30 with the left edge at 0 gives -5, then -20 because 30 exceeds 20. A
        ''' point exactly on the right or bottom edge counts as inside.
        ''' </summary>
        Private Sub GetDeltaMovementOutsidePictureBox(ByVal pnt As Point, ByRef x As Integer, ByRef y As Integer)

            'Have we gone beyond the top or bottom edge of
            'the picture box. If yes then find amount to scroll
            Dim BORDER_TOLERANCE As Integer, INCOMPLETE_SCROLL_MOVEMENT As Integer, SCROLL_MULTIPLIER As Integer

            BORDER_TOLERANCE = 20
            INCOMPLETE_SCROLL_MOVEMENT = 5
            SCROLL_MULTIPLIER = 4

            x = 0
            y = 0


            If pnt.X < Me.ClientRectangle.Left Then
                x = -INCOMPLETE_SCROLL_MOVEMENT
                If Me.ClientRectangle.Left - pnt.X > BORDER_TOLERANCE Then
                    x = x * SCROLL_MULTIPLIER
                End If

            ElseIf pnt.X > Me.ClientRectangle.Right Then
                x = INCOMPLETE_SCROLL_MOVEMENT
                If pnt.X - Me.ClientRectangle.Right > BORDER_TOLERANCE Then
                    x = x * SCROLL_MULTIPLIER
                End If
            End If


            If pnt.Y < Me.ClientRectangle.Top Then
                y = -INCOMPLETE_SCROLL_MOVEMENT
                If Me.ClientRectangle.Top - pnt.Y > BORDER_TOLERANCE Then
                    y = y * SCROLL_MULTIPLIER
                End If
            ElseIf pnt.Y > Me.ClientRectangle.Bottom Then
                y = INCOMPLETE_SCROLL_MOVEMENT
                If pnt.Y - Me.ClientRectangle.Bottom > BORDER_TOLERANCE Then
                    y = y * SCROLL_MULTIPLIER
                End If
            End If

        End Sub

        ''' <summary>
        ''' Move and release handlers are attached only for a drag, so plain moves do not resize the
        ''' selection; stopping also disables the scroll timer. Each activation needs one matching
        ''' deactivation, since two AddHandler calls would attach the handler twice.
        ''' </summary>
        Private Sub ActivateMouseTracking(ByVal activate As Boolean)

            If activate Then
                AddHandler MouseMove, m_MouseMove
                AddHandler MouseUp, m_MouseUp
            Else
                RemoveHandler MouseMove, m_MouseMove
                RemoveHandler MouseUp, m_MouseUp
                m_ScrollTimer.Enabled = False
            End If
            m_RubberBandDrawing = activate

        End Sub

        ''' <summary>
        ''' Takes the smaller and larger coordinate on each axis, so the rectangle never has a
        ''' negative size.
        ''' </summary>
        Private Function MakeRect(ByRef pnt1 As Point, ByRef pnt2 As Point) As Rectangle


            Dim left, right, top, bottom As Integer

            left = If(pnt1.X < pnt2.X, pnt1.X, pnt2.X)
            right = If(pnt1.X > pnt2.X, pnt1.X, pnt2.X)
            top = If(pnt1.Y < pnt2.Y, pnt1.Y, pnt2.Y)
            bottom = If(pnt1.Y > pnt2.Y, pnt1.Y, pnt2.Y)
            Return Rectangle.FromLTRB(left, top, right, bottom)


        End Function


#End Region

#Region "Protected overrides - OnMouseDown, OnMouseUp"

        ''' <summary>
        ''' The menu is emptied on every press, so only the entries for this click remain.
        ''' </summary>
        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)

            Me.ContextMenu.MenuItems.Clear()

            If e.Button = MouseButtons.Left Then

                ' Ctrl or Shift with a left press zooms and returns before the base call, so the
                ' MouseDown event, and with it the rubber-band handler, does not run for that
                ' press.
                If m_bCtrlKeyDown AndAlso Not m_bShiftKeyDown Then

                    OnZoomIn(Me, e)
                    Exit Sub
                ElseIf Not m_bCtrlKeyDown AndAlso m_bShiftKeyDown Then
                    OnZoomOut(Me, e)
                    Exit Sub

                End If
                ' The owner hears about the click first; the base call then raises MouseDown,
                ' which starts the drag in OnMouseDownHandler.
                OnLeftMouseClick(New LeftMouseClickEventArgs(New Point(e.X - AutoScrollPosition.X, e.Y - AutoScrollPosition.Y)))
                MyBase.OnMouseDown(e)

            ElseIf e.Button = MouseButtons.Right Then

                ' A right press never calls the base handler, so it starts no drag and leaves the
                ' current selection in place.
                OnRightMouseClick(New RightMouseClickEventArgs(New Point(e.X - AutoScrollPosition.X, e.Y - AutoScrollPosition.Y)))
                Me.ContextMenu.MenuItems.Clear()
                Dim pnt As Point = New Point(e.X - AutoScrollPosition.X, e.Y - AutoScrollPosition.Y)
                ' The hit tests use image coordinates at the current zoom: scroll and centering
                ' offset are removed, but the zoom is not undone.
                pnt.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)

                Dim rect As DrawingRectangle
                rect = Me.m_PipeLine.FindDrawRectangle(pnt.X, pnt.Y)

                ' With no table active, a right click over a table makes that table the active one
                ' for later column and save commands.
                If m_Table Is Nothing Then
                    m_Table = Me.m_PipeLine.FindDrawTable(pnt.X, pnt.Y)
                End If

                RaiseEvent GetFieldRectByPoint(Me, New GetFieldRectByPointEventArgs(pnt))
                If Not rect Is Nothing Then

                    ' The click is on the active table itself: adding a column is offered when a
                    ' selection exists, and deleting one when the table has columns.
                    If rect Is m_Table Then

                        If Not Me.TempRectangle.IsEmpty Then

                            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_COLUMN_FLD, ""))

                        End If
                        If Me.m_Table.Columns.Count > 0 Then

                            RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_DELETE_COLUMN_FLD, ""))

                        End If

                    Else

                        ' The click is on a marked field. Errors from the owner's handler are
                        ' ignored, so the delete entry for that field is still offered.
                        Try
                            RaiseEvent MouseOnMarkedField(Me, New MouseOnMarkedFieldEventArgs(rect.ObjectId, New Point(e.X, e.Y)))
                        Catch
                        End Try
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_DELETE_FLD, rect.ObjectId))

                    End If


                ElseIf Not m_Table Is Nothing Then

                    Dim obColumn As DrawingColumn
                    obColumn = m_PipeLine.FindDrawColumn(pnt.X, pnt.Y)

                    If Not obColumn Is Nothing Then

                        RaiseEvent MouseOnMarkedColumn(Me, New MouseOnMarkedFieldEventArgs(obColumn.ObjectId, New Point(e.X, e.Y)))

                    End If

                    Dim obTable As DrawingTable
                    obTable = m_PipeLine.FindDrawTable(pnt.X, pnt.Y)

                    If Not obTable Is Nothing Then
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_DELETE_TABLE_SECTION, obTable.ObjectId))
                    End If

                    If Not Me.TempRectangle.IsEmpty Then

                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_COLUMN_TABLE, ""))

                    End If

                    If Me.m_Table.Columns.Count > 0 Then

                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_DELETE_COLUMN_TABLE, ""))

                    End If

                ElseIf Not TempRectangle.IsEmpty Then

                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_DATA_FIELD, ""))

                    If Me.PipeLine.Tables.Count = 0 Then
                        RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_TEXT_BASED_FIELD, ""))
                    End If

                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ZOOM_IN, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ZOOM_OUT, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_IMAGE_RETAIN_ZOOM, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_FIT_SCREEN, ""))
                End If

            End If

        End Sub

        ''' <summary>
        ''' Only a left release reaches the base handler, so only a left release raises MouseUp and
        ''' ends a drag.
        ''' </summary>
        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            If e.Button = MouseButtons.Left Then
                MyBase.OnMouseUp(e)
            End If
        End Sub

#End Region

#Region "Public Events - Menu Clicks"

        ''' <summary>
        ''' ClickDeleteFieldEvent is the hidden backing field of ClickDeleteField and is Nothing
        ''' while no handler is attached. The field name is cut out of the menu caption; for
        ''' example, Delete "Total" from template gives Total. The menu is cleared whether or not
        ''' the event is raised.
        ''' </summary>
        Public Sub OnDeleteField(ByVal menuItem As MenuItem)

            If Not (ClickDeleteFieldEvent Is Nothing) AndAlso Not (menuItem Is Nothing) Then

                Dim sText As String
                sText = menuItem.Text.Replace("Delete """, "")
                sText = sText.Replace(""" from template", "")

                RaiseEvent ClickDeleteField(Me, New DeleteFieldEventArgs(sText))

            End If
            Me.ContextMenu.MenuItems.Clear()

        End Sub

        ''' <summary>
        ''' Works like OnDeleteField, but for table columns, with the caption ending in from table.
        ''' </summary>
        Public Sub OnDeleteColumn(ByVal menuItem As MenuItem)

            If Not (ClickDeleteColumnEvent Is Nothing) AndAlso Not (menuItem Is Nothing) Then

                Dim sText As String
                sText = menuItem.Text.Replace("Delete """, "")
                sText = sText.Replace(""" from table", "")

                RaiseEvent ClickDeleteColumn(Me, New DeleteFieldEventArgs(sText))

            End If
            Me.ContextMenu.MenuItems.Clear()

        End Sub

        ''' <summary>
        ''' Without arguments no text is recognised, because the field name is empty, and page 1 is
        ''' passed.
        ''' </summary>
        Public Sub OnAddField()

            _AddKeyField("", 1, False, False)

        End Sub

        Public Sub OnAddField(ByVal sField As String, ByVal iPageNumber As Int32, ByVal bSkip As Boolean)

            _AddKeyField(sField, iPageNumber, bSkip, False)

        End Sub

        Public Sub OnAddField(ByVal sField As String, ByVal iPageNumber As Int32, ByVal bSkip As Boolean, ByVal bUseFile As Boolean)

            _AddKeyField(sField, iPageNumber, bSkip, bUseFile)

        End Sub

        Public Sub OnAddField(ByVal sField As String, ByVal iPageNumber As Int32)

            _AddKeyField(sField, iPageNumber, False, False)

        End Sub

        ''' <summary>
        ''' With bSkip the owner gets an empty rectangle and no text, and the menu is cleared at
        ''' once; this path does not check whether a handler is attached.
        ''' </summary>
        Private Sub _AddKeyField(ByVal sFieldname As String, ByVal iPageNumber As Int32, ByVal bSkip As Boolean, ByVal bUseFile As Boolean)
            If bSkip Then

                RaiseEvent ClickAddField(Me, New AddFieldEventArgs(New Rectangle, sFieldname, ""))
                Me.ContextMenu.MenuItems.Clear()
                Exit Sub

            Else

                If Not (ClickAddFieldEvent Is Nothing) Then

                    ' The selection is moved from screen to unzoomed image coordinates: the
                    ' centering offset is removed, and when the zoom is not 100 it is undone by
                    ' passing it negated.
                    Dim rc As New Rectangle
                    rc = Me.TempRectangle
                    rc.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)
                    If CurrentZoomValue <> 100 Then
                        rc = DrawingPipeLine.OffsetRectangleForZoom(rc, -CurrentZoomValue)
                    End If
                    Dim sResult As String
                    sResult = ""

                    ' Text is read only for a named field; bUseFile chooses worker-based
                    ' recognition of m_sCurImageFilePath over the page collection held by the
                    ' control.
                    If sFieldname <> "" Then
                        If bUseFile Then
                            sResult = VerifyFRImage(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey, rc, iPageNumber)
                        Else
                            sResult = VerifyImage(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey, rc, iPageNumber)
                        End If
                    End If

                    RaiseEvent ClickAddField(Me, New AddFieldEventArgs(rc, sFieldname, sResult))

                End If

            End If

            ' The menu is kept while a selection is still present, so the remaining entries for
            ' that selection stay available.
            If Me.TempRectangle.IsEmpty Then
                Me.ContextMenu.MenuItems.Clear()
            End If

        End Sub


        Public Sub OnAddTable()

            OnAddTable(False)

        End Sub

        ''' <summary>
        ''' Starts a new table over the selection. The table gets the id TempTable, a blue
        ''' translucent fill and an area in unzoomed image coordinates, and it is added to the main
        ''' pipeline with the caller's intersection choice. The selection and any columns marked for
        ''' a previous table are then cleared.
        ''' </summary>
        Public Sub OnAddTable(ByVal bCanIntersect As Boolean)

            m_Table = New PELMEVEL.Lib.Drawing.DrawingTable()
            m_Table.DrawType = RectangleDrawType.Filled Or RectangleDrawType.Transparent
            m_Table.FillColor = Color.Blue
            m_Table.ObjectId = "TempTable"
            Dim rc As New Rectangle
            rc = Me.TempRectangle
            rc.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)
            rc = DrawingPipeLine.OffsetRectangleForZoom(rc, -CurrentZoomValue)
            m_Table.Area = rc
            Me.m_PipeLine.AddDrawRectangle(m_Table, bCanIntersect)
            DeleteTempRectangle()
            m_obTrainerFieldMgr.CurrentMarkedColumns.Clear()

        End Sub

        ''' <summary>
        ''' The owner shows the column editor through ClickShowDialog, and nothing changes unless
        ''' the returned ReturnCode is OK. On OK the column is named after the returned value, given
        ''' the returned data type and placed over the selection in unzoomed image coordinates.
        ''' </summary>
        Public Sub OnAddColumn()

            Dim obEventArgs As New ShowDialogEventArgs("TemplateTableColumnEditor", m_Table)
            OnShowDialog(obEventArgs)
            If obEventArgs.ReturnCode <> System.Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If
            Dim eFieldType As PELMEVEL.TemplateManagement.OcrFieldDataType = obEventArgs.FieldType
            Dim sFieldData As String = obEventArgs.ActionValue


            Dim column As PELMEVEL.Lib.Drawing.DrawingColumn
            column = New PELMEVEL.Lib.Drawing.DrawingColumn(m_Table)
            column.DrawType = PELMEVEL.Lib.Drawing.RectangleDrawType.Transparent Or PELMEVEL.Lib.Drawing.RectangleDrawType.Filled
            column.FillColor = Color.Yellow
            column.ObjectId = sFieldData
            column.Area = Me.OffsetRectangleForZoomAndCentering(TempRectangle)
            Try
                ' The column is added first, so a column rejected for overlapping raises
                ' DrawingRectangleIntersectException before any template region is recorded.
                m_Table.Columns.Add(column)

                Dim obColumnFld As New PELMEVEL.TemplateManagement.OcrTemplateColumnRegion
                obColumnFld.ColumnField.Name = column.ObjectId
                obColumnFld.TemplateRegionProperties.Name = obColumnFld.ColumnField.Name
                obColumnFld.IsAnchor = obColumnFld.ColumnField.IsAnchor
                ' Whether the column is an anchor is decided from the column name by the invoice
                ' or the generic field manager, replacing the flag copied from ColumnField.
                If m_bIsInvoice Then
                    Dim obFieldMgr As New PELMEVEL.TrainerLib.InvoiceFieldMgr
                    obColumnFld.IsAnchor = obFieldMgr.IsAnchorColumn(sFieldData)

                Else
                    Dim obFieldMgr As New PELMEVEL.TrainerLib.GenericFieldMgr
                    obColumnFld.IsAnchor = obFieldMgr.IsAnchorColumn(sFieldData)
                End If
                obColumnFld.ColumnField.FieldDataType = eFieldType
                ' The template file is written from RegionField, so it carries the column's name and type too.
                obColumnFld.RegionField.Name = obColumnFld.ColumnField.Name
                obColumnFld.RegionField.FieldDataType = eFieldType
                ' RegionLocation takes the column area, which is already unzoomed.
                obColumnFld.RegionLocation.From(column.Area)

                m_obTrainerFieldMgr.CurrentMarkedColumns.Add(obColumnFld)

            Catch ex As DrawingRectangleIntersectException
                Trace.WriteLine(ex.Message, "Error")
                ' The owner may replace the message text through ClickShowMessage before the box
                ' is shown.
                Dim e1 As ShowMessageEventArgs = New ShowMessageEventArgs("Message", "Intersecting columns")
                OnClickShowMessage(e1)

                MessageBox.Show(Me, e1.Message, e1.MessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                column = Nothing

            End Try

            ' The selection is cleared on success and on rejection alike.
            DeleteTempRectangle()

        End Sub

        ''' <summary>
        ''' The owner saves the table first. Afterwards the control keeps the table only if its id
        ''' is still TempTable; otherwise it drops the table, its marked columns and the menu. The
        ''' event is raised even when m_Table is Nothing.
        ''' </summary>
        Public Sub OnSaveTable()

            RaiseEvent ClickSaveTable(Me, New SaveTableEventArgs(m_Table))

            If m_Table Is Nothing OrElse m_Table.ObjectId <> "TempTable" Then
                m_Table = Nothing
                m_obTrainerFieldMgr.CurrentMarkedColumns.Clear()
                Me.ContextMenu.MenuItems.Clear()
            End If

        End Sub

        ''' <summary>
        ''' With bStopTable False, the table and its marked columns are always kept after the owner
        ''' has saved.
        ''' </summary>
        Public Sub OnSaveTable(ByVal bStopTable As Boolean)

            RaiseEvent ClickSaveTable(Me, New SaveTableEventArgs(m_Table))

            If bStopTable Then
                If m_Table Is Nothing OrElse m_Table.ObjectId <> "TempTable" Then
                    m_Table = Nothing
                    m_obTrainerFieldMgr.CurrentMarkedColumns.Clear()
                    Me.ContextMenu.MenuItems.Clear()
                End If
            End If

        End Sub

        ''' <summary>
        ''' Runs OCR on one rectangle of a page from the control's page collection. A negative page
        ''' returns empty text without creating an engine. Text is returned only when the engine
        ''' yields exactly one field; any exception leaves the text empty, and the engine is
        ''' disposed in every case.
        ''' </summary>
        Private Function VerifyImage(ByVal sLicKey As String, ByVal rc As Rectangle, ByVal iPageNumber As Int32) As String

            If iPageNumber < 0 Then
                Return ""
            End If

            Dim ibmEngine As OcrEngine
            ibmEngine = New OcrEngine(sLicKey, PELMEVEL.Wrapper.Defines.OcrEngineType.NotSet)

            Dim sBuffer As String = ""
            Try
                Dim results As OcrResults.OcrEngineProcessingResults
                results = ibmEngine.ProcessRectangle(m_obDocumentPages, iPageNumber, rc)

                If results.Fields.Count = 1 Then
                    sBuffer = results.Fields.Item(0).Value
                End If

            Catch
            Finally
                ibmEngine.Dispose()
            End Try
            Return sBuffer

        End Function

        ''' <summary>
        ''' Runs file-based OCR on one rectangle, on a worker thread behind a modal progress window.
        ''' The rectangle is stored in m_obSelRectangle for the worker, DoImageRecognition returns
        ''' once the window closes, and the text of the first field in the shared results is
        ''' returned. Any exception, including results without fields, is swallowed and gives empty
        ''' text.
        ''' </summary>
        Private Function VerifyFRImage(ByVal sLicKey As String, ByVal rc As Rectangle, ByVal iPageNumber As Int32) As String
            Dim obDocFREngine As OcrEngine
            obDocFREngine = New OcrEngine(sLicKey)
            Dim sBuffer As String = ""
            Try
                obDocFREngine.LoadEngine()
                SetupOcrEngineEvents(obDocFREngine)

                Dim results As New OcrResults.OcrEngineProcessingResults
                m_obSelRectangle = rc
                DoImageRecognition(sLicKey, obDocFREngine, iPageNumber)
                results = m_obProcState.ProcResults
                m_obProcState.Progress.Dispose()

                If Not results Is Nothing Then
                    sBuffer = results.Fields(0).Value
                End If
            Catch
            Finally
                obDocFREngine.LoadEngine()
                obDocFREngine.Dispose()
            End Try
            Return sBuffer

        End Function

        ''' <summary>
        ''' Progress events from the engine are routed to OnOcrLibProcessing.
        ''' </summary>
        Private Sub SetupOcrEngineEvents(ByVal obOcrEngine As OcrEngine)
            AddHandler obOcrEngine.OcrLibProcessing, AddressOf OnOcrLibProcessing
        End Sub

        ''' <summary>
        ''' The owner may rewrite the text through ClickShowMessage. The progress window is updated
        ''' only once its handle exists, so events that arrive before the window is shown change
        ''' nothing on screen.
        ''' </summary>
        Public Sub OnOcrLibProcessing(ByVal sender As Object, ByVal e As OCRLibProcessingEventArgs)

            Dim sMessageCaption As String = ""
            Dim sMessageBody As String = "End processing"
            Dim obEventArgs As ShowMessageEventArgs = New ShowMessageEventArgs(sMessageCaption, sMessageBody)
            OnClickShowMessage(obEventArgs)
            If Not m_obProcState Is Nothing AndAlso Not m_obProcState.Progress Is Nothing AndAlso m_obProcState.Progress.IsHandleCreated Then
                DirectCast(m_obProcState.Progress, IProgressCallback).StepTo(e.Step)
                DirectCast(m_obProcState.Progress, IProgressCallback).SetText(obEventArgs.Message)
            End If
        End Sub

        ''' <summary>
        ''' Fills the shared state, queues the worker and shows the progress window modally;
        ''' ShowDialog blocks this thread until the window is closed.
        ''' </summary>
        Private Sub DoImageRecognition(ByVal sLicKey As String, ByVal obEngine As OcrEngine, ByVal iPageNumber As Int32)

            Dim sMessageCaption As String = m_sProgressWindowTitle
            Dim sMessageBody As String = ""
            Dim obEventArgs As ShowMessageEventArgs = New ShowMessageEventArgs(sMessageCaption, sMessageBody)
            Dim obWnd As ProgressWindow = New ProgressWindow

            obWnd.Title = obEventArgs.MessageTitle
            m_obProcState.Engine = obEngine
            m_obProcState.Progress = obWnd
            m_obProcState.PageNumber = iPageNumber
            ' Use thread pool for this.
            ' .NET Framework thread pool is designed to enable better performance
            ' in situations when thread management or self-disposing threads might
            ' create performance and resource usage problems.

            System.Threading.ThreadPool.QueueUserWorkItem(New System.Threading.WaitCallback(AddressOf RecognizeImage), m_obProcState)
            obWnd.ShowDialog()

        End Sub

        ''' <summary>
        ''' Runs on a thread-pool thread. The progress range is set to 0 through 11, the stored file
        ''' page is recognised inside the stored selection, and clearing the analysis pipeline is
        ''' marshalled to the UI thread with Invoke because the pipeline belongs to the control. End
        ''' is called in Finally, so the progress window finishes even after a failure.
        ''' </summary>
        Private Sub RecognizeImage(ByVal obState As Object)

            Dim obProcState As PageProcessingState = obState
            Dim obProgress As IProgressCallback = obProcState.Progress

            Try
                obProgress.Begin(0, 11)
                obProcState.ProcResults = obProcState.Engine.ProcessRectangle(m_sCurImageFilePath, obProcState.PageNumber, m_obSelRectangle)
                Me.Invoke(New MethodInvoker(AddressOf m_AnalysisPipeLine.Clear))
            Catch Exception As System.Threading.ThreadAbortException
                ' May happen when user presses Stop button.
            Catch Exception As System.Threading.ThreadInterruptedException
                ' May someday happen if we'll use Thread.Interrupt().
            Catch ex As Exception
                ' Any other failure leaves no result, so the caller returns empty text.
                obProcState.ProcResults = Nothing
                Trace.WriteLine(ex.Message, "Error")
            Finally
                If (Not (obProgress Is Nothing)) Then
                    obProgress.[End]()
                End If
            End Try

        End Sub


        ''' <summary>
        ''' The point has the scroll and centering offsets removed but keeps the zoom, as in the
        ''' right-click hit test.
        ''' </summary>
        Private Sub OnMouseDoubleClick(ByVal sender As Object, ByVal e As MouseEventArgs)


            Dim pnt As New Point(e.X - Me.AutoScrollPosition.X, e.Y - Me.AutoScrollPosition.Y)
            pnt.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)
            RaiseEvent GetWordByPoint(Me, New GetFieldRectByPointEventArgs(pnt))

        End Sub

#End Region

#Region "Rubber band - mouse handlers"
        Private m_MouseDown, m_MouseMove, m_MouseMoveNoClick, m_MouseUp, m_doubleMouseClick As MouseEventHandler
        Private m_bHasAddedMouseDown As Boolean

        ''' <summary>
        ''' A previous selection is erased first: its area is invalidated, the corners are
        ''' collapsed, and Update paints at once, so the old rectangle is gone before the new drag
        ''' draws.
        ''' </summary>
        Private Sub OnMouseDownHandler(ByVal sender As Object, ByVal e As MouseEventArgs)
            If m_AnchorPnt <> m_DiagonalPnt Then
                InvalidateTempRect()
                m_DiagonalPnt = m_AnchorPnt
                Update()
            End If
            ' Both corners start at the press point in scrolled coordinates; for example, a press
            ' at X 40 with the view scrolled 150 pixels right stores 190.
            m_AnchorPnt.X = e.X - AutoScrollPosition.X
            m_AnchorPnt.Y = e.Y - AutoScrollPosition.Y
            m_DiagonalPnt = m_AnchorPnt
            ' A press outside the active table, tested in unzoomed image coordinates, removes the
            ' temporary table from the pipeline.
            If Not m_Table Is Nothing Then
                If Not m_Table.Area.Contains(OffsetPointForZoomAndCentering(m_AnchorPnt)) Then
                    DeleteTempTable()
                End If
            End If
            ClearContextMenu()
            Dim obPoint As New Point(m_AnchorPnt.X, m_AnchorPnt.Y)

            obPoint = Me.OffsetPointForZoomAndCentering(obPoint)

            ' The drag starts only if the raw client point lies on the drawn image; otherwise the
            ' collapsed selection stays empty.
            If IsPointInsideImage(New Point(e.X, e.Y)) Then ActivateMouseTracking(True)

        End Sub

        Private Function IsPointInsideImage(ByVal pt As Point) As Boolean

            Return m_ImageRect.Contains(pt)

        End Function


        ''' <summary>
        ''' Returns the selection in unzoomed image coordinates, using the same conversion as
        ''' _AddKeyField.
        ''' </summary>
        Public Function SelectedRectangle() As Rectangle


            Dim rc As New Rectangle
            rc = Me.TempRectangle
            rc.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)
            If CurrentZoomValue <> 100 Then
                rc = DrawingPipeLine.OffsetRectangleForZoom(rc, -CurrentZoomValue)
            End If
            Return rc

        End Function

        ''' <summary>
        ''' Erases the drag outline, fixes the final corner, then builds the menu for the selection.
        ''' </summary>
        Private Sub OnMouseUpHandler(ByVal sender As Object, ByVal e As MouseEventArgs)

            InvalidateTempRect()

            If Not m_bAutoZoomInRect Then

                m_DiagonalPnt.X = e.X - AutoScrollPosition.X
                m_DiagonalPnt.Y = e.Y - AutoScrollPosition.Y

                ' The corner is clamped to 0 and to the right and bottom of m_ImageRect; for
                ' example, a release at X -12 with no scroll gives 0.
                If m_DiagonalPnt.X < 0 Then
                    m_DiagonalPnt.X = 0
                ElseIf m_DiagonalPnt.X > m_ImageRect.Right Then
                    m_DiagonalPnt.X = m_ImageRect.Right
                End If

                If m_DiagonalPnt.Y < 0 Then
                    m_DiagonalPnt.Y = 0
                ElseIf m_DiagonalPnt.Y > m_ImageRect.Bottom Then
                    m_DiagonalPnt.Y = m_ImageRect.Bottom
                End If

                Dim obPoint As New Point
                obPoint = m_DiagonalPnt

                ' With a table active, a release outside it collapses the selection, so no menu
                ' entries follow.
                If Not m_Table Is Nothing Then
                    If Not m_Table.Area.Contains(OffsetPointForZoomAndCentering(obPoint)) Then
                        m_DiagonalPnt = m_AnchorPnt
                    End If
                End If

            End If

            ' Tracking stops before the menu is built, which also stops the scroll timer and
            ' switches OnPaint from outline to fill.
            ActivateMouseTracking(False)

            Me.ContextMenu.MenuItems.Clear()

            ' Size.IsEmpty is true only when width and height are both 0, so a selection with zero
            ' width but some height still gets the menu and the two notifications.
            If Not TempRectangle.Size.IsEmpty Then

                ' Without a table the entries cover fields, a new table and zoom; with a table
                ' only the two save entries are offered.
                If m_Table Is Nothing Then

                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_KEY_FLD, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_FLD_IMG, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_KEY_FLD_SKIP, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ADD_TABLE, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ZOOM_IN, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_ZOOM_OUT, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_IMAGE_RETAIN_ZOOM, ""))

                Else

                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_SAVE_TABLE, ""))
                    RaiseEvent ClickMenuContext(Me, New ContextMenuEventArgs(Me.ContextMenu, Constants.MENU_SAVE_AND_ADD_TABLE, ""))

                End If

                ' Both notifications follow every non-empty selection, whether or not a table is
                ' active.
                RaiseEvent ClickAddDataToField()
                RaiseEvent ClickAddTextToRectangle()

            End If


            m_bAutoZoomInRect = False
            Update()

        End Sub

        ''' <summary>
        ''' Indexes of the column and line last reported through OnColumnChange and OnLineChange;
        ''' they are -1 until one is reported and are not reset when the pointer leaves.
        ''' </summary>
        Dim lastColumn As Integer = -1, lastLine As Integer = -1

        ''' <summary>
        ''' Runs on every mouse move, with or without a button. The pointer is mapped to unzoomed
        ''' coordinates by adding the scroll distance and dividing by zoom/100, without removing the
        ''' centering offset; at 200%, a pointer at X 100 with no scroll tests X 50. Convert.ToInt16
        ''' rounds to the nearest integer.
        ''' </summary>
        Private Sub OnMouseMoveWithoutClickHandler(ByVal sender As Object, ByVal e As MouseEventArgs)

            Dim bIsLabeled As Boolean = False
            Dim fZoomValue As Single = m_iCurrentZoomValue / 100.0F
            Dim i As Integer
            If Me.m_Columns Is Nothing = False Then
                For i = 0 To Me.m_Columns.Length - 1
                    If Me.m_Columns(i).Rect.Contains(Convert.ToInt16(CType(e.X - Me.AutoScrollPosition.X, Double) / fZoomValue), Convert.ToInt16(CType(e.Y - Me.AutoScrollPosition.Y, Double) / fZoomValue)) Then

                        ' The first column containing the point wins, and an event is raised only
                        ' when its index differs from the last one reported.
                        If i <> lastColumn Then
                            lastColumn = i
                            RaiseEvent OnColumnChange(Me, New ScrollableImageBoxColumnChangeEventArgs(Me.m_Columns(i)))
                        End If
                        bIsLabeled = True

                        Exit For
                    End If

                Next
                ' Outside every column, the event is raised with Nothing on each move.
                If bIsLabeled = False Then
                    RaiseEvent OnColumnChange(Me, Nothing)
                End If
            End If

            bIsLabeled = False
            Dim j As Integer
            If Me.m_Lines Is Nothing = False Then
                For j = 0 To Me.m_Lines.Length - 1
                    If Me.m_Lines(j).Rect.Contains(Convert.ToInt16(CType(e.X - Me.AutoScrollPosition.X, Double) / fZoomValue), Convert.ToInt16(CType(e.Y - Me.AutoScrollPosition.Y, Double) / fZoomValue)) Then

                        If j <> lastLine Then
                            lastLine = j
                            RaiseEvent OnLineChange(Me, New ScrollableImageBoxLineChangeEventArgs(Me.m_Lines(j)))
                        End If
                        bIsLabeled = True

                        Exit For
                    End If

                Next
                If bIsLabeled = False Then
                    RaiseEvent OnLineChange(Me, Nothing)
                End If
            End If

            ' Cells are searched row by row, and the first hit ends the handler. A change of row
            ' or cell index raises OnCellChange with the row and the cell index; leaving all cells
            ' raises nothing.
            If Me.m_Rows Is Nothing = False Then
                Dim i1, i2 As Integer
                i1 = 0

                While i1 < Me.m_Rows.Length
                    i2 = 0

                    While i2 < Me.m_Rows(i1).Cell.Length

                        If Me.m_Rows(i1).Cell(i2).Rect.Contains(Convert.ToInt16(CType(e.X - Me.AutoScrollPosition.X, Double) / fZoomValue), Convert.ToInt16(CType(e.Y - Me.AutoScrollPosition.Y, Double) / fZoomValue)) Then
                            If i1 <> Me.lastRow OrElse i2 <> Me.lastCol Then
                                lastRow = i1
                                lastCol = i2

                                RaiseEvent OnCellChange(Me, New ScrollableImageBoxCellChangeEventArgs(Me.m_Rows(i1), i2))
                            End If
                            Exit Sub
                        End If
                        i2 = i2 + 1
                    End While
                    i1 = i1 + 1
                End While
            End If

        End Sub

        ''' <summary>
        ''' Attached only during a drag. Outside the client area the view scrolls at once, and the
        ''' timer keeps it scrolling while the mouse rests; back inside, the timer stops.
        ''' </summary>
        Private Sub OnMouseMoveHandler(ByVal sender As Object, ByVal e As MouseEventArgs)


            Dim pnt_X As Integer = 0
            Dim pnt_Y As Integer = 0
            Dim pnt As New Point(e.X, e.Y)

            GetDeltaMovementOutsidePictureBox(pnt, pnt_X, pnt_Y)

            If pnt_X <> 0 OrElse pnt_Y <> 0 Then

                Scroll(pnt_X, pnt_Y)
                m_ScrollTimer.Enabled = True

            Else

                m_ScrollTimer.Enabled = False

            End If

            ' Both the old and the new selection areas are invalidated, so a shrinking part is
            ' erased too, and Update paints them before the next move.
            InvalidateTempRect()

            m_DiagonalPnt.X = e.X - AutoScrollPosition.X
            m_DiagonalPnt.Y = e.Y - AutoScrollPosition.Y

            InvalidateTempRect()

            Update()


        End Sub

#End Region

#Region "Protected override - OnPaint"

        ''' <summary>
        ''' Fills and draws only the clip rectangle, since the Opaque style leaves the background to
        ''' this method.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

            If Not m_obScratchImage Is Nothing Then

                Dim rcSource As Rectangle
                rcSource = New Rectangle(0, 0, Width, Height)

                Dim srcRect As Rectangle
                ' The clip rectangle is mapped into the scratch bitmap by undoing scroll and
                ' centering. For example, clip (0, 0, 100, 50) with AutoScrollPosition (-30, -10)
                ' and offset (20, 0) reads bitmap area (10, 10, 100, 50).
                srcRect = e.ClipRectangle
                srcRect.Offset(-AutoScrollPosition.X, -AutoScrollPosition.Y)
                srcRect.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)

                ' After a zoom the whole control is cleared once, so parts of a larger earlier
                ' image that lie outside the new one are painted over; the flag is reset first, so
                ' it lasts for one paint only.
                If m_bEraseImageForZoomOut Then

                    m_bEraseImageForZoomOut = False

                    Dim bgCleared As SolidBrush = New SolidBrush(Color.AliceBlue)
                    Try
                        e.Graphics.FillRectangle(bgCleared, rcSource)
                    Finally
                        If Not bgCleared Is Nothing Then
                            bgCleared.Dispose()
                        End If
                    End Try
                End If

                Dim bg As SolidBrush = New SolidBrush(Color.AliceBlue)
                Try
                    ' The background is filled before drawing, so it stays visible wherever the
                    ' source area lies outside the bitmap.
                    e.Graphics.FillRectangle(bg, e.ClipRectangle)
                Finally
                    If Not bg Is Nothing Then
                        bg.Dispose()
                    End If
                End Try

                e.Graphics.DrawImage(m_obScratchImage, e.ClipRectangle, srcRect, GraphicsUnit.Pixel)

            Else

                Dim bg As SolidBrush = New SolidBrush(Color.AliceBlue)
                Try
                    e.Graphics.FillRectangle(bg, e.ClipRectangle)
                Finally
                    If Not bg Is Nothing Then
                        bg.Dispose()
                    End If
                End Try

            End If


            ' Equal corners mean there is no selection, so nothing is drawn.
            If m_AnchorPnt <> m_DiagonalPnt Then

                Dim rcTemp As Rectangle = TempRectangle
                rcTemp.Offset(AutoScrollPosition.X, AutoScrollPosition.Y)
                If m_RubberBandDrawing Then

                    ' DrawRectangle covers one pixel more than the width and height, so shrinking
                    ' keeps the outline inside the area that InvalidateTempRect repaints.
                    rcTemp.Width -= 1
                    rcTemp.Height -= 1

                    Dim pen As New Pen(TemporaryRectangleOutlineColor, 1)
                    Try
                        e.Graphics.DrawRectangle(pen, rcTemp)
                    Finally
                        If Not pen Is Nothing Then
                            pen.Dispose()
                        End If

                    End Try
                Else
                    ' After the drag, the selection is shown as a fill at alpha 128 of the fill
                    ' colour.
                    Dim br As New SolidBrush(Color.FromArgb(128, TemporaryRectangleFillColor))
                    Try
                        e.Graphics.FillRectangle(br, rcTemp)
                    Finally
                        If Not br Is Nothing Then
                            br.Dispose()
                        End If

                    End Try

                End If

            End If

            ' Pipelines are drawn last, so fields, tables and analysis rectangles lie above the
            ' image and the selection; the temporary pipeline is not drawn here.
            m_PipeLine.Render(e.Graphics, Me.AutoScrollPosition, m_ImageOffset)
            m_AnalysisPipeLine.Render(e.Graphics, Me.AutoScrollPosition, m_ImageOffset)

        End Sub

#End Region

#Region "Timer, methods to set the anchor and diagonal points for the temp rect"

        ''' <summary>
        ''' Runs on the UI thread through SynchronizingObject while a drag stays outside. The corner
        ''' is turned into client coordinates, the view is scrolled, and the same client point is
        ''' turned back with the new scroll, so the corner follows the content. For example, with
        ''' corner Y 500 and scroll -100 the client Y is 400; after scrolling 5 more, the corner
        ''' becomes 505.
        ''' </summary>
        Private Sub OnScrollTimedEvent(ByVal source As Object, ByVal e As Timers.ElapsedEventArgs)

            'scroll the window 
            Dim pnt_X As Integer = 0
            Dim pnt_Y As Integer = 0
            Dim pnt As Point = m_DiagonalPnt + CType(Me.AutoScrollPosition, Size)

            GetDeltaMovementOutsidePictureBox(pnt, pnt_X, pnt_Y)

            Scroll(pnt_X, pnt_Y)
            m_DiagonalPnt = pnt - CType(Me.AutoScrollPosition, Size)


        End Sub
        ''' <summary>
        ''' Removes the selection together with the menu built for it.
        ''' </summary>
        Public Sub DeleteTempRectangle()
            ResetRubberBandPoints()
            Me.ContextMenu.MenuItems.Clear()
        End Sub

        ''' <summary>
        ''' The old area is invalidated before the corners are zeroed and is then painted at once;
        ''' zeroed, equal corners make TempRectangle empty.
        ''' </summary>
        Public Sub ResetRubberBandPoints()
            InvalidateTempRect()
            m_AnchorPnt.X = 0
            m_DiagonalPnt.X = 0
            m_AnchorPnt.Y = 0
            m_DiagonalPnt.Y = 0
            Update()

        End Sub

        ''' <summary>
        ''' m_Table must be set. The table leaves the pipeline by its id, and its on-screen area,
        ''' scaled and shifted by centering and scroll, is repainted before the reference is
        ''' dropped.
        ''' </summary>
        Public Sub DeleteTempTable()

            m_PipeLine.RemoveDrawRectangle(m_Table.ObjectId)
            Dim rc As Rectangle
            rc = DrawingPipeLine.OffsetRectangleForZoom(m_Table.Area, CurrentZoomValue)
            rc.Offset(m_ImageOffset.X, m_ImageOffset.Y)
            rc.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
            Invalidate(rc, False)
            m_Table = Nothing
            Update()

        End Sub

#End Region

#Region "Centering and zooming methods - public and event based"

        ''' <summary>
        ''' Removes focus from the previous object, then scrolls so the centre of the object with
        ''' the given id sits in the middle of the client area, and marks that object as in focus.
        ''' An unknown id only removes the old focus.
        ''' </summary>
        Public Sub DoCentering(ByVal id As String)


            If m_LastObjectInFocus Is Nothing = False Then
                m_LastObjectInFocus.InFocus = False
                InvalidFocusRect()
            End If

            If Not m_PipeLine Is Nothing Then

                Dim obObject As DrawingObject
                obObject = m_PipeLine.Find(id)


                If Not obObject Is Nothing Then

                    ' The centre is scaled to the zoom: zoom × (left + right) \ 200 equals zoom ×
                    ' centre \ 100. For example, left 100 and right 300 at 150% give 300; half the
                    ' client size is then subtracted so that point lands in the middle.
                    Dim obPoint As New Point(Me.CurrentZoomValue * (obObject.Area.Left + obObject.Area.Right) \ 200, Me.CurrentZoomValue * (obObject.Area.Top + obObject.Area.Bottom) \ 200)
                    obPoint.Offset(-Me.ClientSize.Width \ 2, -Me.ClientSize.Height \ 2)
                    AutoScrollPosition = obPoint
                    m_LastObjectInFocus = obObject
                    m_LastObjectInFocus.InFocus = True
                    ' InvalidFocusRect clears the reference, so it is set again for the next call.
                    InvalidFocusRect()
                    m_LastObjectInFocus = obObject
                End If

            End If

        End Sub

        ''' <summary>
        ''' Zooms by a fixed step or, with factor 0, steps towards the zoom at which rc fits the
        ''' control, capped at 200%, and then centres rc. Does nothing without an image.
        ''' </summary>
        Public Sub ZoomIn(ByVal rc As Rectangle, ByVal factor As Integer)
            If m_obImage Is Nothing Then
                Exit Sub
            End If

            ' Any exception is not passed on to the caller.
            ' On any exception the zoom, zoom count and pipelines are put back to their values from
            ' before the call, and the view is rebuilt at that zoom.
            Dim iSavedZoomValue As Integer = m_iCurrentZoomValue
            Dim iSavedZoomCount As Integer = m_iZoomCount
            Try

                If factor = 0 Then

                    Dim fWidthZoom As Single = 0.0
                    Dim fHeightZoom As Single = 0.0

                    ' The smaller of the two ratios lets the rectangle fit on both axes; for
                    ' example, a control of 800 × 600 and an rc of 200 × 300 give 4 and 2, so 2 is
                    ' used.
                    fWidthZoom = CSng(Me.Width) / CSng(rc.Width)
                    fHeightZoom = CSng(Me.Height) / CSng(rc.Height)
                    Dim fZoom As Single = fHeightZoom
                    If fWidthZoom < fHeightZoom Then
                        fZoom = fWidthZoom
                    End If
                    m_iPrevZoomValue = m_iCurrentZoomValue
                    Dim iMaxZoom As Integer
                    If CurrentZoomValue * fZoom > 200.0F Then
                        iMaxZoom = 200
                    Else
                        iMaxZoom = Convert.ToInt32(CurrentZoomValue * fZoom)
                    End If
                    Dim iTempZoom As Integer = m_iCurrentZoomValue

                    ' Stepping up stops at the last value not above the target. From 100% with
                    ' counter 0 and target 200: five steps of 15 reach 175, a step of 25 reaches
                    ' 200, and the next step reaches 225 and is undone, leaving 200 and counter 6.
                    If m_iCurrentZoomValue <= iMaxZoom Then
                        Do
                            iTempZoom = m_iCurrentZoomValue
                            Dim iFactor As Integer = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue += iFactor
                            ZoomCount += 1

                        Loop While m_iCurrentZoomValue <= iMaxZoom
                        m_iCurrentZoomValue = iTempZoom
                        m_iZoomCount = ZoomCount - 1

                    Else
                        Do
                            iTempZoom = m_iCurrentZoomValue
                            Dim iFactor As Integer = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue -= iFactor
                            ZoomCount -= 1

                        Loop While m_iCurrentZoomValue >= iMaxZoom
                    End If

                    ' The order matters. The pipelines take the new zoom, the scratch bitmap is
                    ' rebuilt, the scroll range follows its size, and the centering offset is
                    ' computed from the new bitmap and scroll bars; only then is the selection
                    ' rescaled, because that step uses both zoom values and the new offset.
                    m_PipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    CreateScratchImage()
                    FixScrollPositionForZoom()
                    m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    AdjustTempRectangleForZoom()

                    m_bEraseImageForZoomOut = True

                    Dim obFieldLocFR As PELMEVEL.TemplateManagement.OcrTemplateFieldRegion

                    obFieldLocFR = New PELMEVEL.TemplateManagement.OcrTemplateFieldRegion
                    ' m_iImageHeight and m_iImageWidth, set by CreateScratchImage at the previous
                    ' zoom, tell whether the image was centred on each axis; where it was, the
                    ' margin is taken off rc.
                    If m_iImageHeight <= Me.Height Then

                        rc.Y = Convert.ToInt32(rc.Y - (Me.Height - m_iImageHeight) \ 2)

                    End If

                    If m_iImageWidth <= Me.Width Then
                        rc.X = Convert.ToInt32(rc.X - (Me.Width - m_iImageWidth) \ 2)
                    End If

                    ' rc is scaled from the previous zoom to the new one, so for example X 300 at
                    ' 100% becomes 600 at 200%, and the view is scrolled so that its centre is
                    ' mid-screen.
                    obFieldLocFR.RegionLocation.X = Convert.ToInt32(rc.X * m_iCurrentZoomValue \ m_iPrevZoomValue)
                    obFieldLocFR.RegionLocation.Y = Convert.ToInt32(rc.Y * m_iCurrentZoomValue \ m_iPrevZoomValue)
                    obFieldLocFR.RegionLocation.Width = Convert.ToInt32(rc.Width * m_iCurrentZoomValue \ m_iPrevZoomValue)
                    obFieldLocFR.RegionLocation.Height = Convert.ToInt32(rc.Height * m_iCurrentZoomValue \ m_iPrevZoomValue)

                    Dim obRect As Rectangle = obFieldLocFR.RegionLocation.GetRegionRectangle

                    Dim obPoint As System.Drawing.Point
                    obPoint = New System.Drawing.Point((obRect.Left + obRect.Right) \ 2, (obRect.Top + obRect.Bottom) \ 2)
                    obPoint.Offset(-Me.ClientSize.Width \ 2, -ClientSize.Height \ 2)
                    AutoScrollPosition = obPoint
                    obRect.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
                    Invalidate(obRect, False)

                    Update()
                Else
                    ' A nonzero factor is added as given, with no upper limit in this overload.
                    m_iZoomCount += 1
                    m_iPrevZoomValue = m_iCurrentZoomValue
                    m_iCurrentZoomValue = m_iCurrentZoomValue + factor

                    m_PipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    CreateScratchImage()
                    FixScrollPositionForZoom()
                    m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    AdjustTempRectangleForZoom()
                    Invalidate()
                End If

            Catch
                RestoreZoom(iSavedZoomValue, iSavedZoomCount)
            End Try


        End Sub

        ''' <summary>
        ''' Works like ZoomIn with a rectangle, except that rc is not corrected for the centering
        ''' margin before it is scaled.
        ''' </summary>
        Public Sub Zoom(ByVal rc As Rectangle, ByVal factor As Integer)
            If m_obImage Is Nothing Then
                Exit Sub
            End If

            ' On any exception the zoom, zoom count and pipelines are put back, as in ZoomIn.
            Dim iSavedZoomValue As Integer = m_iCurrentZoomValue
            Dim iSavedZoomCount As Integer = m_iZoomCount
            Try

                If factor = 0 Then

                    Dim fWidthZoom As Single = 0.0
                    Dim fHeightZoom As Single = 0.0

                    fWidthZoom = CSng(Me.Width) / CSng(rc.Width)
                    fHeightZoom = CSng(Me.Height) / CSng(rc.Height)
                    Dim fZoom As Single = fHeightZoom
                    If fWidthZoom < fHeightZoom Then
                        fZoom = fWidthZoom
                    End If
                    m_iPrevZoomValue = m_iCurrentZoomValue
                    Dim iMaxZoom As Integer
                    If CurrentZoomValue * fZoom > 200.0F Then
                        iMaxZoom = 200
                    Else
                        iMaxZoom = Convert.ToInt32(CurrentZoomValue * fZoom)
                    End If
                    Dim iTempZoom As Integer = m_iCurrentZoomValue

                    If m_iCurrentZoomValue <= iMaxZoom Then
                        Do
                            iTempZoom = m_iCurrentZoomValue
                            Dim iFactor As Integer = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue += iFactor
                            ZoomCount += 1

                        Loop While m_iCurrentZoomValue <= iMaxZoom
                        m_iCurrentZoomValue = iTempZoom
                        m_iZoomCount = ZoomCount - 1

                    Else
                        Do
                            iTempZoom = m_iCurrentZoomValue
                            Dim iFactor As Integer = CalculateZoomFactor(ZoomCount)
                            m_iCurrentZoomValue -= iFactor
                            ZoomCount -= 1

                        Loop While m_iCurrentZoomValue >= iMaxZoom
                    End If

                    m_PipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    CreateScratchImage()
                    FixScrollPositionForZoom()
                    m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    AdjustTempRectangleForZoom()

                    m_bEraseImageForZoomOut = True

                    Dim obFieldLocFR As PELMEVEL.TemplateManagement.OcrTemplateFieldRegion

                    obFieldLocFR = New PELMEVEL.TemplateManagement.OcrTemplateFieldRegion


                    obFieldLocFR.RegionLocation.X = Convert.ToInt32(rc.X * m_iCurrentZoomValue \ m_iPrevZoomValue)
                    obFieldLocFR.RegionLocation.Y = Convert.ToInt32(rc.Y * m_iCurrentZoomValue \ m_iPrevZoomValue)
                    obFieldLocFR.RegionLocation.Width = Convert.ToInt32(rc.Width * m_iCurrentZoomValue \ m_iPrevZoomValue)
                    obFieldLocFR.RegionLocation.Height = Convert.ToInt32(rc.Height * m_iCurrentZoomValue \ m_iPrevZoomValue)

                    Dim obRect As Rectangle = obFieldLocFR.RegionLocation.GetRegionRectangle

                    Dim obPoint As System.Drawing.Point
                    obPoint = New System.Drawing.Point((obRect.Left + obRect.Right) \ 2, (obRect.Top + obRect.Bottom) \ 2)
                    obPoint.Offset(-Me.ClientSize.Width \ 2, -ClientSize.Height \ 2)
                    AutoScrollPosition = obPoint
                    obRect.Offset(Me.AutoScrollPosition.X, Me.AutoScrollPosition.Y)
                    Invalidate(obRect, False)

                    Update()
                Else
                    m_iZoomCount += 1
                    m_iPrevZoomValue = m_iCurrentZoomValue
                    m_iCurrentZoomValue = m_iCurrentZoomValue + factor

                    m_PipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
                    m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                    CreateScratchImage()
                    FixScrollPositionForZoom()
                    m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                    AdjustTempRectangleForZoom()
                    Invalidate()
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
            m_iZoomCount = iSavedZoomCount
            m_PipeLine.ZoomFactor = m_iCurrentZoomValue
            m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
            m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
            ' Redraw rebuilds the bitmap, scroll range and offset at the restored zoom, treating
            ' it as both the previous and the current zoom.
            Redraw()
        End Sub

        ''' <summary>
        ''' Steps up by factor percent. The step is refused only above 200%, so a zoom of exactly
        ''' 200 can still grow once. The counter rises by one whatever the factor.
        ''' </summary>
        Public Sub ZoomIn(ByVal factor As Integer)

            If m_obImage Is Nothing Then
                Exit Sub
            End If

            If CurrentZoomValue > 200 Then
                Exit Sub
            End If
            m_iZoomCount += 1
            m_iPrevZoomValue = m_iCurrentZoomValue
            m_iCurrentZoomValue = m_iCurrentZoomValue + factor

            m_PipeLine.ZoomFactor = m_iCurrentZoomValue
            m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
            m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
            CreateScratchImage()
            FixScrollPositionForZoom()
            m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
            AdjustTempRectangleForZoom()
            Invalidate()

        End Sub

        ''' <summary>
        ''' Steps down by factor percent. The step is refused at 20% or less, and the next paint is
        ''' marked to clear the control because the image shrinks.
        ''' </summary>
        Public Sub ZoomOut(ByVal factor As Integer)
            If m_obImage Is Nothing Then
                Exit Sub
            End If

            If m_iCurrentZoomValue <= 20 Then
                Exit Sub
            End If
            m_iZoomCount -= 1
            m_iPrevZoomValue = m_iCurrentZoomValue
            m_iCurrentZoomValue = m_iCurrentZoomValue - factor

            m_PipeLine.ZoomFactor = m_iCurrentZoomValue
            m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
            m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
            CreateScratchImage()
            FixScrollPositionForZoom()
            m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
            AdjustTempRectangleForZoom()
            m_bEraseImageForZoomOut = True
            Invalidate()

        End Sub

        ''' <summary>
        ''' The target zoom is the control width as a percentage of the image width, since current ×
        ''' fWidthZoom reduces to Width × 100 / image width; for example, 800 over 1600 gives 50.
        ''' The difference is applied through ZoomIn or ZoomOut, subject to their limits.
        ''' </summary>
        Public Sub ImageFitToWidthScreen()

            If m_obImage Is Nothing Then
                Exit Sub
            End If

            Dim fWidthZoom As Single = 0.0

            fWidthZoom = Me.Width * 100.0F / (m_obImage.Width * CurrentZoomValue)
            m_iPrevZoomValue = m_iCurrentZoomValue
            Dim iMaxZoom As Integer
            iMaxZoom = Convert.ToInt32(CurrentZoomValue * fWidthZoom)
            If iMaxZoom <= 0 Then
                Exit Sub
            End If
            If iMaxZoom >= m_iCurrentZoomValue Then
                ZoomIn(iMaxZoom - m_iCurrentZoomValue)
                Exit Sub
            End If
            ZoomOut(m_iCurrentZoomValue - iMaxZoom)

        End Sub

        ''' <summary>
        ''' Needs a scratch bitmap to dispose. Only the zoom value changes: pipelines and counter
        ''' keep their values, and until the bitmap is rebuilt OnPaint shows only background.
        ''' </summary>
        Public Sub ResetZoom()

            m_iCurrentZoomValue = 100

            m_obScratchImage.Dispose()

            m_obScratchImage = Nothing

        End Sub

        ''' <summary>
        ''' Rebuilds the scaled bitmap from the source. The new size uses integer division; for
        ''' example, 2480 × 3508 at 85% gives 2108 × 2981.
        ''' </summary>
        Private Sub CreateScratchImage()
            If Not m_obScratchImage Is Nothing Then
                m_obScratchImage.Dispose()
            End If

            m_obScratchImage = Nothing


            If Not m_obImage Is Nothing Then
                Dim iWidth As Integer = m_obImage.Width * (CurrentZoomValue) \ 100
                Dim iHeight As Integer = m_obImage.Height * (CurrentZoomValue) \ 100
                ' Image size at the previous zoom. Where the image fitted inside the control, the
                ' selection corners lose half the spare space; for example, a control width of
                ' 1000 and an image width of 800 move them left by 100.
                m_iImageHeight = m_obImage.Height * m_iPrevZoomValue \ 100
                m_iImageWidth = m_obImage.Width * m_iPrevZoomValue \ 100

                If Me.Width >= m_iImageWidth Then
                    m_AnchorPnt.X = Convert.ToInt32(m_AnchorPnt.X - (Me.Width - m_iImageWidth) \ 2)
                    m_DiagonalPnt.X = Convert.ToInt32(m_DiagonalPnt.X - (Me.Width - m_iImageWidth) \ 2)

                End If

                If Me.Height >= m_iImageHeight Then
                    m_AnchorPnt.Y = Convert.ToInt32(m_AnchorPnt.Y - (Me.Height - m_iImageHeight) \ 2)
                    m_DiagonalPnt.Y = Convert.ToInt32(m_DiagonalPnt.Y - (Me.Height - m_iImageHeight) \ 2)

                End If
                ' With m_bRun False the method stops here, and the scratch bitmap stays Nothing.
                If Not m_bRun Then
                    Exit Sub
                End If

                m_obScratchImage = New Bitmap(iWidth, iHeight)
                Using gr As Graphics = Graphics.FromImage(m_obScratchImage)
                    gr.InterpolationMode = Drawing2D.InterpolationMode.Low
                    gr.DrawImage(m_obImage, 0, 0, iWidth, iHeight)
                End Using
            End If
        End Sub

        ''' <summary>
        ''' Rebuilds everything at the current zoom without changing it; exceptions are swallowed.
        ''' </summary>
        Public Sub Redraw()
            If m_obImage Is Nothing Then
                Exit Sub
            End If
            Try
                m_iPrevZoomValue = m_iCurrentZoomValue
                CreateScratchImage()
                FixScrollPositionForZoom()
                m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                AdjustTempRectangleForZoom()
                m_bEraseImageForZoomOut = True
                Invalidate()
                Update()

            Catch

            End Try
        End Sub

        ''' <summary>
        ''' Starts from 85%, or from 100% when the image fits the control on both axes, and steps
        ''' down by as many steps as the larger image-to-control ratio, rounded half away from zero.
        ''' If the result falls below 5%, the step count is reduced and the stepping is retried.
        ''' </summary>
        Public Sub ImageFitToScreen()

            If m_obImage Is Nothing Then
                Exit Sub
            End If

            Try
                m_iCurrentZoomValue = 85
                Dim iFitWidth, iFitHeight As Integer
                iFitWidth = 0
                iFitHeight = 0
                If Me.Width < m_obImage.Width Then
                    iFitWidth = Convert.ToInt32(Math.Round(CDec(m_obImage.Width) / CDec(Me.Width), 0, MidpointRounding.AwayFromZero))
                End If
                If Me.Height < m_obImage.Height Then
                    iFitHeight = Convert.ToInt32(Math.Round(CDec(m_obImage.Height) / CDec(Me.Height), 0, MidpointRounding.AwayFromZero))

                End If
                If iFitWidth = 0 AndAlso iFitHeight = 0 Then
                    m_iCurrentZoomValue = 100
                End If
                Dim iZoomCount As Integer = iFitHeight
                If iFitWidth > iFitHeight Then
                    iZoomCount = iFitWidth
                End If
                Dim iFactor As Integer = 0
                Dim iTempZoomValue As Integer = m_iCurrentZoomValue
                ' For example, an image of 2480 × 3508 in a control of 800 × 600 gives ratios 3
                ' and 6. Six steps from 85 (four of 15 and two of 25) give -25, five give 0, and
                ' four give 25, so the result is 25% with counter -4. With zero steps the start
                ' value is kept, so the loop always ends.
                Do
                    For count As Integer = 1 To iZoomCount
                        iFactor = CalculateZoomFactor(count)
                        m_iCurrentZoomValue = m_iCurrentZoomValue - iFactor
                    Next
                    If m_iCurrentZoomValue < 5 Then
                        m_iCurrentZoomValue = iTempZoomValue
                        iZoomCount = iZoomCount - 1
                    Else
                        Exit Do
                    End If

                Loop While True


                ' The counter is set negative, although the steps above used the step sizes for
                ' positive counters.
                m_iZoomCount = -1 * iZoomCount


                m_iPrevZoomValue = m_iCurrentZoomValue
                m_PipeLine.ZoomFactor = m_iCurrentZoomValue
                m_TempPipeLine.ZoomFactor = m_iCurrentZoomValue
                m_AnalysisPipeLine.ZoomFactor = m_iCurrentZoomValue
                CreateScratchImage()
                FixScrollPositionForZoom()
                m_ImageOffset = CalculateImageOffset(New Size(Me.Width, Me.Height))
                AdjustTempRectangleForZoom()
                m_bEraseImageForZoomOut = True
                Invalidate()
                Update()
            Catch

            End Try

        End Sub

        Public Sub OnZoomIn(ByVal sender As Object, ByVal e As EventArgs)

            ' The zoom counter chooses the step. For example, 100% becomes 115%.
            Dim iFactor As Integer = CalculateZoomFactor(m_iZoomCount)
            ZoomIn(iFactor)

        End Sub

        Public Sub OnZoomOut(ByVal sender As Object, ByVal e As EventArgs)

            ' For example, 100% zooms out to 85%. A step that would reach 0% or below is not taken.
            Dim iFactor As Integer = CalculateZoomFactor(m_iZoomCount)
            If m_iCurrentZoomValue - iFactor <= 0 Then
                Exit Sub
            End If
            ZoomOut(iFactor)

        End Sub

#End Region

#Region "Private methods, context menu helpers"


        Private Sub ClearContextMenu()

            Me.ContextMenu.MenuItems.Clear()

        End Sub

        Protected Overridable Sub OnRightMouseClick(ByVal e As RightMouseClickEventArgs)

            RaiseEvent RightMouseClick(Me, e)

        End Sub

        Protected Overridable Sub OnLeftMouseClick(ByVal e As LeftMouseClickEventArgs)

            RaiseEvent LeftMouseClick(Me, e)

        End Sub

#End Region


#Region "Event Handlers"
        ''' <summary>
        ''' The scroll range follows the scaled bitmap; without a bitmap it keeps its previous
        ''' value.
        ''' </summary>
        Private Sub FixScrollPositionForZoom()

            If Not m_obScratchImage Is Nothing Then
                AutoScrollMinSize = m_obScratchImage.Size
            End If

        End Sub

        ''' <summary>
        ''' Recentres the image for the sender's new size and records the first size only once; does
        ''' nothing without a scratch bitmap.
        ''' </summary>
        Private Sub OnControlResize(ByVal sender As Object, ByVal e As EventArgs)

            If m_obScratchImage Is Nothing Then
                Exit Sub
            End If
            Dim ctrl As Control = DirectCast(sender, Control)
            Trace.WriteLine("Control: " + ctrl.Width.ToString + "x" + ctrl.Height.ToString())
            If m_iPrevHeight = 0 AndAlso m_iPrevWidth = 0 Then
                m_iPrevWidth = ctrl.Width
                m_iPrevHeight = ctrl.Height
            End If

            m_ImageOffset = CalculateImageOffset(New Size(ctrl.Width, ctrl.Height))
        End Sub

        ''' <summary>
        ''' Step in percent for a counter value: below -20 gives 1, -20 to -11 gives 2, -10 to -6
        ''' gives 5, -5 to -1 gives 10, 0 to 4 gives 15, 5 to 9 gives 25, 10 to 19 gives 40, 20 to
        ''' 29 gives 50, and 30 or above gives 75.
        ''' </summary>
        Public Shared Function CalculateZoomFactor(ByVal iZoomCounter As Integer) As Integer

            Dim iFactor As Integer = 0
            If iZoomCounter < -20 Then
                iFactor = 1
            ElseIf (iZoomCounter >= -20 AndAlso iZoomCounter < -10) Then
                iFactor = 2
            ElseIf (iZoomCounter >= -10 AndAlso iZoomCounter < -5) Then
                iFactor = 5
            ElseIf (iZoomCounter >= -5 AndAlso iZoomCounter < 0) Then
                iFactor = 10
            End If
            If iZoomCounter >= 0 AndAlso iZoomCounter < 5 Then
                iFactor = 15
            ElseIf (iZoomCounter >= 5 AndAlso iZoomCounter < 10) Then
                iFactor = 25
            ElseIf (iZoomCounter >= 10 AndAlso iZoomCounter < 20) Then
                iFactor = 40
            ElseIf (iZoomCounter >= 20 AndAlso iZoomCounter < 30) Then
                iFactor = 50
            ElseIf iZoomCounter >= 30 Then
                iFactor = 75
            End If

            Return iFactor

        End Function

        ''' <summary>
        ''' Requires a scratch bitmap. The bitmap is centred in newSize, with visible scroll bars
        ''' counted as part of the image, so the centring happens in the space beside them; for
        ''' example, 1000 × 700 with an 800 × 500 bitmap and no bars gives (100, 100). Negative
        ''' results become 0, and m_ImageRect is updated as a side effect.
        ''' </summary>
        Private Function CalculateImageOffset(ByVal newSize As Size) As Point

            Dim offset As New Point(0, 0)
            Dim nImageWidth, nImageHeight As Integer

            nImageWidth = m_obScratchImage.Width

            If Me.VScroll Then

                nImageWidth += SystemInformation.VerticalScrollBarWidth

            End If

            nImageHeight = m_obScratchImage.Height

            If Me.HScroll Then
                nImageHeight += SystemInformation.HorizontalScrollBarHeight
            End If

            offset.X = (newSize.Width - nImageWidth) \ 2
            offset.Y = (newSize.Height - nImageHeight) \ 2

            If offset.X < 0 Then
                offset.X = 0
            End If

            If offset.Y < 0 Then
                offset.Y = 0
            End If

            m_ImageRect.X = offset.X
            m_ImageRect.Y = offset.Y
            m_ImageRect.Width = m_obScratchImage.Width
            m_ImageRect.Height = m_obScratchImage.Height

            Return offset

        End Function

#End Region

#Region "Public methods - Zooming and centering"

        ''' <summary>
        ''' Each corner is unscaled from the previous zoom and scaled to the current one, then
        ''' shifted by the new centering offset; the old and new areas are both invalidated.
        ''' </summary>
        Private Sub AdjustTempRectangleForZoom()


            InvalidateTempRect()

            Dim obPoint As New Point
            obPoint = DrawingPipeLine.OffsetPointForZoom(m_AnchorPnt, -m_iPrevZoomValue)

            m_AnchorPnt = DrawingPipeLine.OffsetPointForZoom(obPoint, m_iCurrentZoomValue)
            m_AnchorPnt.Offset(ImageOffset.X, m_ImageOffset.Y)
            obPoint = DrawingPipeLine.OffsetPointForZoom(m_DiagonalPnt, -m_iPrevZoomValue)

            m_DiagonalPnt = DrawingPipeLine.OffsetPointForZoom(obPoint, m_iCurrentZoomValue)
            m_DiagonalPnt.Offset(ImageOffset.X, m_ImageOffset.Y)


            InvalidateTempRect()

        End Sub

        ''' <summary>
        ''' Inverse of the display mapping: the centering offset is removed, then the zoom is
        ''' undone, giving unzoomed image coordinates.
        ''' </summary>
        Public Function OffsetRectangleForZoomAndCentering(ByVal rc As Rectangle) As Rectangle

            Dim rcNew As New Rectangle
            rcNew = rc
            rcNew.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)
            rcNew = DrawingPipeLine.OffsetRectangleForZoom(rcNew, -CurrentZoomValue)
            Return rcNew

        End Function

        Public Function OffsetPointForZoomAndCentering(ByVal pt As Point) As Point

            Dim ptNew As New Point
            ptNew = pt
            ptNew.Offset(-m_ImageOffset.X, -m_ImageOffset.Y)
            ptNew = DrawingPipeLine.OffsetPointForZoom(ptNew, -CurrentZoomValue)
            Return ptNew

        End Function

#End Region

#Region "Form Recognition"

        ''' <summary>
        ''' State handed from DoImageRecognition to RecognizeImage and read back by VerifyFRImage;
        ''' the control reuses one instance for every call.
        ''' </summary>
        Friend Class PageProcessingState
            Public Engine As OcrEngine
            Public Progress As ProgressWindow
            Public ProcResults As OcrResults.OcrEngineProcessingResults
            Public PageNumber As Int32
        End Class

#End Region

    End Class


#Region "Scroll Picture Box Delegates"

    ''' <summary>
    ''' Handler signatures for the control's events; the two parameterless ones are raised after
    ''' every non-empty selection on release.
    ''' </summary>
    Public Delegate Sub ClickAddFieldEventHandler(ByVal sender As Object, ByVal e As AddFieldEventArgs)
    Public Delegate Sub ClickAddDataToFieldEventHandler()
    Public Delegate Sub ClickAddTextToRectangleEventHandler()
    Public Delegate Sub GetFieldRectByPointEventHandler(ByVal sender As Object, ByVal e As GetFieldRectByPointEventArgs)
    Public Delegate Sub ClickDeleteFieldEventHandler(ByVal sender As Object, ByVal e As DeleteFieldEventArgs)
    Public Delegate Sub ClickDeleteColumnEventHandler(ByVal sender As Object, ByVal e As DeleteFieldEventArgs)
    Public Delegate Sub ClickSaveTableEventHandler(ByVal sender As Object, ByVal e As SaveTableEventArgs)
    Public Delegate Sub MouseOnMarkedFieldEventHandler(ByVal sender As Object, ByVal e As MouseOnMarkedFieldEventArgs)
    Public Delegate Sub MouseOnMarkedColumnEventHandler(ByVal sender As Object, ByVal e As MouseOnMarkedFieldEventArgs)
    Public Delegate Sub LeftMouseClickEventHandler(ByVal sender As Object, ByVal e As LeftMouseClickEventArgs)
    Public Delegate Sub RightMouseClickEventHandler(ByVal sender As Object, ByVal e As RightMouseClickEventArgs)
    Public Delegate Sub ClickMenuContextEventHandler(ByVal sender As Object, ByVal e As ContextMenuEventArgs)
    Public Delegate Sub ScrollableImageBoxLineChangeEventHandle(ByVal sender As Object, ByVal e As ScrollableImageBoxLineChangeEventArgs)
    Public Delegate Sub ScrollableImageBoxColumnChangeEventHandle(ByVal sender As Object, ByVal e As ScrollableImageBoxColumnChangeEventArgs)

    Public Delegate Sub ScrollableImageBoxCellChangeEventHandle(ByVal sender As Object, ByVal e As ScrollableImageBoxCellChangeEventArgs)

#End Region

End Namespace
