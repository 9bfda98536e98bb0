' Event argument carrying a title and a message text; both start from the constructor's values and
' can be replaced by handlers through their setters.
Namespace WebScan.Lib.Controls
	Public Class ShowMessageEventArgs
		Inherits EventArgs

		' Variables
        Private m_strTitle As String = ""
		Private m_strMessage As String = ""

		''' <summary>
		''' The ByRef parameters are only read here, so the caller's variables are left unchanged.
		''' </summary>
		Public Sub New(ByRef sMessageTitle As String, ByRef sMessage As String)
			m_strTitle = sMessageTitle
			m_strMessage = sMessage
		End Sub

#Region "Public key"

		' Properties
        Public Property Message() As String
            Get
                Return m_strMessage
            End Get
            Set(ByVal Value As String)
                m_strMessage = Value
            End Set
        End Property

        Public Property MessageTitle() As String
            Get
                Return m_strTitle
            End Get
            Set(ByVal Value As String)
                m_strTitle = Value
            End Set
        End Property

#End Region

	End Class

End Namespace
