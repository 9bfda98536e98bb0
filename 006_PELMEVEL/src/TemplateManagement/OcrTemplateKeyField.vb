' Describes one key field of a template: a name, a priority, a line number and two rectangles, one
' from the template and one from recognition. It can be built empty or read from an XML node whose
' child names match what the key field collection writes. Instances compare by name alone,
' ignoring case, and the collection's Contains relies on that.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.Xml

Namespace TemplateManagement
    Public Class OcrTemplateKeyField
        Implements IComparable

        ' Variables
        Private m_sFieldPriority As Short = 0
        ''' <summary>
        ''' The default line is -1, and the node constructor passes the same -1 to the XML reader.
        ''' </summary>
        Private m_iFieldLine As Integer = -1
        ''' <summary>
        ''' Both rectangles start as RectangleF.Empty, all four values zero, and stay that way when
        ''' the node lacks the matching child element.
        ''' </summary>
        Private m_TemplateRectangle As RectangleF
        Private m_RecognizedRectangle As RectangleF
        Private m_strName As String = String.Empty

        Public Sub New()
        End Sub

        Public Sub New(ByVal obNode As XmlNode)
            If obNode Is Nothing Then
                ' A Nothing node throws ArgumentException; use the parameterless constructor for
                ' an empty key field.
                Throw New ArgumentException("Invalid xml node", "Node")
            End If

            ' Load root values
            Me.FieldName = xml.XmlUtil.GetNodeValue_String(obNode, "fieldname", String.Empty)
            ' The third arguments repeat the field initializers: an empty name, priority 0 and
            ' line -1.
            Me.FieldPriority = xml.XmlUtil.GetNodeValue_Int16(obNode, "fieldpriority", 0)
            Me.FieldLine = xml.XmlUtil.GetNodeValue_Int32(obNode, "fieldline", -1)

            ' Load template rectangle
            '   Select top node
            Dim obNode2 As XmlNode = obNode.SelectSingleNode("templaterectangle")
            If Not obNode2 Is Nothing Then
                ' Get inner value
                m_TemplateRectangle.X = xml.XmlUtil.GetNodeValue_Float(obNode2, "x", 0.0F)
                m_TemplateRectangle.Y = xml.XmlUtil.GetNodeValue_Float(obNode2, "y", 0.0F)
                m_TemplateRectangle.Width = xml.XmlUtil.GetNodeValue_Float(obNode2, "w", 0.0F)
                m_TemplateRectangle.Height = xml.XmlUtil.GetNodeValue_Float(obNode2, "h", 0.0F)
            End If

            ' Load recognized rectangle
            '   Select top node
            obNode2 = obNode.SelectSingleNode("recognizedrectangle")
            If Not obNode2 Is Nothing Then
                ' Get inner value
                m_RecognizedRectangle.X = xml.XmlUtil.GetNodeValue_Float(obNode2, "x", 0.0F)
                m_RecognizedRectangle.Y = xml.XmlUtil.GetNodeValue_Float(obNode2, "y", 0.0F)
                m_RecognizedRectangle.Width = xml.XmlUtil.GetNodeValue_Float(obNode2, "w", 0.0F)
                m_RecognizedRectangle.Height = xml.XmlUtil.GetNodeValue_Float(obNode2, "h", 0.0F)
            End If
        End Sub

        ' Properties
        Public Property FieldName() As String
            Get
                Return Me.m_strName
            End Get
            Set(ByVal Value As String)
                Me.m_strName = Value
            End Set
        End Property

        Public Property FieldPriority() As Short
            Get
                Return Me.m_sFieldPriority
            End Get
            Set(ByVal Value As Short)
                Me.m_sFieldPriority = Value
            End Set
        End Property

        Public Property TemplateRectangle() As RectangleF
            Get
                Return Me.m_TemplateRectangle
            End Get
            Set(ByVal Value As RectangleF)
                Me.m_TemplateRectangle = Value
            End Set
        End Property

        Public Property RecognizedRectangle() As RectangleF
            Get
                Return Me.m_RecognizedRectangle
            End Get
            Set(ByVal Value As RectangleF)
                Me.m_RecognizedRectangle = Value
            End Set
        End Property


        ' FieldLine
        Public Property FieldLine() As Integer
            Get
                Return Me.m_iFieldLine
            End Get
            Set(ByVal Value As Integer)
                Me.m_iFieldLine = Value
            End Set
        End Property


        ''' <summary>
        ''' Compares names only, ignoring case under the current culture, so Total and TOTAL give 0
        ''' whatever their priority, line or rectangles. An argument that is not a key field fails
        ''' the cast with InvalidCastException.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            ' obj = target
            Dim obTarget As OcrTemplateKeyField = CType(obj, OcrTemplateKeyField)
            ' compare name
            Return String.Compare(Me.m_strName, obTarget.FieldName, True)
        End Function


    End Class
End Namespace
