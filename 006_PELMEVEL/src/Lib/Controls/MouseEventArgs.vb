' From 016 WebScan/Lib/Controls (RightMouseClickEventArgs, MouseOnMarkedFieldEventArgs, delegates), with the other event types the control names.
Namespace [Lib].Controls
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

    Public Delegate Sub ClickShowMessageEventHandler(ByVal sender As Object, ByVal e As ShowMessageEventArgs)
    Public Delegate Sub ClickShowDialogEventHandler(ByVal sender As Object, ByVal e As ShowDialogEventArgs)
    Public Delegate Sub ClickShowMessagePnlEventHandler(ByVal sender As Object, ByVal e As ShowMessageEventArgs)
    Public Delegate Sub OCRLibDocEventHandler(ByVal sender As Object, ByVal e As PELMEVEL.DoumentLib.OcrLibDocEventArgs)

    ''' <summary>The line, column or cell of the page a table edit moved to.</summary>
    Public Class ScrollableImageBoxLineChangeEventArgs
        Inherits EventArgs
        Public Index As Integer
    End Class

    Public Class ScrollableImageBoxColumnChangeEventArgs
        Inherits EventArgs
        Public Index As Integer
    End Class

    Public Class ScrollableImageBoxCellChangeEventArgs
        Inherits EventArgs
        Public Row As Integer
        Public Column As Integer
    End Class
End Namespace
