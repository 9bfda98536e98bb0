' Loads OCR group configuration and the XML template documents stored for each group, and answers
' lookups over them. Initalize creates an empty config file if none exists and builds an
' OcrGroupMgr from it. It then fills m_obTemplateTable with one OcrTemplateDocumentCollection per
' group whose template config folder exists, and records groups without documents and documents
' reported missing. Lookups and AddTemplateDocument work against that table. The overloads that
' take a config path rerun the whole initialisation first. ValidateGroupInformation and
' FindOcrDocument need Initalize to have run, because m_obMgr is created only there.
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.Lib.Drawing
Imports System.Collections.Specialized

Namespace [Lib].Controls

'''-------------------------------------------------------------------------------
''' Project	 : OCRTemplateCustomizer
''' Class	 : Lib.Controls.TemplateManager
''' 
''' -----------------------------------------------------------------------------
''' <summary>
''' Summary of TemplateManager.
''' </summary>
''' -----------------------------------------------------------------------------
Public MustInherit Class TemplateManager
    'LEGACY FIELDS
    Private m_bInitialized As Boolean

    ''' <summary>
    ''' Directory of the config file, with no trailing separator; InitializeTemplates builds
    ''' template folder paths by appending to it.
    ''' </summary>
    Private m_strRootFolder As String
    Private m_iTemplateCount As Integer

    ''' <summary>
    ''' Nothing until Initalize creates it, and replaced with a fresh manager on every Initalize.
    ''' </summary>
    Public m_obMgr As PELMEVEL.TemplateManagement.OcrGroupMgr

    ''' <summary>
    ''' Maps a group name, as returned by ParseForClientFolderPath, to its
    ''' OcrTemplateDocumentCollection. Hashtable keys are compared case-sensitively, and
    ''' InitializeTemplates replaces the whole table.
    ''' </summary>
    Public m_obTemplateTable As New Hashtable


    ''' <summary>
    ''' Both result lists are filled by CheckForMissingTemplates and cleared at the start of each
    ''' check.
    ''' </summary>
    Public m_obMissingTemplates As New PELMEVEL.TemplateManagement.OcrGroupDocumentPairCollection
    Public m_collGroupsWithNoDocuments As New StringCollection

    Public Sub New()
    End Sub

    Public Property TemplateCount() As Integer
        Get
            Return m_iTemplateCount
        End Get
        Set(ByVal Value As Integer)
            m_iTemplateCount = Value
        End Set
    End Property

    Public Property IsInitialized() As Boolean
        Get
            Return Me.m_bInitialized
        End Get
        Set(ByVal Value As Boolean)
            Me.m_bInitialized = Value
        End Set
    End Property

    Public ReadOnly Property GroupsWithMissingDocument() As StringCollection
        Get
            Return Me.m_collGroupsWithNoDocuments
        End Get
    End Property

    Public ReadOnly Property GroupsWithDocumentsMissingTemplates() As PELMEVEL.TemplateManagement.OcrGroupDocumentPairCollection
        Get
            Return Me.m_obMissingTemplates
        End Get
    End Property

    Public Sub Initalize(ByVal ConfigFile As String)
        ' VB string equality treats Nothing as an empty string, so a Nothing path throws here too.
        If String.Empty = ConfigFile Then
            Throw New ArgumentException("Trainer.ExcepNoConfig", "Trainer.ConfigFile")
        End If

        ' A missing config file is written with only an XML declaration and an empty ocrtemplate
        ' root, then passed to OcrGroupMgr.Initialize like any other file.
        If Not System.IO.File.Exists(ConfigFile) Then
            Dim xmlDoc As New System.Xml.XmlDocument

            Dim xmlDec As System.Xml.XmlDeclaration
            xmlDec = xmlDoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)
            Dim xmlRoot As System.Xml.XmlElement
            xmlRoot = xmlDoc.CreateElement("ocrtemplate")

            ' DocumentElement is still Nothing here, and InsertBefore with a null reference node
            ' appends, so the declaration becomes the first child and the root follows it.
            xmlDoc.InsertBefore(xmlDec, xmlDoc.DocumentElement)

            xmlDoc.AppendChild(xmlRoot)

            xmlDoc.Save(ConfigFile)
        End If

        ' For example, "C:\cfg\app.xml" gives "C:\cfg", and InitializeTemplates appends
        ' ClientPrefix directly after it.
        m_strRootFolder = System.IO.Path.GetDirectoryName(ConfigFile)

        m_obMgr = New PELMEVEL.TemplateManagement.OcrGroupMgr

        m_obMgr.Initialize(ConfigFile)

        'initialize template tables
        InitializeTemplates()

        ' Results from any earlier call are dropped before the check runs again.
        m_collGroupsWithNoDocuments.Clear()
        m_obMissingTemplates.Clear()
        ' Runs only after m_obMgr is initialised, because it walks m_obMgr.Groups.
        CheckForMissingTemplates()

        ' Reached only if every step above succeeded; an exception leaves the flag as it was.
        Me.m_bInitialized = True
    End Sub

    'This routine collects the groups without documents and the documents that are missing.
    Private Sub CheckForMissingTemplates()
        Dim group As PELMEVEL.TemplateManagement.OcrGroup
        Dim groupDocPair As PELMEVEL.TemplateManagement.OcrGroupDocumentPair

        For Each group In m_obMgr.Groups
            ' A group with no documents goes only into the group list. For other groups, each
            ' document whose IsMissing is true is recorded as a group/document pair.
            If group.GroupDocuments.Count = 0 Then
                m_collGroupsWithNoDocuments.Add(group.Name)
            Else
                For Each doc As PELMEVEL.TemplateManagement.OcrDocument In group.GroupDocuments
                    If doc.IsMissing() Then
                        groupDocPair = New PELMEVEL.TemplateManagement.OcrGroupDocumentPair(group.Name, doc.Name)
                        m_obMissingTemplates.Add(groupDocPair)
                    End If
                Next
            End If
        Next

    End Sub

    Private Sub InitializeTemplates()
        ' Building a new table discards any templates added earlier through AddTemplateDocument.
        m_obTemplateTable = New Hashtable

        If m_obMgr.Groups.Count = 0 Then
            'no groups, no docs, no templates
            Return
        End If

        For Each group As PELMEVEL.TemplateManagement.OcrGroup In m_obMgr.Groups
            Dim strClientFolderPath As String
            Dim strClientTemplateFolder As String

            strClientFolderPath = ParseForClientFolderPath(group)
            ' For a group named "G1" whose Dossier is 12, the folder is m_strRootFolder &
            ' ClientPrefix & "12" & ClientPathSeperator & "G1".
            strClientTemplateFolder = m_strRootFolder + ClientFolderConstants.ClientPrefix + group.Dossier.ToString + ClientFolderConstants.ClientPathSeperator + strClientFolderPath
            ' A group whose folder or config subfolder is absent gets no table entry, so lookups
            ' for it return Nothing.
            If System.IO.Directory.Exists(strClientTemplateFolder) Then
                Dim strClientTemplateConfigPath As String = strClientTemplateFolder + ClientFolderConstants.ClientTemplateConfigFolder
                If System.IO.Directory.Exists(strClientTemplateConfigPath) Then
                    Dim obDocs As New PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection

                    Dim foldername As String = strClientTemplateConfigPath
                    If Not foldername.EndsWith("/") Then foldername += "/"
                    Dim pattern As String = "*.xml"
                    ' Only *.xml files directly inside the config folder are loaded; subfolders
                    ' are not searched.
                    Dim files As String() = System.IO.Directory.GetFiles(foldername, pattern)
                    For Each file As String In files
                        Dim docTemplate As New PELMEVEL.TemplateManagement.OcrTemplateDocument
                        ' An exception from LoadFile propagates out of Initalize before
                        ' IsInitialized is set.
                        docTemplate.LoadFile(file)
                        obDocs.Add(docTemplate)
                    Next

                    ' Hashtable.Add throws ArgumentException if two groups produce the same name,
                    ' because keys must be unique.
                    m_obTemplateTable.Add(strClientFolderPath, obDocs)
                End If
            End If
        Next

    End Sub


    ''' <summary>
    ''' The folder path is the group's Name unchanged, and the template table and the lookups use
    ''' the same string as their key.
    ''' </summary>
    Public Function ParseForClientFolderPath(ByVal obClient As PELMEVEL.TemplateManagement.OcrGroup) As String
        If obClient Is Nothing Then
            Throw New ArgumentException("Invalid client", "OcrGroup")
        End If

        Dim strClientFolderPath As String

        strClientFolderPath = obClient.Name

        Return strClientFolderPath
    End Function


    ''' <summary>
    ''' Returns False only when the group has a table entry and one of its templates has a document
    ''' name equal to strDocName, ignoring case as OcrTemplateDocumentCollection.Find does. An
    ''' unknown group counts as unique.
    ''' </summary>
    Public Function IsDocumentIdUnique(ByVal strName As String, ByVal strDocName As String) As Boolean
        Dim obTemplateFiles As PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection
        Dim o As Object = m_obTemplateTable(strName)
        If Not o Is Nothing Then
            obTemplateFiles = CType(o, PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection)
            Dim obExistingTemplate As PELMEVEL.TemplateManagement.OcrTemplateDocument = obTemplateFiles.Find(strDocName)
            If Not obExistingTemplate Is Nothing Then
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' bIsNew becomes True only when Find returns no group. When a group is found, the result is
    ''' True only if its Name equals strName ignoring case, so finding "abc" for "ABC" returns True.
    ''' </summary>
    Public Function ValidateGroupInformation(ByVal strName As String, ByRef bIsNew As Boolean) As Boolean
        'check to see if such a client exists
        bIsNew = False

        Dim obGroup As PELMEVEL.TemplateManagement.OcrGroup
        obGroup = m_obMgr.Groups.Find(strName)
        If Not obGroup Is Nothing Then
            'check to see if this is a different client
            If 0 <> String.Compare(obGroup.Name, strName, True) Then
                Return False
            Else
                Return True
            End If

        Else
            bIsNew = True
            Return True
        End If
    End Function


    ''' <summary>
    ''' Reloads the configuration and templates through Initalize, rebuilds the template table, then
    ''' looks up strDocumentName under the key strClientName.
    ''' </summary>
    Public Function FindOcrTemplateDocument(ByVal _strAppConfigFile As String, _
                                            ByVal strClientId As String, _
                                            ByVal strClientName As String, _
                                            ByVal strDocId As String, _
                                            ByVal strDocumentName As String) As PELMEVEL.TemplateManagement.OcrTemplateDocument

        Dim obTemplateDoc As PELMEVEL.TemplateManagement.OcrTemplateDocument = Nothing
        Dim strKey As String = strClientName

        Initalize(_strAppConfigFile)

        InitializeTemplates()

        Dim o As Object

        o = m_obTemplateTable(strKey)
        If Not o Is Nothing Then
            Dim obDocs As PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection
            obDocs = CType(o, PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection)
            obTemplateDoc = obDocs.Find(strDocumentName)
        End If

        Return obTemplateDoc

    End Function

    ''' <summary>
    ''' Uses the table as last loaded, with no reload, and returns Nothing when the group key is
    ''' absent or no template matches.
    ''' </summary>
    Public Function FindOcrTemplateDocument(ByVal strGroupName As String, ByVal strDocumentName As String) As PELMEVEL.TemplateManagement.OcrTemplateDocument
        Dim obTemplateDoc As PELMEVEL.TemplateManagement.OcrTemplateDocument = Nothing

        Dim o As Object

        o = m_obTemplateTable(strGroupName)
        If Not o Is Nothing Then
            Dim obDocs As PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection
            obDocs = CType(o, PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection)
            obTemplateDoc = obDocs.Find(strDocumentName)
        End If

        Return obTemplateDoc

    End Function


    ''' <summary>
    ''' Behaves like the five-argument overload: a full reload from the config file, then a lookup
    ''' of strDocumentName under strClientName.
    ''' </summary>
    Public Function FindOcrTemplateDocument(ByVal _strAppConfigFile As String, ByVal strClientName As String, ByVal strDocumentName As String) As PELMEVEL.TemplateManagement.OcrTemplateDocument
        Dim obTemplateDoc As PELMEVEL.TemplateManagement.OcrTemplateDocument = Nothing
        Dim strClientFolderPath As String

        strClientFolderPath = strClientName

        Initalize(_strAppConfigFile)

        InitializeTemplates()

        Dim o As Object

        o = m_obTemplateTable(strClientFolderPath)
        If Not o Is Nothing Then
            Dim obDocs As PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection
            obDocs = CType(o, PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection)
            obTemplateDoc = obDocs.Find(strDocumentName)
        End If

        Return obTemplateDoc

    End Function

    ''' <summary>
    ''' Adds to the in-memory table only, creating the group's collection on first use. Duplicate
    ''' document names are not rejected here, and the next InitializeTemplates drops the addition.
    ''' </summary>
    Sub AddTemplateDocument(ByVal strGroupName As String, ByVal obOcrDoc As PELMEVEL.TemplateManagement.OcrTemplateDocument)
        If obOcrDoc Is Nothing Then
            Throw New ArgumentNullException("Trainer.OcrTemplateDocument", "Trainer.NullTempDoc")
        End If

        Dim obTemplateFiles As PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection
        ' The Hashtable indexer returns Nothing for a missing key rather than throwing, which
        ' triggers the branch below.
        obTemplateFiles = CType(m_obTemplateTable(strGroupName), PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection)

        If obTemplateFiles Is Nothing Then
            obTemplateFiles = New PELMEVEL.TemplateManagement.OcrTemplateDocumentCollection
            m_obTemplateTable(strGroupName) = obTemplateFiles
        End If

        obTemplateFiles.Add(obOcrDoc)

    End Sub

    Public Function FindOcrDocument(ByVal strGroup As String, ByVal strDocument As String) As PELMEVEL.TemplateManagement.OcrDocument
        ' Delegates to OcrGroupMgr, so Initalize must have run first.
        Return m_obMgr.FindDocument(strGroup, strDocument)
    End Function

End Class
End Namespace
