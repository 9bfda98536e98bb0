' Keeps a list of template key fields and turns it into XML. CreateXmlNode writes one
' templatekeyfield element per item, using the child element names the key field's node
' constructor reads. Name lookup, Contains and Remove all match names ignoring case. Add and
' Insert accept duplicate names, and when duplicates exist the name lookup returns the first one.
Option Explicit On
Option Strict On

Imports System.Xml

Namespace TemplateManagement
    Public Class OcrTemplateKeyFieldCollection
        Inherits System.Collections.CollectionBase


        ' Create xml node using the specified document
        ' Parameters: Xml Document
        ' Return: XmlNode
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            ' Create element
            Dim obRoot As XmlNode = obDoc.CreateElement("templatekeyfields")

            Dim obParent As XmlNode
            Dim obChild As XmlNode
            Dim obChild2 As XmlElement

            ' For each item in Me.List
            For Each obItem As OcrTemplateKeyField In Me.List
                '   Create XmlNode 
                obParent = obDoc.CreateElement("templatekeyfield")
                ' Appending before the children exist works because the node is added by
                ' reference, so children attached later still appear in the output.
                obRoot.AppendChild(obParent)

                obChild = obDoc.CreateElement("fieldname")
                obChild.InnerText = obItem.FieldName
                obParent.AppendChild(obChild)

                obChild = obDoc.CreateElement("fieldpriority")
                obChild.InnerText = obItem.FieldPriority.ToString()
                obParent.AppendChild(obChild)

                obChild = obDoc.CreateElement("fieldline")
                obChild.InnerText = obItem.FieldLine.ToString()
                obParent.AppendChild(obChild)

                ' Each rectangle becomes its own element with x, y, w and h children, the short
                ' names the node constructor selects.
                obChild = obDoc.CreateElement("templaterectangle")
                obParent.AppendChild(obChild)

                obChild2 = obDoc.CreateElement("x")
                ' Single.ToString follows the current culture, so under a comma-decimal culture a
                ' value of 2.5 is written as 2,5.
                obChild2.InnerText = obItem.TemplateRectangle.X.ToString()
                obChild.AppendChild(obChild2)

                obChild2 = obDoc.CreateElement("y")
                obChild2.InnerText = obItem.TemplateRectangle.Y.ToString()
                obChild.AppendChild(obChild2)

                obChild2 = obDoc.CreateElement("w")
                obChild2.InnerText = obItem.TemplateRectangle.Width.ToString()
                obChild.AppendChild(obChild2)

                obChild2 = obDoc.CreateElement("h")
                obChild2.InnerText = obItem.TemplateRectangle.Height.ToString()
                obChild.AppendChild(obChild2)


                obChild = obDoc.CreateElement("recognizedrectangle")
                obParent.AppendChild(obChild)

                obChild2 = obDoc.CreateElement("x")
                obChild2.InnerText = obItem.RecognizedRectangle.X.ToString()
                obChild.AppendChild(obChild2)

                obChild2 = obDoc.CreateElement("y")
                obChild2.InnerText = obItem.RecognizedRectangle.Y.ToString()
                obChild.AppendChild(obChild2)

                obChild2 = obDoc.CreateElement("w")
                obChild2.InnerText = obItem.RecognizedRectangle.Width.ToString()
                obChild.AppendChild(obChild2)

                obChild2 = obDoc.CreateElement("h")
                obChild2.InnerText = obItem.RecognizedRectangle.Height.ToString()
                obChild.AppendChild(obChild2)

            Next


            Return obRoot
        End Function

        Public Sub Insert(ByVal index As Integer, ByVal value As OcrTemplateKeyField)
            Me.List.Insert(index, value)
        End Sub


        ' Add a key field to the collection
        ' Returns: the index at which the key field has been added
        Public Overloads Function Add(ByVal value As OcrTemplateKeyField) As Integer
            ' No name check is made, so two fields both named Total can be stored.
            Return Me.List.Add(value)
        End Function


        ' Allows the collection to be indexed like an array.
        Default Public Overloads Property Item(ByVal index As Integer) As OcrTemplateKeyField
            Get
                Return CType(List(index), OcrTemplateKeyField)
            End Get
            Set(ByVal Value As OcrTemplateKeyField)
                List(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Linear search that ignores case and returns the first match in list order, or Nothing
        ''' when no name matches.
        ''' </summary>
        Default Public Overloads ReadOnly Property Item(ByVal strFieldName As String) As OcrTemplateKeyField
            Get
                For Each obField As OcrTemplateKeyField In Me.List
                    If String.Compare(strFieldName, obField.FieldName, True) = 0 Then
                        Return obField
                    End If
                Next

                Return Nothing
            End Get
        End Property


        ' Summary:
        '     Examines each element of the collection for a specific value.
        ' Parameters:
        '   value:
        '     [in] The key field to match.
        '     
        ' Returns:
        '     true when the specified value is found in a collection item. false when no
        '     match is found.
        '     
        Public Function Contains(ByVal value As OcrTemplateKeyField) As Boolean
            ' Matches through CompareTo, so a different instance with the same name, ignoring
            ' case, counts as contained. When nothing matches the loop ends and the function
            ' returns False, Boolean's default.
            For Each obTemplateKeyField As OcrTemplateKeyField In Me.List
                If obTemplateKeyField.CompareTo(value) = 0 Then Return True
            Next
        End Function

        Public Overloads Sub Remove(ByVal ob As OcrTemplateKeyField)
            ' Resolves the name to the stored instance and removes that one, so passing a new key
            ' field named total removes the stored Total; an unknown name does nothing.
            Dim obKeyField As OcrTemplateKeyField = Me.Item(ob.FieldName)
            If Not obKeyField Is Nothing Then
                List.Remove(obKeyField)
            End If
        End Sub

    End Class
End Namespace
