' Serializes a set of field regions under one ocrfieldregions element, adding each region's own
' node in list order.
Option Explicit On
Option Strict On

Imports System.Xml

Namespace TemplateManagement
    Public Class OcrTemplateFieldRegionCollection
        Inherits OcrTemplateRegionCollection

        Public Overrides Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
            Dim obResult As XmlElement = obXmlDoc.CreateElement("ocrfieldregions")
            Dim obChild As XmlNode

            ' The typed loop casts every item, so an element that is not a field region throws
            ' InvalidCastException; a region whose node comes back Nothing is skipped.
            For Each obRgn As OcrTemplateFieldRegion In Me.List
                obChild = obRgn.CreateXmlNode(obXmlDoc)
                If Not obChild Is Nothing Then
                    obResult.AppendChild(obChild)
                End If
            Next

            'Return
            Return obResult
        End Function

        Public Sub New()
        End Sub

    End Class
End Namespace
