Imports System
Imports System.Xml
Imports System.ComponentModel
Imports System.IO
Imports System.Diagnostics

Namespace WebScan.TemplateManagement

    ''' <summary> OCR template document class. </summary>
    Public Class OcrTemplateDocument
        ''' <summary>
        ''' Set by each Load method and read by the private Load helpers, so it must be assigned
        ''' before any of them runs. The Save methods never use it. They rebuild the XML from the
        ''' in-memory objects instead.
        ''' </summary>
        Private _xmlDoc As XmlDocument

        ''' <summary> Document properties. </summary>
        Private _docProperties As New OcrTemplateDocumentProperties

        ''' <summary> Collection of all template regions. </summary>
        Private _fieldRegionCollection As New OcrTemplateFieldRegionCollection

        ''' <summary> Collection of all template regions. </summary>
        Private _tableRegionCollection As New OcrTemplateTableRegionCollection

        ''' <summary> Collection of all template regions. </summary>
        Private _imageRegionCollection As New OcrTemplateImageRegionCollection

        ''' <summary> Key field collection. </summary>
        Private _keyFieldCollection As New OcrTemplateKeyFieldCollection

        ''' <summary> Document properties. </summary>
        Public ReadOnly Property TemplateDocumentProperties() As OcrTemplateDocumentProperties
            Get
                Return _docProperties
            End Get
        End Property

        ''' <summary> OCR template regions collection. </summary>
        Public ReadOnly Property FieldRegions() As OcrTemplateFieldRegionCollection
            Get
                Return _fieldRegionCollection
            End Get
        End Property

        ''' <summary> OCR template regions collection. </summary>
        Public ReadOnly Property TableRegions() As OcrTemplateTableRegionCollection
            Get
                Return _tableRegionCollection
            End Get
        End Property

        ''' <summary> Image regions collection. </summary>
        Public ReadOnly Property ImageRegions() As OcrTemplateImageRegionCollection
            Get
                Return _imageRegionCollection
            End Get
        End Property

        ''' <summary> Keywork field collection. </summary>
        Public ReadOnly Property KeyFields() As OcrTemplateKeyFieldCollection
            Get
                Return _keyFieldCollection
            End Get
        End Property

#Region "-------- TEMPLATE DOCUMENT LOADING --------"

        ''' <summary>
        ''' Loads Template Document from the specified file.
        ''' </summary>
        ''' <param name="sTemplateFile">Name of template file to load.</param>
        ''' <returns>True if Template Document was successfully loaded.</returns>
        Public Function LoadFile(ByVal sTemplateFile As String) As Boolean
            ' Only a zero-length string matches here. A Nothing path passes this check, but
            ' File.Exists returns False for Nothing, so the next check raises the
            ' ArgumentException.
            If String.Equals(String.Empty, sTemplateFile) Then
                Throw New ArgumentException("TemplateFile path is empty", "TemplateFile")
            End If
            ' File.Exists also returns False for a directory path or for a file the process cannot
            ' access. Those cases are reported as an invalid path too.
            If Not File.Exists(sTemplateFile) Then
                Throw New ArgumentException("TemplateFile path is invalid", "TemplateFile")
            End If

            'Load template document.
            _xmlDoc = New XmlDocument
            ' With no resolver, the parser does not fetch external DTDs or entities that the file
            ' refers to.
            _xmlDoc.XmlResolver = Nothing
            _xmlDoc.Load(sTemplateFile)

            'Load sub-nodes (document properties, regions).
            LoadDocumentProperties()
            ' Each helper selects its section under the root element by name, so the order of
            ' sections in the file does not matter. A missing section keeps the current values and
            ' is not an error.
            LoadFieldRegions()
            LoadTableRegions()
            LoadImageRegions()
            LoadKeyFields()

            'Document loaded successfully.
            Return True
        End Function

        ''' <summary>
        ''' Loads Template Document from the specified XML string.
        ''' </summary>
        ''' <param name="sTemplateData">XML string with template document.</param>
        ''' <returns>True if Template Document was successfully loaded.</returns>
        Public Function LoadTemplateData(ByVal sTemplateData As String) As Boolean
            ' A Nothing argument fails here with NullReferenceException, not with the
            ' ArgumentException below.
            If sTemplateData.Length = 0 Then
                Throw New ArgumentException("Data is empty", "TemplateData")
            End If

            'Load template document.
            _xmlDoc = New XmlDocument
            _xmlDoc.XmlResolver = Nothing
            ' If the string is not well-formed XML, LoadXml throws XmlException. By then _xmlDoc
            ' already holds the new empty document, and the regions and properties are left as
            ' they were.
            _xmlDoc.LoadXml(sTemplateData)

            'Load sub-nodes (document properties, regions).
            LoadDocumentProperties()
            LoadFieldRegions()
            LoadTableRegions()
            LoadImageRegions()
            LoadKeyFields()

            'Document loaded successfully.
            Return True
        End Function

        ''' <summary>
        ''' Loads the template document.
        ''' </summary>
        ''' <param name="TemplateDoc">XML document with template document.</param>
        ''' <returns>True if Template Document was successfully loaded.</returns>
        Public Function LoadTemplateDocument(ByVal TemplateDoc As XmlDocument) As Boolean
            ' The caller's document is used as given. Its resolver setting and the way it was
            ' parsed are not changed here.
            Trace.WriteLine("LoadTemplateDocument - Loading Template Document", "INFO")
            'Check parameters.
            If TemplateDoc Is Nothing Then
                Throw New ArgumentNullException("TemplateDoc", "Invalid document object")
            End If

            ' Only the reference is stored. Later edits to TemplateDoc by the caller change
            ' _xmlDoc, but not the objects already loaded from it.
            _xmlDoc = TemplateDoc

            'Load sub-nodes (document properties, regions).
            LoadDocumentProperties()
            LoadFieldRegions()
            LoadTableRegions()
            LoadImageRegions()
            LoadKeyFields()

            'Document loaded successfully.
            Return True
        End Function

        ''' <summary> 
        ''' Loads Template Document Properties from the internal XML node. 
        ''' </summary>
        Private Sub LoadDocumentProperties()
            Trace.WriteLine(Cnsts.NodeOcrTemplate_TemplateProperties, Cnsts.DiagInfoLevel)
            'Select Template Document Properties node.
            Dim strNodeName As String = Cnsts.NodeOcrTemplate_TemplateProperties
            'If node is not found, just remain the default values.
            Dim descrNode As XmlNode = _xmlDoc.DocumentElement.SelectSingleNode(strNodeName)
            If descrNode Is Nothing Then
                Exit Sub
            End If

            'Create new document properties and load them from the node.
            _docProperties = New OcrTemplateDocumentProperties
            _docProperties.Load(descrNode)
        End Sub

        ''' <summary> 
        ''' Loads Field Region collection from the internal XML node into this object. 
        ''' </summary> 
        Private Sub LoadFieldRegions()
            Trace.WriteLine(Cnsts.NodeOcrFieldRegions, Cnsts.DiagInfoLevel)
            'Select all regions node.
            Dim strNodeName As String = Cnsts.NodeOcrFieldRegions
            'If nodes are not found - this is OK.
            Dim totalRegionsNode As XmlNode = _xmlDoc.DocumentElement.SelectSingleNode(strNodeName)
            ' Without this section the field region collection is left unchanged.
            If totalRegionsNode Is Nothing Then
                Exit Sub
            End If

            'Load each region sequentially and add it to collection.
            _fieldRegionCollection = New OcrTemplateFieldRegionCollection
            strNodeName = Cnsts.NodeOcrFieldRegion
            ' The name is evaluated as XPath relative to the section node, so only matching
            ' children are read and other children are ignored.
            Dim regNodes As XmlNodeList = totalRegionsNode.SelectNodes(strNodeName)
            For Each regNode As XmlNode In regNodes
                Dim obFieldRegion As New OcrTemplateFieldRegion
                ' Load runs before Add, so a node that throws stops the loop. Regions added before
                ' it stay in the collection.
                obFieldRegion.Load(regNode)
                _fieldRegionCollection.Add(obFieldRegion)
            Next
        End Sub

        ''' <summary> 
        ''' Loads Table Region collection from the internal XML node into this object. 
        ''' </summary> 
        Private Sub LoadTableRegions()
            Trace.WriteLine(Cnsts.NodeOcrTableRegions, Cnsts.DiagInfoLevel)
            'Select all regions node.
            Dim strNodeName As String = Cnsts.NodeOcrTableRegions
            'If nodes are not found - this is OK.
            Dim totalRegionsNode As XmlNode = _xmlDoc.DocumentElement.SelectSingleNode(strNodeName)
            If totalRegionsNode Is Nothing Then
                Exit Sub
            End If

            'Load each region sequentially and add it to collection.
            _tableRegionCollection = New OcrTemplateTableRegionCollection
            strNodeName = Cnsts.NodeOcrTableRegion
            Dim regNodes As XmlNodeList = totalRegionsNode.SelectNodes(strNodeName)
            For Each regNode As XmlNode In regNodes
                Dim obTableRegion As New OcrTemplateTableRegion
                obTableRegion.Load(regNode)
                _tableRegionCollection.Add(obTableRegion)
            Next
        End Sub

        ''' <summary> 
        ''' Loads Image Region collection from the internal XML node into this object. 
        ''' </summary> 
        Private Sub LoadImageRegions()
            Trace.WriteLine(Cnsts.NodeOcrImageRegions, Cnsts.DiagInfoLevel)
            'Select all regions node.
            Dim strNodeName As String = Cnsts.NodeOcrImageRegions
            'If nodes are not found - this is OK.
            Dim totalRegionsNode As XmlNode = _xmlDoc.DocumentElement.SelectSingleNode(strNodeName)
            If totalRegionsNode Is Nothing Then
                Exit Sub
            End If

            'Load each region sequentially and add it to collection.
            _imageRegionCollection = New OcrTemplateImageRegionCollection
            strNodeName = Cnsts.NodeOcrImageRegion
            Dim regNodes As XmlNodeList = totalRegionsNode.SelectNodes(strNodeName)
            For Each regNode As XmlNode In regNodes
                Dim obImageRegion As New OcrTemplateImageRegion
                obImageRegion.Load(regNode)
                _imageRegionCollection.Add(obImageRegion)
            Next
        End Sub

        ''' <summary> 
        ''' Loads Key Field collection from the internal XML node into this object. 
        ''' </summary> 
        Private Sub LoadKeyFields()
            Trace.WriteLine(Cnsts.NodeOcrKeyFields, Cnsts.DiagInfoLevel)
            'Select all regions node.
            Dim strNodeName As String = Cnsts.NodeOcrKeyFields
            'If nodes are not found - this is OK.
            Dim totalKeyFieldsNode As XmlNode = _xmlDoc.DocumentElement.SelectSingleNode(strNodeName)
            If totalKeyFieldsNode Is Nothing Then
                Exit Sub
            End If

            'Load each Key Field sequentially and add it to collection.
            _keyFieldCollection = New OcrTemplateKeyFieldCollection
            strNodeName = Cnsts.NodeOcrKeyField
            Dim keyFieldNodes As XmlNodeList = totalKeyFieldsNode.SelectNodes(strNodeName)
            For Each keyFieldNode As XmlNode In keyFieldNodes
                ' Unlike the regions, a key field is built directly from its node by its
                ' constructor.
                Dim obKeyField As New OcrTemplateKeyField(keyFieldNode)
                _keyFieldCollection.Add(obKeyField)
            Next
        End Sub
#End Region

#Region "TEMPLATE DOCUMENT SAVING"
        ''' <summary>
        ''' Saves template document to a file (without signature).
        ''' </summary>
        ''' <param name="TemplateFilePath">Template document file path.</param>
        Public Sub SaveToFile(ByVal TemplateFilePath As String)
            'Create new template document.
            Dim obDoc As New XmlDocument
            ' A fresh document with an "ocrtemplate" root is built on every save. Anything in the
            ' loaded XML that these objects do not hold is not written out.
            obDoc.LoadXml("<?xml version=""1.0"" encoding=""utf-8"" ?><ocrtemplate />")

            'Add all nodes - document properties and regions.
            Dim obRootNode As XmlNode
            ' Sections are appended in a fixed order: properties, field regions, table regions,
            ' image regions, key fields.
            obRootNode = _docProperties.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _fieldRegionCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _tableRegionCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _imageRegionCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _keyFieldCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            'Save an XML document.
            obDoc.Save(TemplateFilePath)
        End Sub

        ''' <summary>
        ''' Saves template document to a string (whithout signature).
        ''' </summary>
        ''' <returns>String with the template document.</returns>
        Public Function Save() As String
            'Create new template document.
            Dim obDoc As New XmlDocument
            ' Builds the same tree as SaveToFile, so changes to the XML layout must be made in
            ' both methods.
            obDoc.LoadXml("<?xml version=""1.0"" encoding=""utf-8"" ?><ocrtemplate />")

            'Add all nodes - document properties and regions.
            Dim obRootNode As XmlNode
            obRootNode = _docProperties.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _fieldRegionCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _tableRegionCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _imageRegionCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            obRootNode = _keyFieldCollection.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obRootNode)

            'return template document
            Dim result As New StringWriter
            ' XmlTextWriter defaults to no indentation, so the returned string is a single line of
            ' markup.
            Dim xmlwriter As New XmlTextWriter(result)
            obDoc.WriteTo(xmlwriter)
            Return (result.ToString)
        End Function
#End Region

    End Class

End Namespace
