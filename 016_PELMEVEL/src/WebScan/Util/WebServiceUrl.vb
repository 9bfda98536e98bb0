' Splits an absolute web service address into a secure-scheme flag, a host part, a folder and a
' file name, all worked out once by the constructor. The address is uppercased before parsing, so
' every derived part is uppercase. The setters only store values, so changing AbsoluteUrl later
' leaves the other parts as they were.
Imports System.Web

Namespace WebScan.Util
Public Class WebServiceUrl
    Dim ssl As Boolean


    Dim m_rootUrl As String = String.Empty

    Dim m_virtualFolder As String = String.Empty

    Dim m_webServiceFile As String = String.Empty

    Dim m_absoluteUrl As String = String.Empty

    Public Sub New(ByVal strAbsUrl As String)
        If strAbsUrl Is Nothing OrElse String.Empty = strAbsUrl Then
            Throw New ArgumentException("Url does not exists", "AbsoluteUrl")
        End If
        ' Uppercasing first lets the searches below match their uppercase literals whatever casing
        ' the caller used.
        m_absoluteUrl = strAbsUrl.ToUpper
        ParseAbsUrl()
    End Sub

    Private Sub ParseAbsUrl()
        Dim nValue As Integer = m_absoluteUrl.IndexOf("https".ToUpper)
        ' HTTPS anywhere in the address counts, not only as a leading scheme.
        ssl = IIf(-1 = nValue, False, True)

        nValue = m_absoluteUrl.LastIndexOf(".ASMX".ToUpper)

        If nValue <> -1 Then
            nValue = m_absoluteUrl.LastIndexOf("/")
            m_webServiceFile = m_absoluteUrl.Substring(nValue + 1)
            m_virtualFolder = m_absoluteUrl.Substring(0, nValue)
        End If

        Dim temp As String = TryCast(m_absoluteUrl.Clone(), String)

        nValue = m_absoluteUrl.IndexOf("://")

        If nValue <> -1 Then
            temp = m_absoluteUrl.Substring(nValue + 3)
        End If

        nValue = temp.IndexOf("/")

        ' The root is the text between :// and the next slash, HOST in the example. With no slash
        ' after it, the root stays empty.
        If nValue <> -1 Then
            m_rootUrl = temp.Substring(0, nValue)

            temp = temp.Substring(nValue + 1)
        End If
    End Sub

    Public Property AbsoluteUrl() As String
        Get
            Return Me.m_absoluteUrl
        End Get
        Set(ByVal value As String)
            m_absoluteUrl = value
        End Set
    End Property


    Public Property IsSSL() As Boolean
        Get
            Return Me.ssl
        End Get
        Set(ByVal value As Boolean)
            ssl = value
        End Set
    End Property

    Public Property RootUrl() As String
        Get
            Return Me.m_rootUrl
        End Get
        Set(ByVal value As String)
            m_rootUrl = value
        End Set
    End Property

    Public Property VirtualFolder() As String
        Get
            Return Me.m_virtualFolder
        End Get
        Set(ByVal value As String)
            m_virtualFolder = value
        End Set
    End Property


    Public Property WebServiceFile() As String
        Get
            Return Me.m_webServiceFile
        End Get

        Set(ByVal value As String)
            m_webServiceFile = value
        End Set
    End Property
End Class
End Namespace
