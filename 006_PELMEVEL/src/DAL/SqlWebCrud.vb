Imports System.Web
Imports System.Data.SqlClient

Namespace DAL
	Public Class SqlWebCrud : Inherits SqlCrud

#Region "Fields"
        Dim _connectString As String
        Dim _configKey As String
#End Region

#Region "Ctor"

        Public Sub New(ByVal connectString As String, ByVal configKey As String)
            _connectString = connectString
            _configKey = configKey
        End Sub
#End Region


#Region "Methods"

		Public Overrides ReadOnly Property Connection() As ConnectionBase
            Get
                ' HttpContext.Current is Nothing outside a web request, so this line throws there.
                Dim conn As SqlConnection = CType(HttpContext.Current.Items(_configKey), SqlConnection)

                ' The first read of a request makes the connection and stores it under _configKey
                ' for the rest of the request.
                If conn Is Nothing Then
                    conn = New SqlConnection(_connectString)
                    HttpContext.Current.Items(_configKey) = conn
                End If
                Return conn
            End Get

        End Property

#End Region


	End Class
End Namespace
