' Gives its base class one connection per web request: Connection looks the configuration key up
' in the current request's item bag and, on first use, creates a connection from the stored
' connect string.
Option Explicit On 

Imports System.Data.OleDb
Imports System.Web

Namespace DAL
  Public Class AccessWebCrud : Inherits AccessCrud
    Dim _connectString As String
    Dim _configKey As String

    Public Sub New(ByVal connectString As String, ByVal configKey As String)
      _connectString = connectString
      _configKey = configKey
    End Sub

    Public Overrides ReadOnly Property Connection() As ConnectionBase
      Get
        Dim m_conn As AccessConnection
        ' Needs a live HttpContext; every later read in the same request returns the cached
        ' object.
        m_conn = CType(HttpContext.Current.Items(_configKey), AccessConnection)
        If m_conn Is Nothing Then
          m_conn = New AccessConnection(_connectString)
          HttpContext.Current.Items.Item(_configKey) = m_conn
        End If
        Return m_conn
      End Get
    End Property

  End Class
End Namespace
