' Carries a message title and text as event data, so a control can raise an event asking its
' handler to show that message.
Namespace [Lib].Controls
Public Class ShowMessageEventArgs
	Inherits EventArgs
	Private m_sMessageTitle As String = ""
	Private m_sMessage As String = ""
	''' <summary>
	''' Both arguments are ByRef but only read; the strings are stored as given, and both remain
	''' changeable through the properties.
	''' </summary>
	Public Sub New(ByRef sMessageTitle As String, ByRef sMessage As String)
		m_sMessageTitle = sMessageTitle
		m_sMessage = sMessage
	End Sub
	Public Property Message() As String
		Get
			Return m_sMessage
		End Get
		Set(ByVal Value As String)
			m_sMessage = Value
		End Set
	End Property
	Public Property MessageTitle() As String
		Get
			Return m_sMessageTitle
		End Get
		Set(ByVal Value As String)
			m_sMessageTitle = Value
		End Set
	End Property
End Class
End Namespace
