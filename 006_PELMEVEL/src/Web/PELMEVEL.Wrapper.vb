' Loads application settings from an XML file: title, version, editor and owner names with their
' href links, a menu, and a list of site names with redirect targets. The constructor reads the
' file once and then records its last write time. VerifyConfiguration reloads whenever the file on
' disk carries a newer write time, so callers that must see edits should call it before reading
' the properties. Both paths go through LoadConfiguration, which wraps any failure in
' PELMEVELConfigException.
Imports System.IO
Imports System.Xml
Imports System.Collections.Specialized
Imports PELMEVEL.Common.Constants

Namespace Web

#Region "Config File header"
  Public Class PELMEVELConfiguration
    Public ReadOnly Property Sites() As NameValueCollection
      Get
        Return (_sites)
      End Get
    End Property
    Public ReadOnly Property Menu() As Menu
      Get
        Return _menu
      End Get
    End Property
    Public ReadOnly Property ApplicationTitle() As String
      Get
        Return (_title)
      End Get
    End Property
    Public ReadOnly Property ApplicationVersion() As String
      Get
        Return (_version)
      End Get
    End Property
    Public ReadOnly Property EditorName() As String
      Get
        Return (_editorName)
      End Get
    End Property
    Public ReadOnly Property EditorUrl() As String
      Get
        Return (_editorUrl)
      End Get
    End Property
    Public ReadOnly Property OwnerName() As String
      Get
        Return (_ownerName)
      End Get
    End Property
    Public ReadOnly Property OwnerUrl() As String
      Get
        Return (_ownerUrl)
      End Get
    End Property

    Private _title As String
    Private _version As String
    Private _editorUrl As String
    Private _editorName As String
    Private _ownerUrl As String
    Private _ownerName As String
    Private _fileName As String

    Private _menu As Menu
    Private _sites As NameValueCollection

    ''' <summary>
    ''' Write time as of the last completed load. If loading throws, the assignment after it is
    ''' skipped and this value is not updated.
    ''' </summary>
    Private _lastModified As DateTime

    Sub New(ByVal _fileName As String)

      Me._fileName = _fileName

      Me._sites = New NameValueCollection()
      Me._menu = New Menu()

      Me.LoadConfiguration()

      Me._lastModified = File.GetLastWriteTime(Me._fileName)

    End Sub


    ''' <summary>
    ''' Only a strictly newer write time triggers a reload. If the reload throws, _lastModified
    ''' keeps its old value, so the next call tries again.
    ''' </summary>
    Sub VerifyConfiguration()
      'Als een file gewijzigd is, moet het config bestand opnieuw geladen worden.
      If Me._lastModified < File.GetLastWriteTime(Me._fileName) Then
        Me.LoadConfiguration()
        Me._lastModified = File.GetLastWriteTime(Me._fileName)
      End If
    End Sub

    Private Sub LoadConfiguration()

      Dim doc As New XmlDocument()
      Dim textReader As XmlTextReader
      Dim eElementName As String

      Try

        ' Fields are reset so a reload drops values whose elements were removed. When their
        ' elements are absent, the title and URLs read as an empty string and the version and
        ' names as Nothing. _menu is not reset, so a file without a menu element keeps the
        ' previous menu.
        _title = ""
        _version = Nothing
        _editorUrl = ""
        _editorName = Nothing
        _ownerUrl = ""
        _ownerName = Nothing
        _sites.Clear()
        textReader = New XmlTextReader(Me._fileName)
        ' With no resolver, DTDs or external entities referenced by the file are not fetched.
        textReader.XmlResolver = Nothing
        doc.Load(textReader)

        ' Only the children of top-level nodes are examined, so settings must sit directly under
        ' the root element. Element names are lowercased before they are compared with the
        ' constants, and unknown names are ignored.
        For Each xmlNode As XmlNode In doc.ChildNodes

          For Each node As XmlNode In xmlNode.ChildNodes

            Select Case node.NodeType

              Case XmlNodeType.Element

                eElementName = node.Name.ToLower()

                Select Case eElementName

                  Case Common.Constants.XML.Element.Menu
                    ' A later element of the same kind replaces an earlier one, here and for the
                    ' text fields below.
                    _menu = New Menu(node)

                  Case Common.Constants.XML.Element.Sites
                    ' Sites are added to the collection cleared above, so several sites elements
                    ' are merged.
                    LoadSites(node)

                  Case Common.Constants.XML.Element.Name
                    _title = node.InnerText

                  Case Common.Constants.XML.Element.Version
                    _version = node.InnerText

                  Case Common.Constants.XML.Element.Editor
                    _editorName = node.InnerText
                    ' The href attribute must be present. Otherwise the lookup yields Nothing,
                    ' reading Value throws, and the Catch wraps that as PELMEVELConfigException.
                    _editorUrl = node.Attributes(Common.Constants.XML.Attribute.Href).Value

                  Case Common.Constants.XML.Element.Owner
                    _ownerName = node.InnerText
                    _ownerUrl = node.Attributes(Common.Constants.XML.Attribute.Href).Value

                End Select
            End Select

          Next

        Next

      Catch ex As System.Exception
        ' Any failure, including a missing file, is rethrown as PELMEVELConfigException. During a
        ' reload, fields already reset stay reset.
        Throw New PELMEVELConfigException(Msg.PELMEVELConfigException_LoadFailure, ex)
      Finally
        If textReader IsNot Nothing Then textReader.Close()
      End Try

    End Sub

    ''' <summary>
    ''' Every element child of the sites element must have name and redir attributes, otherwise a
    ''' PELMEVELConfigException is thrown; comments and text are skipped. A repeated name adds a
    ''' second value under the same key.
    ''' </summary>
    Private Sub LoadSites(ByVal node As XmlNode)

      For Each xmlNodeSite As XmlNode In node

        If xmlNodeSite.NodeType <> XmlNodeType.Element Then Continue For

        If xmlNodeSite.Attributes(Common.Constants.XML.Element.Site.Name) Is Nothing Then
          Throw New PELMEVELConfigException(Msg.PELMEVELConfigException_NoName)
        End If

        If xmlNodeSite.Attributes(Common.Constants.XML.Element.Site.Redir) Is Nothing Then
          Throw New PELMEVELConfigException(Msg.PELMEVELConfigException_NoRedir)
        End If

        _sites.Add(xmlNodeSite.Attributes(Common.Constants.XML.Element.Site.Name).Value, _
                   xmlNodeSite.Attributes(Common.Constants.XML.Element.Site.Redir).Value)
      Next

    End Sub


  End Class
#End Region

  ''' <summary>
  ''' Thrown for every configuration problem. The two-argument form keeps the underlying error as
  ''' InnerException.
  ''' </summary>
  Public Class PELMEVELConfigException
    Inherits PELMEVEL.Web.Exception.WebSecurityException

    Public Sub New(ByVal message As String)
      MyBase.New(message)
    End Sub

    Public Sub New(ByVal message As String, ByVal innerException As System.Exception)
      MyBase.New(message, innerException)
    End Sub

  End Class

End Namespace
