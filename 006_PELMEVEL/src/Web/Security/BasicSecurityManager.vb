' The plain security manager of the web application: its sessions hold the tokens the application gave the manager.
Imports System.Collections.Specialized

Namespace Web.Security

    ''' <summary>Grants every session the tokens in Tokens (filled by the application, e.g. in Global.asax); an item
    ''' without a token is open to all.</summary>
    Public Class BasicSecurityManager
        Inherits SecurityManager

        Public ReadOnly Tokens As New StringCollection()

        Public Sub New()
            MyBase.New("", "PELMEVEL")
        End Sub

        Public Overrides Function CreateSession(ByVal userName As String) As SecuritySession
            Return New BasicSecuritySession(Me, userName)
        End Function

        Friend Function Grants(ByVal tokenName As String) As Boolean
            Return tokenName Is Nothing OrElse tokenName.Length = 0 OrElse Tokens.Contains(tokenName)
        End Function
    End Class

    Public Class BasicSecuritySession
        Inherits SecuritySession

        Public Sub New(ByVal manager As BasicSecurityManager, ByVal userName As String)
            MyBase.New(manager, userName)
        End Sub

        Public Overloads Overrides Function HasToken(ByVal tokenName As String) As Boolean
            Return CType(Manager, BasicSecurityManager).Grants(tokenName)
        End Function

        Public Overloads Overrides Function HasToken(ByVal sessionID As String, ByVal tokenName As String) As Boolean
            Return HasToken(tokenName)
        End Function
    End Class

End Namespace
