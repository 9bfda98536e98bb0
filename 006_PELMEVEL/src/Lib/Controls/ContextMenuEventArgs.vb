' Carries a context menu, an action code and an action value from the raiser of a menu event to
' its handlers. The code is fixed once constructed, while the menu and the value can still be
' replaced by handlers.
Namespace [Lib].Controls

    Public Class ContextMenuEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Stores the three arguments as given, with no checks, so a null menu or string passes
        ''' through unchanged.
        ''' </summary>
        Public Sub New(ByVal obMenu As ContextMenu, ByVal sActionCode As String, ByVal sActionValue As String)
            m_obMenu = obMenu
            m_sActionCode = sActionCode
            m_sActionValue = sActionValue
        End Sub

        Private m_obMenu As ContextMenu
        Public Property contextMenu() As ContextMenu
            Get
                Return m_obMenu
            End Get
            Set(ByVal Value As ContextMenu)
                m_obMenu = Value
            End Set
        End Property


        Private m_sActionValue As String = ""
        Public Property ActionValue() As String
            Get
                Return m_sActionValue
            End Get
            Set(ByVal Value As String)
                m_sActionValue = Value
            End Set
        End Property


        Private m_sActionCode As String = ""
        ''' <summary>
        ''' Has no setter, so the constructor is the only place the code is assigned.
        ''' </summary>
        Public ReadOnly Property ActionCode() As String
            Get
                Return m_sActionCode
            End Get
        End Property

    End Class
End Namespace
