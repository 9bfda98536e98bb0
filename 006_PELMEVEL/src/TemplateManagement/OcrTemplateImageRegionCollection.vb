' Holds image regions, writes them under one ocrimageregions element, and rejects a duplicate name
' when added through its typed Add.
Option Explicit On
Option Strict On

Imports System.Xml

Namespace TemplateManagement
    Public Class OcrTemplateImageRegionCollection
        Inherits OcrTemplateRegionCollection

        Public Overrides Function CreateXmlNode(ByVal obXmlDoc As XmlDocument) As XmlNode
            ' Return
            Dim obResult As XmlElement = obXmlDoc.CreateElement("ocrimageregions")

            ' Add children
            Dim obChild As XmlNode
            For Each obRgn As OcrTemplateImageRegion In Me.List
                obChild = obRgn.CreateXmlNode(obXmlDoc)
                If Not obChild Is Nothing Then
                    obResult.AppendChild(obChild)
                End If
            Next

            'Return
            Return obResult
        End Function

        ''' <summary>
        ''' Find compares names ignoring case, so with Logo present, adding LOGO returns -1 and
        ''' nothing is stored. Only this overload checks; an argument typed as the base region
        ''' resolves to the unchecked base Add.
        ''' </summary>
        Public Overloads Function Add(ByVal obRgn As OcrTemplateImageRegion) As Integer
            ' Check if name is unique
            If Me.Find(obRgn.TemplateRegionProperties.Name) Is Nothing Then
                Return MyBase.Add(obRgn)
            End If
            Return -1
        End Function

        Public Sub New()
        End Sub

    End Class
End Namespace
