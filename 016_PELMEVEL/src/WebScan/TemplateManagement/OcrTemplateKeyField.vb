' Describes a named key field of a template: its priority, its line, and two rectangles, one from
' the template and one recognized. It is built either empty or from an XML node whose children
' supply each value, with a default when a child is absent. CompareTo orders fields by name so
' lists of them can be sorted.
Option Strict On
Option Explicit On

Imports PELMEVEL.WebScan.Xml
Imports System.Drawing
Imports System.Xml

Namespace WebScan.TemplateManagement
Public Class OcrTemplateKeyField
    Implements IComparable
    ''' <summary>
    ''' The Int16 priority defaults to 0 in both constructors.
    ''' </summary>
    Private m_iFieldPriority As Int16
    Private m_iFieldLine As Int32
    Private m_obTemplateRectangle As RectangleF
    Private m_obRecognizedRectangle As RectangleF
    Private m_sFieldName As String = String.Empty

    Public Sub New()
        Me.m_iFieldPriority = 0
        ' -1 marks that no line is assigned; the XML constructor uses the same default.
        Me.m_iFieldLine = -1
    End Sub

    Public Sub New(ByVal obNode As XmlNode)
        ' A Nothing node is rejected at once rather than failing inside the reads below.
        If (obNode Is Nothing) Then Throw New ArgumentException("Invalid xml node", "Node")

        Me.FieldName = XmlUtil.GetNodeValue_String(obNode, "fieldname", String.Empty)
        Me.FieldPriority = XmlUtil.GetNodeValue_Int16(obNode, "fieldpriority", 0)
        Me.FieldLine = XmlUtil.GetNodeValue_Int32(obNode, "fieldline", -1I)

        ' A missing rectangle element leaves that rectangle at its default of all zeros; within
        ' one, any missing x, y, w or h child reads as 0.
        Dim obRectNode As XmlNode = obNode.SelectSingleNode("templaterectangle")

        If (Not obRectNode Is Nothing) Then

            ' The fields are set member by member because RectangleF is a structure: the property
            ' getter returns a copy, so writing through the property would not update the field.
            Me.m_obTemplateRectangle.X = XmlUtil.GetNodeValue_Float(obRectNode, "x", 0.0F)
            Me.m_obTemplateRectangle.Y = XmlUtil.GetNodeValue_Float(obRectNode, "y", 0.0F)
            Me.m_obTemplateRectangle.Width = XmlUtil.GetNodeValue_Float(obRectNode, "w", 0.0F)
            Me.m_obTemplateRectangle.Height = XmlUtil.GetNodeValue_Float(obRectNode, "h", 0.0F)

        End If

        obRectNode = obNode.SelectSingleNode("recognizedrectangle")

        If (Not obRectNode Is Nothing) Then

            Me.m_obRecognizedRectangle.X = XmlUtil.GetNodeValue_Float(obRectNode, "x", 0.0F)
            Me.m_obRecognizedRectangle.Y = XmlUtil.GetNodeValue_Float(obRectNode, "y", 0.0F)
            Me.m_obRecognizedRectangle.Width = XmlUtil.GetNodeValue_Float(obRectNode, "w", 0.0F)
            Me.m_obRecognizedRectangle.Height = XmlUtil.GetNodeValue_Float(obRectNode, "h", 0.0F)

        End If


    End Sub

    Public Property FieldName() As String
        Get
            Return Me.m_sFieldName
        End Get
        Set(ByVal Value As String)
            Me.m_sFieldName = Value
        End Set
    End Property

    Public Property FieldPriority() As Int16
        Get
            Return Me.m_iFieldPriority
        End Get
        Set(ByVal Value As Int16)
            Me.m_iFieldPriority = Value
        End Set
    End Property

    Public Property TemplateRectangle() As RectangleF
        Get
            Return Me.m_obTemplateRectangle
        End Get
        Set(ByVal Value As RectangleF)
            Me.m_obTemplateRectangle = Value
        End Set
    End Property

    Public Property RecognizedRectangle() As RectangleF
        Get
            Return Me.m_obRecognizedRectangle
        End Get
        Set(ByVal Value As RectangleF)
            Me.m_obRecognizedRectangle = Value
        End Set
    End Property

    Public Property FieldLine() As Int32
        Get
            Return Me.m_iFieldLine
        End Get
        Set(ByVal Value As Int32)
            Me.m_iFieldLine = Value
        End Set
    End Property

    ''' <summary>
    ''' Compares this name to the other one, ignoring case, so a sort gives ascending name order.
    ''' An argument of another type throws InvalidCastException.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo

        Dim obOtherField As OcrTemplateKeyField = CType(obj, OcrTemplateKeyField)

        ' String.Compare treats Nothing as less than any string, so a field whose name was set to
        ' Nothing sorts first.
        Return String.Compare(
            Me.m_sFieldName,
            obOtherField.FieldName,
            True)

    End Function
End Class
End Namespace
