' Hands a context menu to event handlers, together with an action code and an action value. The
' code is fixed at construction. The menu and the value can be replaced, and since every handler
' gets this same object, the raising code sees what they set.
Namespace WebScan.Lib.Controls
	Public Class ContextMenuEventArgs
		Inherits EventArgs

		' Variables
		Private m_menu As ContextMenu
		''' <summary>
		''' These "" defaults are always overwritten by the constructor, so the fields hold whatever
		''' was passed, including Nothing.
		''' </summary>
		Private m_strAction As String = ""
		Private m_strActionValue As String = ""

		Public Sub New(ByVal obMenu As ContextMenu, ByVal sActionCode As String, ByVal sActionValue As String)
			m_menu = obMenu
			m_strAction = sActionCode
			m_strActionValue = sActionValue
		End Sub

		' Properties	
		Public Property contextMenu() As ContextMenu
			Get
				Return m_menu
			End Get
			Set(ByVal Value As ContextMenu)
				m_menu = Value
			End Set
		End Property 'contextMenu

		Public Property ActionValue() As String
			Get
				Return m_strActionValue
			End Get
			Set(ByVal Value As String)
				m_strActionValue = Value
			End Set
		End Property

		Public ReadOnly Property ActionCode() As String
			Get
				Return m_strAction
			End Get
		End Property
	End Class
End Namespace
