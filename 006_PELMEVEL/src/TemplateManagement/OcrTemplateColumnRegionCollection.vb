Imports PELMEVEL.Common
Imports System.Xml

Namespace TemplateManagement

''' <summary>
''' Holds the column regions of one table region. It serialises them under the same element name
''' that field regions use.
''' </summary>
Public Class OcrTemplateColumnRegionCollection
    Inherits OcrTemplateRegionCollection


#Region " Public Overloaded Methods "


    Public Overloads Function Add(ByVal value As OcrTemplateColumnRegion) As Integer
        Return Me.List.Add(value)
    End Function

#End Region
#Region " Public Methods "

    ''' <summary>
    ''' Counts regions whose column field is an anchor; with no anchors, or an empty list, the
    ''' result is 0. The loop casts every item, so a non-column region in List throws
    ''' InvalidCastException.
    ''' </summary>
    Public Function GetAnchorColumnCount() As Integer
        Dim nAnchorCount As Integer = 0
        Dim objColumnRegion As OcrTemplateColumnRegion
        For Each objColumnRegion In Me.List
            If objColumnRegion.ColumnField.IsAnchor = True Then
                nAnchorCount += 1
            End If
        Next
        Return nAnchorCount
    End Function

#End Region

    ''' <summary>
    ''' Child nodes keep list order. A region whose CreateXmlNode returns Nothing is left out, not
    ''' written as an empty node.
    ''' </summary>
    Public Overrides Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
        'adds the "ocrfieldregions" element to the xml document
        Dim obFieldsRegion As XmlElement = obXmlDoc.CreateElement("ocrfieldregions")

        'loops inside the field regions collection
        For Each obObject As Object In Me.List
            'casts the object to OcrTemplateFieldRegion
            Dim obFieldRegion As OcrTemplateFieldRegion = CType(obObject, OcrTemplateFieldRegion)
            'creates the xml node for the field
            Dim obXmlNode As XmlNode = obFieldRegion.CreateXmlNode(obXmlDoc)

            'adds the field node if it isnt nothing
            If obXmlNode Is Nothing = False Then
                obFieldsRegion.AppendChild(obXmlNode)
            End If

        Next

        Return obFieldsRegion
    End Function

#Region " Public Constructor "
    ''' <summary>
    ''' default constructor 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
    End Sub
#End Region

End Class

End Namespace
