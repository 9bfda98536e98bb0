Namespace DAL
''' <summary>
''' Abstracts IO operations against an Oracle database.  Intended for web developers.
''' </summary>
Public Class OracleWebCrud
    Inherits OracleCrud

    'used to cache the webConnection object uniquely
    Private _connectString As String
    ''' <summary>
    ''' This key names the slot in HttpContext.Items. Instances sharing a key share one connection
    ''' within a request.
    ''' </summary>
    Private _configKey As String

    ''' <summary>
    ''' Initializes a new instance of the OracleWebCrud class.
    ''' </summary>
    ''' <param name="connectString">The connection string.</param>
    ''' <param name="configKey">Unique identifier connectionstring, ex: CRMDB</param>
    Public Sub New(ByVal connectString As String, ByVal configKey As String)
        ' connectString is used only when no connection is cached under configKey for the current
        ' request.
        _connectString = connectString
        _configKey = configKey
    End Sub

    ''' <summary>
    ''' Overrides the default Connection to provide a Connection object intended for stateless (web) applications.  
    ''' A unique connection is maintained on a per-user basis.
    ''' </summary>
    Public Overrides ReadOnly Property Connection() As ConnectionBase
        Get
            'If the connection doesn't exist in the Context scope then create it
            Dim webConnection As Oracle9Connection = CType(System.Web.HttpContext.Current.Items(_configKey), Oracle9Connection)
            ' HttpContext.Items lasts one request, so each request gets its own connection.
            ' Outside a request HttpContext.Current is Nothing and this property fails.
            If webConnection Is Nothing Then
                webConnection = New Oracle9Connection(_connectString)
                System.Web.HttpContext.Current.Items(_configKey) = webConnection
            End If
            Return webConnection
        End Get
    End Property
End Class
End Namespace
