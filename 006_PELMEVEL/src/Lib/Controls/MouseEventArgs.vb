' From 016 WebScan/Lib/Controls (RightMouseClickEventArgs, MouseOnMarkedFieldEventArgs, delegates), with the other event types the control names.
Namespace [Lib].Controls
	''' <summary>
	''' Event data holding only the point given to the constructor; MousePoint has no setter, so the
	''' point cannot be changed after the object is built.
	''' </summary>
	Public Class RightMouseClickEventArgs
		Inherits EventArgs

		' Variables
		Private m_ptMouse As Point

		Public Sub New(ByVal mousePnt As Point)
			m_ptMouse = mousePnt
		End Sub

		' Properties	
		Public ReadOnly Property MousePoint() As Point
			Get
				Return m_ptMouse
			End Get
		End Property

	End Class
	''' <summary>
	''' Pairs a field identifier with a point, both set once in the constructor and exposed
	''' read-only; a null identifier is stored as given.
	''' </summary>
	Public Class MouseOnMarkedFieldEventArgs
		Inherits EventArgs

		' Variables
		Private m_strFieldId As String
		Private m_location As Point

		Public Sub New(ByVal strFieldId As String, ByVal loc As Point)
			m_strFieldId = strFieldId
			m_location = loc
		End Sub

#Region "Public key"

		' Properties
		Public ReadOnly Property FieldId() As String
			Get
				Return m_strFieldId
			End Get
		End Property

		Public ReadOnly Property Location() As Point
			Get
				Return m_location
			End Get
		End Property

#End Region

	End Class

    ''' <summary>
    ''' This delegate and the panel variant below both take ShowMessageEventArgs, so one handler
    ''' method can be attached to either.
    ''' </summary>
    Public Delegate Sub ClickShowMessageEventHandler(ByVal sender As Object, ByVal e As ShowMessageEventArgs)
    Public Delegate Sub ClickShowDialogEventHandler(ByVal sender As Object, ByVal e As ShowDialogEventArgs)
    Public Delegate Sub ClickShowMessagePnlEventHandler(ByVal sender As Object, ByVal e As ShowMessageEventArgs)
    Public Delegate Sub OCRLibDocEventHandler(ByVal sender As Object, ByVal e As PELMEVEL.DoumentLib.OcrLibDocEventArgs)

    ''' <summary>The table line, column or cell the mouse went onto.</summary>
    Public Class ScrollableImageBoxLineChangeEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' A ReadOnly field can be assigned only in the constructor, so the line reference stays
        ''' fixed after the event is raised.
        ''' </summary>
        Public ReadOnly Line As PELMEVEL.Engine.Util.LineInfo
        Public Sub New(ByVal obLine As PELMEVEL.Engine.Util.LineInfo)
            Line = obLine
        End Sub
    End Class

    Public Class ScrollableImageBoxColumnChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Column As PELMEVEL.Engine.Util.ColumnInfo
        Public Sub New(ByVal obColumn As PELMEVEL.Engine.Util.ColumnInfo)
            Column = obColumn
        End Sub
    End Class

    ''' <summary>
    ''' Carries a row plus a cell index; the index is stored without checks, so nothing here ensures
    ''' it lies within the row's cells.
    ''' </summary>
    Public Class ScrollableImageBoxCellChangeEventArgs
        Inherits EventArgs
        Public ReadOnly Row As PELMEVEL.Engine.Util.RowInfo
        Public ReadOnly CellIndex As Integer
        Public Sub New(ByVal obRow As PELMEVEL.Engine.Util.RowInfo, ByVal iCell As Integer)
            Row = obRow
            CellIndex = iCell
        End Sub
    End Class
End Namespace
