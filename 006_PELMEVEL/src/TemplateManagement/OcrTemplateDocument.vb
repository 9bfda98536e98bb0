' Holds an OCR template in memory as a document-properties object plus collections of field
' regions, table regions, image regions and key fields, and converts it to and from XML. Three
' load entry points (file path, XML string, existing XmlDocument) each set m_Template and then run
' the same five section loaders in the same order. Each loader finds its section under the
' document element and rebuilds one object or collection from it. The two save methods do not
' write m_Template back; they build a fresh document with an ocrtemplate root from the in-memory
' objects, so edits made through the collection properties are what get saved.
Imports PELMEVEL.Xml
Imports System.IO
Imports System.Text
Imports System.Xml

Namespace TemplateManagement


    ''' <summary>
    ''' Class used to handle OCR Template Xml document.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class OcrTemplateDocument

#Region "class members"

        ''' <summary>
        ''' The most recently loaded XML. Only the section loaders read it, and neither save method
        ''' uses it.
        ''' </summary>
        Private m_Template As XmlDocument
        Private m_oTemplateDocumentProperties As OcrTemplateDocumentProperties
        Private m_obFieldRegions As OcrTemplateFieldRegionCollection
        Private m_obTableRegions As OcrTemplateTableRegionCollection
        Private m_obImageRegions As OcrTemplateImageRegionCollection
        Private m_ocrKeyFields As OcrTemplateKeyFieldCollection
#End Region

        ''' <summary>
        ''' Constructor
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            ' The collections are created here and only cleared and filled while loading, so the
            ' collection properties never return Nothing.
            m_oTemplateDocumentProperties = New OcrTemplateDocumentProperties
            m_obFieldRegions = New OcrTemplateFieldRegionCollection
            m_obTableRegions = New OcrTemplateTableRegionCollection
            m_obImageRegions = New OcrTemplateImageRegionCollection
            m_ocrKeyFields = New OcrTemplateKeyFieldCollection
        End Sub

#Region "class properties"

        Public ReadOnly Property TemplateDocumentProperties() As OcrTemplateDocumentProperties
            Get
                Return m_oTemplateDocumentProperties
            End Get
        End Property

        ''' <summary>
        ''' Image fields
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property FieldRegions() As OcrTemplateFieldRegionCollection
            Get
                Return m_obFieldRegions
            End Get
        End Property


        ''' <summary>
        ''' Image Tables
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TableRegions() As OcrTemplateTableRegionCollection
            Get
                Return m_obTableRegions
            End Get
        End Property


        ''' <summary>
        ''' Image Images
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property ImageRegions() As OcrTemplateImageRegionCollection
            Get
                Return m_obImageRegions
            End Get
        End Property

        ''' <summary>
        ''' List of Key Fields
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property KeyFields() As OcrTemplateKeyFieldCollection
            Get
                Return m_ocrKeyFields
            End Get
        End Property

#End Region

#Region "class methods"

        Public Function LoadFile(ByVal sTemplateFile As String) As Boolean
            ' In Visual Basic a Nothing string compares equal to String.Empty here, so a Nothing
            ' path also ends in this ArgumentException rather than reaching File.Exists.
            If String.Empty = sTemplateFile Then
                Throw New ArgumentException("TemplateFile path is empty", "TemplateFile")
            End If
            ' A missing file, or a path File.Exists cannot check (invalid characters, no
            ' permission), is reported as an ArgumentException before the parser sees it.
            If File.Exists(sTemplateFile) = False Then
                Throw New ArgumentException("TemplateFile path is invalid", "TemplateFile")
            End If
            m_Template = New XmlDocument
            ' With no resolver, the parser does not fetch external DTDs or entities that the
            ' template refers to. Malformed XML still fails in Load with an XmlException.
            m_Template.XmlResolver = Nothing
            m_Template.Load(sTemplateFile)

            ' The load methods clear the region and key field collections first, so loading again
            ' into the same instance replaces them. Each section is optional; a missing one leaves
            ' its collection empty.
            LoadDocumentProperties()
            ' If one loader throws, the loaders before it have already replaced their data, while
            ' the later ones still hold the previous load's contents and m_Template already points
            ' at the new document.
            LoadFieldRegions()
            LoadTableRegions()
            LoadImageRegions()
            LoadKeyFields()

            ' The method returns True whenever it returns at all; every failure surfaces as an
            ' exception instead.
            Return True
        End Function

        ''' <summary>
        ''' Load from a string variable
        ''' </summary>
        ''' <param name="sTemplateData"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function LoadTemplateData(ByVal sTemplateData As String) As Boolean
            ' A Nothing argument fails here with NullReferenceException rather than
            ' ArgumentException. Malformed XML fails in LoadXml with XmlException.
            If sTemplateData.Length = 0 Then
                Throw New ArgumentException("Data is empty", "TemplateData")
            End If
            m_Template = New XmlDocument
            m_Template.XmlResolver = Nothing
            m_Template.LoadXml(sTemplateData)

            LoadDocumentProperties()
            LoadFieldRegions()
            LoadTableRegions()
            LoadImageRegions()
            LoadKeyFields()

            Return True
        End Function

        ''' <summary>
        ''' Loads template from an existing document
        ''' </summary>
        ''' <param name="TemplateDoc">Xml document</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function LoadTemplateDocument(ByVal TemplateDoc As XmlDocument) As Boolean
            Trace.WriteLine("LoadTemplateDocument - Loading Template Document", "INFO")
            If TemplateDoc Is Nothing Then
                Throw New ArgumentNullException("TemplateDoc", "Invalid document object")
            End If

            ' The caller's document is kept by reference, not copied. The collections are built
            ' once below, so later edits to that document are not reflected in them. A document
            ' without a root element makes the loaders fail on DocumentElement.
            m_Template = TemplateDoc

            LoadDocumentProperties()
            LoadFieldRegions()
            LoadTableRegions()
            LoadImageRegions()
            LoadKeyFields()

            Return True
        End Function

#Region "class loading methods"

        ''' <summary>
        ''' Creates a document properties object and loads its properties from xml
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadDocumentProperties()
            Trace.WriteLine(TemplateDocumentStructure.DocumentPropertiesPath, TemplateDocumentStructure.TemplateDocumentTraceInfo)
            Dim strNodePath As String = TemplateDocumentStructure.DocumentPropertiesPath
            ' The path is evaluated with the root element as context node.
            Dim obPropertiesNode As XmlNode = m_Template.DocumentElement.SelectSingleNode(strNodePath)

            ' Unlike the collection loaders, nothing is reset when this section is missing. The
            ' properties from the constructor or from an earlier load remain and are saved again.
            If obPropertiesNode Is Nothing Then Return

            ' A fresh object is created before Load, so values from an earlier template cannot
            ' carry over into this one.
            m_oTemplateDocumentProperties = New OcrTemplateDocumentProperties
            m_oTemplateDocumentProperties.Load(obPropertiesNode)

        End Sub

        ''' <summary>
        ''' Creates a field region object and loads its properties from xml
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadFieldRegions()
            Trace.WriteLine(TemplateDocumentStructure.FieldRegionCollectionPath, TemplateDocumentStructure.TemplateDocumentTraceInfo)
            Dim strNodePath As String = TemplateDocumentStructure.FieldRegionCollectionPath
            Dim objRootNode As XmlNode = m_Template.DocumentElement.SelectSingleNode(strNodePath)
            m_obFieldRegions.Clear()
            If objRootNode Is Nothing Then Return

            strNodePath = TemplateDocumentStructure.FieldRegionPath
            ' Only children matching FieldRegionPath are taken, in document order, so the third
            ' matching node becomes FieldRegions item at index 2.
            Dim objFieldNodes As XmlNodeList = objRootNode.SelectNodes(strNodePath)

            Dim objFieldRegion As OcrTemplateFieldRegion
            For Each obFieldNode As XmlNode In objFieldNodes
                ' Each node gets its own new object, because Load fills the object it is called on
                ' and the collection keeps that reference.
                objFieldRegion = New OcrTemplateFieldRegion
                objFieldRegion.Load(obFieldNode)
                m_obFieldRegions.Add(objFieldRegion)
            Next

        End Sub

        ''' <summary>
        ''' Creates a table region object and loads its properties from xml
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadTableRegions()
            Trace.WriteLine(TemplateDocumentStructure.TableRegionCollectionPath, TemplateDocumentStructure.TemplateDocumentTraceInfo)
            Dim strNodePath As String = TemplateDocumentStructure.TableRegionCollectionPath
            Dim obRootNode As XmlNode = m_Template.DocumentElement.SelectSingleNode(strNodePath)
            m_obTableRegions.Clear()
            If obRootNode Is Nothing Then
                Return
            End If
            strNodePath = TemplateDocumentStructure.TableRegionPath
            Dim obTableRegionNodes As XmlNodeList = obRootNode.SelectNodes(strNodePath)

            Dim obTableRegion As OcrTemplateTableRegion
            For Each obTableRegionNode As XmlNode In obTableRegionNodes
                ' A new table region per node matters here: OcrTemplateTableRegion.Load appends to
                ' its column collection without clearing it, so reusing one object would pile up
                ' columns from every table.
                obTableRegion = New OcrTemplateTableRegion
                obTableRegion.Load(obTableRegionNode)
                m_obTableRegions.Add(obTableRegion)
            Next

        End Sub

        ''' <summary>
        ''' Creates an image region object and loads its properties from xml
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadImageRegions()
            Trace.WriteLine(TemplateDocumentStructure.ImageRegionCollectionPath, TemplateDocumentStructure.TemplateDocumentTraceInfo)
            Dim strNodePath As String = TemplateDocumentStructure.ImageRegionCollectionPath
            Dim obRootNode As XmlNode = m_Template.DocumentElement.SelectSingleNode(strNodePath)
            m_obImageRegions.Clear()
            If obRootNode Is Nothing Then
                Return
            End If
            strNodePath = TemplateDocumentStructure.ImageRegionPath
            Dim objImageRegionNodes As XmlNodeList = obRootNode.SelectNodes(strNodePath)

            Dim objImageRegion As OcrTemplateImageRegion
            For Each obImageRegionNode As XmlNode In objImageRegionNodes
                objImageRegion = New OcrTemplateImageRegion
                objImageRegion.Load(obImageRegionNode)
                m_obImageRegions.Add(objImageRegion)
            Next
        End Sub

        ''' <summary>
        ''' Creates Key fields from xml
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub LoadKeyFields()
            Trace.WriteLine(TemplateDocumentStructure.ImageRegionCollectionPath, TemplateDocumentStructure.TemplateDocumentTraceInfo)
            Dim strNodePath As String = TemplateDocumentStructure.KeyFieldsCollection
            Dim objRootNode As XmlNode = m_Template.DocumentElement.SelectSingleNode(strNodePath)
            m_ocrKeyFields.Clear()
            If objRootNode Is Nothing Then
                Return
            End If
            strNodePath = TemplateDocumentStructure.KeyFieldPath
            Dim objKeyFieldNodes As XmlNodeList = objRootNode.SelectNodes(strNodePath)

            Dim objKeyField As OcrTemplateKeyField
            For Each objKeyFieldNode As XmlNode In objKeyFieldNodes
                ' Key fields read their node in the constructor rather than through a Load call,
                ' so each matching XML node yields one new OcrTemplateKeyField.
                objKeyField = New OcrTemplateKeyField(objKeyFieldNode)
                m_ocrKeyFields.Add(objKeyField)
            Next
        End Sub

#End Region

#Region "Xml data model"

        ''' <summary>
        ''' Saves template to a file
        ''' </summary>
        ''' <param name="TemplateFilePath"></param>
        ''' <remarks></remarks>
        Public Sub SaveToFile(ByVal TemplateFilePath As String)
            Dim obDoc As XmlDocument = New XmlDocument
            ' A new document is built from the in-memory objects rather than from m_Template, so
            ' the root gets the five sections in this fixed order whatever the loaded file
            ' contained.
            obDoc.LoadXml("<?xml version=""1.0"" encoding=""utf-8"" ?><ocrtemplate />")


            Dim obXmlNode As XmlNode = m_oTemplateDocumentProperties.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode) 'add document properties to root

            obXmlNode = m_obFieldRegions.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode) 'add field regions to root

            obXmlNode = m_obTableRegions.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode) 'add table regions to root

            obXmlNode = m_obImageRegions.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode) 'add image regions to root

            obXmlNode = m_ocrKeyFields.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode) 'add key fields to root

            ' An existing file at this path is overwritten. XmlDocument.Save takes the utf-8
            ' encoding from the declaration written above.
            obDoc.Save(TemplateFilePath)
        End Sub

        ''' <summary>
        ''' Saves template to string
        ''' </summary>
        ''' <remarks></remarks>
        Public Function Save() As String
            ' Builds the same tree as SaveToFile; keep the two section sequences in step when
            ' adding or reordering a section.
            Dim obDoc As XmlDocument = New XmlDocument
            obDoc.LoadXml("<?xml version=""1.0"" encoding=""utf-8"" ?><ocrtemplate />")
            Dim obXmlNode As XmlNode = m_oTemplateDocumentProperties.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode)

            obXmlNode = m_obFieldRegions.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode)

            obXmlNode = m_obTableRegions.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode)

            obXmlNode = m_obImageRegions.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode)

            obXmlNode = m_ocrKeyFields.CreateXmlNode(obDoc)
            obDoc.DocumentElement.AppendChild(obXmlNode)

            Dim strTemplateData As String
            ' Writing through a StringWriter returns the serialized text instead of creating a
            ' file. The declaration node is part of obDoc, so it appears at the start of the
            ' string.
            Dim sw As StringWriter = New StringWriter
            Dim xmlTW As XmlTextWriter = New XmlTextWriter(sw)
            obDoc.WriteTo(xmlTW)
            strTemplateData = sw.ToString()
            Return strTemplateData

        End Function

#End Region

#End Region
    End Class

End Namespace
