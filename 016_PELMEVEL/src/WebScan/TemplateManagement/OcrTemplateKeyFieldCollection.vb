' A CollectionBase of template key fields that is serialized to XML and searched by field name.
' CreateXmlNode writes one element per key field with its name, priority, line and two rectangles.
' The string indexer finds fields by name ignoring case, and Remove uses that lookup, while
' Contains relies on the key field's CompareTo.
Namespace WebScan.TemplateManagement
Public Class OcrTemplateKeyFieldCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Builds a "templatekeyfields" element without attaching it to obDoc. For each key field in
    ''' list order it holds a "templatekeyfield" with "fieldname", "fieldpriority" and "fieldline",
    ''' then "templaterectangle" and "recognizedrectangle", each with "x", "y", "w" and "h"
    ''' children. An empty collection yields just the empty outer element.
    ''' </summary>
    Public Function CreateXmlNode(ByVal obDoc As System.Xml.XmlDocument) As System.Xml.XmlNode
        Dim nodFolder As System.Xml.XmlNode = obDoc.CreateElement("templatekeyfields")

        For Each keyField As OcrTemplateKeyField In Me.List
            Dim nodSettings As System.Xml.XmlNode
            Dim nodCoor As System.Xml.XmlNode

            Dim obElement As System.Xml.XmlElement
            nodSettings = obDoc.CreateElement("templatekeyfield")
            ' Each child is appended as soon as it is created, so the child order follows the
            ' order of these statements.
            nodFolder.AppendChild(nodSettings)

            nodCoor = obDoc.CreateElement("fieldname")
            nodCoor.InnerText = keyField.FieldName
            nodSettings.AppendChild(nodCoor)

            nodCoor = obDoc.CreateElement("fieldpriority")
            nodCoor.InnerText = keyField.FieldPriority.ToString()
            nodSettings.AppendChild(nodCoor)

            nodCoor = obDoc.CreateElement("fieldline")
            nodCoor.InnerText = keyField.FieldLine.ToString()
            nodSettings.AppendChild(nodCoor)

            nodCoor = obDoc.CreateElement("templaterectangle")
            nodSettings.AppendChild(nodCoor)
            obElement = obDoc.CreateElement("x")
            obElement.InnerText = keyField.TemplateRectangle.X.ToString()
            nodCoor.AppendChild(obElement)
            obElement = obDoc.CreateElement("y")
            obElement.InnerText = keyField.TemplateRectangle.Y.ToString()
            nodCoor.AppendChild(obElement)
            obElement = obDoc.CreateElement("w")
            obElement.InnerText = keyField.TemplateRectangle.Width.ToString()
            nodCoor.AppendChild(obElement)
            obElement = obDoc.CreateElement("h")
            obElement.InnerText = keyField.TemplateRectangle.Height.ToString()
            nodCoor.AppendChild(obElement)

            nodCoor = obDoc.CreateElement("recognizedrectangle")
            nodSettings.AppendChild(nodCoor)
            obElement = obDoc.CreateElement("x")
            obElement.InnerText = keyField.RecognizedRectangle.X.ToString()
            nodCoor.AppendChild(obElement)
            obElement = obDoc.CreateElement("y")
            obElement.InnerText = keyField.RecognizedRectangle.Y.ToString()
            nodCoor.AppendChild(obElement)
            obElement = obDoc.CreateElement("w")
            obElement.InnerText = keyField.RecognizedRectangle.Width.ToString()
            nodCoor.AppendChild(obElement)
            obElement = obDoc.CreateElement("h")
            obElement.InnerText = keyField.RecognizedRectangle.Height.ToString()
            nodCoor.AppendChild(obElement)
        Next
        Return nodFolder
    End Function

    Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateKeyField)
        List.Insert(index, value)
    End Sub

    Public Function Add(ByVal value As OcrTemplateKeyField) As Integer
        Return (List.Add(value))
    End Function

    ''' <summary>
    ''' Typed positional access; assigning replaces the field at that index.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As OcrTemplateKeyField
        Get
            Return CType(List.Item(index), OcrTemplateKeyField)
        End Get
        Set(ByVal Value As OcrTemplateKeyField)
            List.Item(index) = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns the first field whose name matches strFieldName ignoring case, so "total" finds
    ''' "Total"; returns Nothing when no field matches.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal strFieldName As String) As OcrTemplateKeyField
        Get
            For Each choice As OcrTemplateKeyField In Me.List
                If String.Compare(strFieldName, choice.FieldName, True) = 0 Then
                    Return choice
                End If
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Equality means CompareTo returns 0, not reference identity, so a different instance that
    ''' compares equal counts as contained.
    ''' </summary>
    Public Function Contains(ByVal value As OcrTemplateKeyField) As Boolean
        For Each ob As OcrTemplateKeyField In Me.List
            If ob.CompareTo(value) = 0 Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Removes the first field whose name matches ob.FieldName ignoring case, which may be a
    ''' different instance from ob; a name with no match leaves the collection unchanged.
    ''' </summary>
    Public Sub Remove(ByVal ob As OcrTemplateKeyField)
        Dim obDef As OcrTemplateKeyField = Me.Item(ob.FieldName)
        If Not obDef Is Nothing Then
            List.Remove(obDef)
        End If
    End Sub

End Class
End Namespace
