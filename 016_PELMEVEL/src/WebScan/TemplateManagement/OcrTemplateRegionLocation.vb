' Holds the position, size, padding margin and page number of one OCR template region, and
' compares two locations by value across all six fields. Load reads the fields from the child
' elements of an XML node. CreateXmlNode writes the same child names under a new
' "ocrregionlocation" element. GetRegionRectangle widens the stored box by the padding on every
' side. The Rectangle constructor and From set only position and size, so padding and page number
' keep whatever value they already had.
Imports System.Xml

Imports PELMEVEL.WebScan.Xml

Namespace WebScan.TemplateManagement

    Public Class OcrTemplateRegionLocation

        Private mnX As Integer

        Private mnY As Integer

        Private mnWidth As Integer

        Private mnHeight As Integer

        ''' <summary>
        ''' Margin that GetRegionRectangle adds on each side of the box; starts at 0.
        ''' </summary>
        Private mnPadding As Integer = 0

        ''' <summary>
        ''' Starts at 0, which is also the default Load passes when "pagenumber" is read.
        ''' </summary>
        Private mnPageNumber As Integer = 0

        '================================================================================
        ' Constructors
        '================================================================================

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Copies only position and size; Padding and PageNumber stay at their initial 0.
        ''' </summary>
        Public Sub New(ByVal rc As Rectangle)
            Me.New()

            Me.X = rc.X
            Me.Y = rc.Y
            Me.Width = rc.Width
            Me.Height = rc.Height

        End Sub

        ''' <summary>
        ''' Copies all six values, so the new object is equal to loc under Equals; loc must not be
        ''' Nothing.
        ''' </summary>
        Public Sub New(ByVal loc As OcrTemplateRegionLocation)

            Me.mnX = loc.X
            Me.mnY = loc.Y
            Me.Height = loc.Height
            Me.Width = loc.Width
            Me.mnPadding = loc.Padding
            Me.mnPageNumber = loc.PageNumber

        End Sub

        '================================================================================
        ' Properties
        '================================================================================

        Public Property X() As Integer
            Get
                Return Me.mnX
            End Get
            Set(ByVal value As Integer)
                Me.mnX = value
            End Set
        End Property

        Public Property Y() As Integer
            Get
                Return Me.mnY
            End Get
            Set(ByVal value As Integer)
                Me.mnY = value
            End Set
        End Property


        Public Property Width() As Integer
            Get
                Return Me.mnWidth
            End Get
            Set(ByVal value As Integer)
                Me.mnWidth = value
            End Set
        End Property

        Public Property Height() As Integer
            Get
                Return Me.mnHeight
            End Get
            Set(ByVal value As Integer)
                Me.mnHeight = value
            End Set
        End Property

        Public Property Padding() As Integer
            Get
                Return Me.mnPadding
            End Get
            Set(ByVal value As Integer)
                Me.mnPadding = value
            End Set
        End Property

        Public Property PageNumber() As Integer
            Get
                Return Me.mnPageNumber
            End Get
            Set(ByVal value As Integer)
                Me.mnPageNumber = value
            End Set
        End Property

        '================================================================================
        ' Overloads
        '================================================================================
        Public Overloads Shared Operator =(ByVal o1 As OcrTemplateRegionLocation, ByVal o2 As OcrTemplateRegionLocation) As Boolean
            ' Object.Equals returns True for the same reference or two Nothing values and False
            ' when only one side is Nothing; otherwise it calls the Equals override below. So =
            ' never throws on Nothing.
            Return Object.Equals(o1, o2)
        End Operator

        Public Overloads Shared Operator <>(ByVal o1 As OcrTemplateRegionLocation, ByVal o2 As OcrTemplateRegionLocation) As Boolean
            ' Comparison binds tighter than Not in VB, so this is Not (o1 = o2) and keeps the same
            ' Nothing handling as the operator above.
            Return Not o1 = o2
        End Operator

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If

            'If the objects are different they are not equal
            If Not (Me.GetType() Is obj.GetType()) Then
                ' An exact runtime type match is required, so a derived instance never equals a
                ' base one even when every value matches; it also guarantees the CType below
                ' succeeds.
                Return False
            End If

            ' If all the property values are same then both 
            ' location objects are same
            Dim loc As OcrTemplateRegionLocation = CType(obj, OcrTemplateRegionLocation)
            ' Padding and PageNumber are compared too, so identical boxes on different pages, or
            ' with different margins, are not equal.
            If ((Me.X <> loc.X) OrElse (Me.Y <> loc.Y) OrElse (Me.Width <> loc.Width) OrElse (Me.Height <> loc.Height) OrElse _
                (Me.Padding <> loc.Padding) OrElse (Me.PageNumber <> loc.PageNumber)) Then
                Return False
            Else
                Return True
            End If
        End Function


        Public Overloads Overrides Function GetHashCode() As Integer
            ' Each field is shifted by a different amount (0, 7, 13, 19, 3, 25) before the XOR, so
            ' equal locations hash the same; for example X=1, Y=1 and the rest 0 gives 1 Xor 128 =
            ' 129. VB shifts drop the high bits instead of overflowing. All fields are mutable, so
            ' a location used as a hash key must not change while it is stored.
            Return Me.mnX Xor (Me.mnY << 7) Xor (Me.mnWidth << 13) Xor (Me.mnHeight << 19) Xor (Me.mnPadding << 3) Xor (Me.mnPageNumber << 25)
        End Function

        '================================================================================
        ' Common methods
        '================================================================================

        Public Sub Load(ByVal obLocNode As XmlNode)
            ' Rejects a missing node before any field is changed, so a failed call leaves the
            ' object as it was.
            If obLocNode Is Nothing Then
                Throw New ArgumentException("Invalid region location node", "Location")
            End If
            ' 0 is passed as the default for every field, matching the initial Padding and
            ' PageNumber values.
            Me.X = XmlUtil.GetNodeValue_Int32(obLocNode, "x", 0)
            Me.Y = XmlUtil.GetNodeValue_Int32(obLocNode, "y", 0)
            Me.Width = XmlUtil.GetNodeValue_Int32(obLocNode, "w", 0)
            Me.Height = XmlUtil.GetNodeValue_Int32(obLocNode, "h", 0)
            Me.Padding = XmlUtil.GetNodeValue_Int32(obLocNode, "padding", 0)
            Me.PageNumber = XmlUtil.GetNodeValue_Int32(obLocNode, "pagenumber", 0)
        End Sub


        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            If obDoc Is Nothing Then
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If

            ' The element names below are the same ones Load reads. The returned element is
            ' created by obDoc but not attached, so the caller has to insert it.
            Dim obLocNode As XmlElement = obDoc.CreateElement("ocrregionlocation")

            Dim obNode As XmlElement = obDoc.CreateElement("x")
            obNode.InnerText = Me.X.ToString()
            obLocNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("y")
            obNode.InnerText = Me.Y.ToString()
            obLocNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("w")
            obNode.InnerText = Me.Width.ToString()
            obLocNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("h")
            obNode.InnerText = Me.Height.ToString()
            obLocNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("padding")
            obNode.InnerText = Me.Padding.ToString()
            obLocNode.AppendChild(obNode)

            obNode = obDoc.CreateElement("pagenumber")
            obNode.InnerText = Me.PageNumber.ToString()
            obLocNode.AppendChild(obNode)

            Return obLocNode

        End Function


        ''' <summary>
        ''' For example, X=10, Y=20, Width=100, Height=50 and Padding=5 gives (5, 15, 110, 60). A
        ''' negative Padding would shrink the box.
        ''' </summary>
        Public Function GetRegionRectangle() As Rectangle
            'Merge it with padding 
            Return New Rectangle(Me.mnX - Padding, Me.mnY - Padding, Me.mnWidth + (2 * Padding), Me.mnHeight + (2 * Padding))
        End Function


        ''' <summary>
        ''' Shared shortcut for the Rectangle constructor, so Padding and PageNumber come out as 0.
        ''' </summary>
        Public Shared Function ToRegionLocation(ByVal rc As Rectangle) As OcrTemplateRegionLocation

            Return New OcrTemplateRegionLocation(rc)

        End Function

        ''' <summary>
        ''' Overwrites position and size in place but keeps the current Padding and PageNumber,
        ''' unlike ToRegionLocation, which resets them to 0.
        ''' </summary>
        Public Sub From(ByVal rc As Rectangle)

            Me.X = rc.X
            Me.Y = rc.Y
            Me.Width = rc.Width
            Me.Height = rc.Height

        End Sub

    End Class

End Namespace
