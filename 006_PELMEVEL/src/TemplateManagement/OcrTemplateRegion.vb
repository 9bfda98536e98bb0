Imports PELMEVEL.Xml
Imports System.Xml
Namespace TemplateManagement

#Region "field region properties"

    ''' <summary>Class holding field region properties</summary>
    ''' <remarks></remarks>
    Public Class OcrTemplateRegionProperties

#Region "class members"
        Private m_strName As String
        ''' <summary>
        ''' A new instance is active. See Load for how a missing active element differs from a
        ''' missing properties node.
        ''' </summary>
        Private m_bActive As Boolean = True
#End Region

#Region "class properties"

        ''' <summary>
        ''' Description: Gets and sets the Active
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Active() As Boolean
            Get
                Return m_bActive
            End Get
            Set(ByVal Value As Boolean)
                m_bActive = Value
            End Set
        End Property


        ''' <summary>Region name</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property
#End Region


#Region "XML Data model"
        ''' <summary>Loads region properties from xml</summary>
        ''' <param name="obPropNode">Source xml properties node</param>
        ''' <remarks></remarks>
        Public Sub Load(ByVal obPropNode As XmlNode)
            If obPropNode Is Nothing = True Then
                Throw New ArgumentException("Invalid region property node", "RegionProperties")
            End If
            Me.Name = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obPropNode, "name", String.Empty)
            ' The fallback is "0". A properties node without an active element therefore loads
            ' inactive, while a region with no properties node at all keeps Active True. Any text
            ' except exactly "0" loads as True.
            Dim m_strActive As String = PELMEVEL.Xml.XmlUtil.GetNodeValue_String(obPropNode, "active", "0")
            Me.Active = (m_strActive <> "0")
        End Sub


        ''' <summary>Saves the properties back to xml</summary>
        ''' <param name="obDoc"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            If obDoc Is Nothing = True Then
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If
            Dim obRootNode As XmlElement = obDoc.CreateElement("ocrregionproperties")

            Dim obXmlNode As XmlElement = obDoc.CreateElement("name")
            obXmlNode.InnerText = Me.Name 'set the value here
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("active")
            ' Written as "1" or "0" so that Load reads it back unchanged.
            obXmlNode.InnerText = IIf(Me.Active = True, "1", "0") 'store as 0 (false) and 1 (true)
            obRootNode.AppendChild(obXmlNode)

            Return obRootNode
        End Function

#End Region

    End Class

#End Region

    ''' <summary>Base class for other OcrTemplate regions
    ''' Child classes add specific OCR related data fileds
    ''' Contains data about the region
    ''' <item>Region location and size</item>
    ''' <item>Custom region properties</item>
    ''' <item>Region field data (Field properties)</item>
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class OcrTemplateRegion

#Region "class members"
        ''' <summary>
        ''' Both parts are created in the constructor and only filled in place afterwards, so the
        ''' read-only properties never return Nothing.
        ''' </summary>
        Private m_RegionProperies As OcrTemplateRegionProperties
        Private m_RegionLocation As OcrTemplateRegionLocation
#End Region


        ''' <summary>Creates the XML data node that represents this region</summary>
        ''' <param name="obDoc">parent xml document</param>
        ''' <returns></returns>
        ''' <remarks>Creates the root node for the region 
        ''' Creates the child nodes for region Location and Properties
        ''' Creates the child node for region data
        ''' </remarks>
        Friend MustOverride Function CreateThisRootElement(ByVal obDoc As XmlDocument) As XmlElement
        ''' <summary>Creates the OcrTemplateRegion derived class specific xml node</summary>
        ''' <param name="obDoc"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Friend MustOverride Function CreateThisXmlNode(ByVal obDoc As XmlDocument) As XmlNode

#Region "Class constructor"
        Public Sub New()
            m_RegionProperies = New OcrTemplateRegionProperties
            m_RegionLocation = New OcrTemplateRegionLocation
        End Sub
#End Region

#Region "class properties"

        ''' <summary>Region properties</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property TemplateRegionProperties() As OcrTemplateRegionProperties
            Get
                Return m_RegionProperies
            End Get
        End Property

        ''' <summary>Region location on the document</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property RegionLocation() As OcrTemplateRegionLocation
            Get
                Return m_RegionLocation
            End Get
        End Property
#End Region

#Region "Xml data model"


        ''' <summary>Loads the region from xml data</summary>
        ''' <param name="obRegionNode"></param>
        ''' <remarks></remarks>
        Public Overridable Sub Load(ByVal obRegionNode As XmlNode)
            ' A missing properties or location child is not an error. That part keeps its current
            ' values.
            If obRegionNode Is Nothing = True Then
                Throw New ArgumentException("Invalid region node", "RegionNode")
            End If

            LoadRegionProperties(obRegionNode)
            LoadRegionLocation(obRegionNode)


        End Sub

#Region "loading methods"

        ''' <summary>Loads region properties from xml</summary>
        ''' <param name="obParentNode"></param>
        ''' <remarks></remarks>
        Private Sub LoadRegionProperties(ByVal obParentNode As XmlNode)
            Dim strNodePath As String = TemplateDocumentStructure.RegionPropertiesPath
            Dim obRegionPropNode As XmlNode = obParentNode.SelectSingleNode(strNodePath)
            If obRegionPropNode Is Nothing = False Then
                m_RegionProperies.Load(obRegionPropNode)
            End If
        End Sub

        ''' <summary>Loads region location from xml</summary>
        ''' <param name="obParentNode"></param>
        ''' <remarks></remarks>
        Private Sub LoadRegionLocation(ByVal obParentNode As XmlNode)
            Dim strNodePath As String = TemplateDocumentStructure.RegionLocationPath
            Dim obRegionLocNode As XmlNode = obParentNode.SelectSingleNode(strNodePath)
            If obRegionLocNode Is Nothing = False Then
                m_RegionLocation.Load(obRegionLocNode)
            End If
        End Sub

#End Region

        ''' <summary>Copies the region data to xml</summary>
        ''' <remarks></remarks>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            ' Each derived class supplies the root element name. Children are written as
            ' properties, then location, then the derived node, which is left out when it is
            ' Nothing.
            Dim obRoot As XmlElement = CreateThisRootElement(obDoc)
            Dim obXmlNode As XmlNode
            obXmlNode = m_RegionProperies.CreateXmlNode(obDoc)
            obRoot.AppendChild(obXmlNode)
            obXmlNode = m_RegionLocation.CreateXmlNode(obDoc)
            obRoot.AppendChild(obXmlNode)
            obXmlNode = CreateThisXmlNode(obDoc)
            If obXmlNode Is Nothing = False Then
                obRoot.AppendChild(obXmlNode)
            End If
            Return obRoot
        End Function
#End Region
    End Class


    ''' <summary>Holds region location information</summary>
    ''' <remarks></remarks>
    Public Class OcrTemplateRegionLocation

#Region "class members"
        ''' <summary>
        ''' X, Y, Width and Height describe the region without padding. GetRegionRectangle adds the
        ''' padding on request.
        ''' </summary>
        Private m_iX As Integer
        Private m_iY As Integer
        Private m_iWidth As Integer
        Private m_iHeight As Integer
        ''' <summary>
        ''' Padding and PageNumber start at 0. The Rectangle constructor and ToRegionLocation leave
        ''' them at 0.
        ''' </summary>
        Private m_iPadding As Integer = 0
        Private m_iPageNumber As Integer = 0
#End Region

#Region "Class constructors"
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Me.New() runs first, so Padding and PageNumber keep their 0 defaults.
        ''' </summary>
        Public Sub New(ByVal rc As Rectangle)
            Me.New()
            Me.X = rc.X
            Me.Y = rc.Y
            Me.Width = rc.Width
            Me.Height = rc.Height
        End Sub

        ''' <summary>
        ''' Copies all six values, so the copy is equal to the source. A Nothing argument throws
        ''' NullReferenceException.
        ''' </summary>
        Public Sub New(ByVal loc As OcrTemplateRegionLocation)
            Me.m_iX = loc.X
            Me.m_iY = loc.Y
            Me.Height = loc.Height
            Me.Width = loc.Width
            Me.m_iPadding = loc.Padding
            Me.m_iPageNumber = loc.PageNumber
        End Sub
#End Region

#Region "class properties"
        Public Property X() As Integer
            Get
                Return m_iX
            End Get
            Set(ByVal Value As Integer)
                m_iX = Value
            End Set
        End Property

        Public Property Y() As Integer
            Get
                Return m_iY
            End Get
            Set(ByVal Value As Integer)
                m_iY = Value
            End Set
        End Property


        Public Property Width() As Integer
            Get
                Return m_iWidth
            End Get
            Set(ByVal Value As Integer)
                m_iWidth = Value
            End Set
        End Property


        Public Property Height() As Integer
            Get
                Return m_iHeight
            End Get
            Set(ByVal Value As Integer)
                m_iHeight = Value
            End Set
        End Property


        ''' <summary>Additional pixel clearance of the region
        ''' This is an off set to provide more room for dynamic regions
        ''' May not be used in fixed regions</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Padding() As Integer
            Get
                Return m_iPadding
            End Get
            Set(ByVal Value As Integer)
                m_iPadding = Value
            End Set
        End Property

        ''' <summary>Multi-page document page number on which this region is located</summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PageNumber() As Integer
            Get
                Return m_iPageNumber
            End Get
            Set(ByVal Value As Integer)
                m_iPageNumber = Value
            End Set
        End Property


#End Region

#Region "class methods"
        Public Shared Operator =(ByVal o1 As OcrTemplateRegionLocation, _
               ByVal o2 As OcrTemplateRegionLocation) As Boolean

            ' Object.Equals returns True for two Nothing values and False when only one is
            ' Nothing. Otherwise it calls the Equals override below, so neither operator throws on
            ' Nothing.
            Return Object.Equals(o1, o2)
        End Operator
        Public Shared Operator <>(ByVal o1 As OcrTemplateRegionLocation, _
               ByVal o2 As OcrTemplateRegionLocation) As Boolean

            Return Not (o1 = o2)
        End Operator
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then Return False
            ' The types must match exactly, so an instance of a derived type never equals a base
            ' instance, even when all values match.
            If Me.GetType IsNot obj.GetType Then Return False
            Dim myObj As OcrTemplateRegionLocation = DirectCast(obj, OcrTemplateRegionLocation)
            ' All six values take part in the comparison, Padding and PageNumber included.
            If Me.X <> myObj.X OrElse _
            Me.Y <> myObj.Y OrElse _
            Me.Width <> myObj.Width OrElse _
            Me.Height <> myObj.Height OrElse _
            Me.Padding <> myObj.Padding OrElse _
            Me.PageNumber <> myObj.PageNumber _
            Then Return False
            Return True
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return m_iX Xor (m_iY << 8) Xor (m_iWidth << 16) Xor (m_iHeight << 24) Xor (m_iPadding << 4) Xor (m_iPageNumber << 12)
        End Function
#End Region


#Region "XML Data model"

        ''' <summary>Loads region location from xml</summary>
        ''' <param name="obLocNode">Source xml location node</param>
        ''' <remarks></remarks>
        Public Sub Load(ByVal obLocNode As XmlNode)
            If obLocNode Is Nothing = True Then
                Throw New ArgumentException("Invalid region location node", "Location")
            End If
            ' If the Nothing fallback is returned, it becomes 0 for these Integer properties, so a
            ' missing element reads as 0.
            Me.X = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obLocNode, "x", Nothing)
            Me.Y = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obLocNode, "y", Nothing)
            Me.Width = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obLocNode, "w", Nothing)
            Me.Height = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obLocNode, "h", Nothing)
            Me.Padding = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obLocNode, "padding", Nothing)
            Me.PageNumber = PELMEVEL.Xml.XmlUtil.GetNodeValue_Int32(obLocNode, "pagenumber", Nothing)
        End Sub


        ''' <summary>Saves tr location back to xml</summary>
        ''' <param name="obDoc"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CreateXmlNode(ByVal obDoc As XmlDocument) As XmlNode
            If obDoc Is Nothing = True Then
                Throw New ArgumentNullException("Document", "Source xml document is empty")
            End If
            ' The element names x, y, w, h, padding and pagenumber must match the names Load
            ' reads.
            Dim obRootNode As XmlElement = obDoc.CreateElement("ocrregionlocation")

            Dim obXmlNode As XmlElement = obDoc.CreateElement("x")
            obXmlNode.InnerText = Me.X.ToString() 'set the value here
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("y")
            obXmlNode.InnerText = Me.Y.ToString() 'set the value here
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("w")
            obXmlNode.InnerText = Me.Width.ToString() 'set the value here
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("h")
            obXmlNode.InnerText = Me.Height.ToString() 'set the value here
            obRootNode.AppendChild(obXmlNode)
            obXmlNode = obDoc.CreateElement("padding")
            obXmlNode.InnerText = Me.Padding.ToString() 'set the value here
            obRootNode.AppendChild(obXmlNode)

            obXmlNode = obDoc.CreateElement("pagenumber")
            obXmlNode.InnerText = Me.PageNumber.ToString() 'set the value here
            obRootNode.AppendChild(obXmlNode)


            Return obRootNode
        End Function
#End Region

        
#Region "methods"
        Public Function GetRegionRectangle() As Rectangle
            ' Padding grows the rectangle on every side. Example: X 100, Y 50, Width 200, Height
            ' 30 and Padding 5 give a rectangle at (95, 45) with size 210 by 40. A negative
            ' padding shrinks the rectangle instead.
            Return New Rectangle(m_iX - Me.Padding, m_iY - Me.Padding, (m_iWidth + 2 * Me.Padding), (m_iHeight + 2 * Me.Padding))
        End Function

#Region "shared methods"
        Public Shared Function ToRegionLocation(ByVal rc As Rectangle) As OcrTemplateRegionLocation
            'Takes a rectangle and returns a region location. The padding and page number are ommited
            Return New OcrTemplateRegionLocation(rc)
        End Function
#End Region


        ''' <summary>
        ''' Unlike ToRegionLocation, this keeps the current Padding and PageNumber.
        ''' </summary>
        Public Sub From(ByVal rc As Rectangle)
            Me.X = rc.X
            Me.Y = rc.Y
            Me.Width = rc.Width
            Me.Height = rc.Height
        End Sub
#End Region

    End Class


End Namespace
