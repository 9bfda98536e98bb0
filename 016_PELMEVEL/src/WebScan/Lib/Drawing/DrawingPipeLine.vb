Option Strict On

Imports System
Imports System.Drawing
Imports System.Drawing.Imaging

Imports PELMEVEL.WebScan.OcrResults

Namespace WebScan.Lib.Drawing
''' <summary>
''' This class manages the drawing shapes and tables, which will 
''' constitute the user zone definition, on top of the current document. 
''' 
''' The Render subroutine can be used within any paint procedure, 
''' to draw the contents of the pipeline on the display.
''' </summary>
Public Class DrawingPipeLine

#Region "Private Members"

    ''' <summary>
    ''' Rectangles and tables are held in separate collections. Overlap is only checked within each
    ''' collection, never between a rectangle and a table.
    ''' </summary>
    Private m_RecCollection As DrawingRectangleCollection
    Private m_tableCollection As DrawingTableCollection
    ''' <summary>
    ''' This is a percentage, and 100 means no scaling. OffsetValueForZoom reads a negative value as
    ''' the inverse zoom, and 0 collapses every coordinate to 0.
    ''' </summary>
    Private m_iZoomFactor As Integer = 100
    Private m_iXOffset As Integer
    Private m_iYOffset As Integer
    Private m_bIsTemporary As Boolean = False

#End Region

#Region "Constructors"
    ''' <summary>
    ''' No-arg constructor
    ''' </summary>
    Public Sub New()
        m_RecCollection = New DrawingRectangleCollection
        m_tableCollection = New DrawingTableCollection
    End Sub

    ''' <summary>
    ''' Constructor
    ''' </summary>
    ''' <param name="bTemp">This boolean variable indicates if temporary objects are to be used
    ''' for rendering on screen</param>
    Public Sub New(ByVal bTemp As Boolean)
        m_RecCollection = New DrawingRectangleCollection
        m_tableCollection = New DrawingTableCollection
        m_bIsTemporary = bTemp
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Zoom factor - Used to compute the pipeline objects dimensions and positions
    ''' </summary>
    Public Property ZoomFactor() As Integer
        Get
            Return m_iZoomFactor
        End Get
        Set(ByVal Value As Integer)
            m_iZoomFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Horizontal offset on screen
    ''' </summary>
    Public Property XOffset() As Integer
        Get
            Return m_iXOffset
        End Get
        Set(ByVal Value As Integer)
            m_iXOffset = Value
        End Set
    End Property

    ''' <summary>
    ''' Vertical offset on screen
    ''' </summary>
    Public Property YOffset() As Integer
        Get
            Return m_iYOffset
        End Get
        Set(ByVal Value As Integer)
            m_iYOffset = Value
        End Set
    End Property

    ''' <summary>
    ''' Indicates whether temporary objects are used for rendering on screen
    ''' </summary>
    Public Property IsTemporary() As Boolean
        Get
            Return m_bIsTemporary
        End Get
        Set(ByVal Value As Boolean)
            m_bIsTemporary = Value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Columns go with their tables, since each DrawingTable holds its own column collection.
    ''' </summary>
    Public Sub Clear()
        m_tableCollection.Clear()
        m_RecCollection.Clear()
    End Sub

#Region "Rectangles"
    Public ReadOnly Property Rectangles() As DrawingRectangleCollection
        Get
            Return m_RecCollection
        End Get
    End Property
#End Region

#Region "Tables"

    Public ReadOnly Property Tables() As DrawingTableCollection
        Get
            Return m_tableCollection
        End Get
    End Property
    ''' <summary>
    ''' Adds a new table to the collection.
    ''' </summary>
    ''' <param name="tbl">Reference to the table objet to add</param>
    ''' <remarks>This method checks that no table already stored in the collection
    ''' intersects with the one to add. If it does, the DrawingRectangleIntersectException
    ''' exception is raised and its ObjectId property is set to the ID of the table that raised the 
    ''' exception.
    ''' </remarks>
    Public Sub AddDrawTable(ByVal tbl As DrawingTable)
        Dim drObjTmp As DrawingTable
        For Each drObjTmp In m_tableCollection
            ' IntersectsWith treats rectangles that only share an edge as disjoint, so a table at
            ' X=0, Width=10 and one at X=10 can both be added. Only the first overlapping table is
            ' reported.
            If drObjTmp.Area.IntersectsWith(tbl.Area) Then
                Throw New DrawingRectangleIntersectException("This table intersects with " & drObjTmp.ObjectId & " table", drObjTmp.ObjectId)
            End If
        Next
        ' DrawingTableCollection.Add does not reject an empty or Nothing id. A table whose id is
        ' already present (compared without case) is not added again, and the existing index it
        ' returns is discarded here.
        m_tableCollection.Add(tbl)
    End Sub

    ''' <summary>
    ''' Removes a table from the pipeline
    ''' </summary>
    ''' <param name="tbl">Reference to the table object to remove</param>
    Public Sub RemoveDrawTable(ByVal tbl As DrawingTable)
        Dim drObjTmp As DrawingObject
        ' Lookup is by id, not by reference, so a different object with the same id (ignoring
        ' case) is removed. An unknown id does nothing.
        drObjTmp = m_tableCollection.Find(tbl.ObjectId)
        If Not drObjTmp Is Nothing Then
            m_tableCollection.Remove(drObjTmp)
        End If
    End Sub

    ''' <summary>
    ''' Removes a table from the collection
    ''' </summary>
    ''' <param name="strRectId">String value holding the ID of the table to remove</param>
    Public Sub RemoveDrawTable(ByVal strRectId As String)
        Dim drObjTmp As DrawingObject
        drObjTmp = m_tableCollection.Find(strRectId)
        If Not drObjTmp Is Nothing Then
            m_tableCollection.Remove(drObjTmp)
        End If

    End Sub

    ''' <summary>
    ''' Looks for a table in a given screen position
    ''' </summary>
    ''' <param name="x">Pointer X coordinate</param>
    ''' <param name="y">Pointer Y coordinate</param>
    ''' <returns>A reference to the table to which this position belongs, or
    ''' Nothing if none found.
    ''' </returns>
    Public Function FindDrawTable(ByVal x As Integer, ByVal y As Integer) As DrawingTable
        Dim drTableTmp As DrawingTable
        Dim pt As Point
        Dim strTableId As String = ""

        For Each drTableTmp In m_tableCollection
            ' The inverse zoom maps the screen point back to stored coordinates, as in
            ' FindDrawRectangle. No scroll or offset correction is applied.
            pt = OffsetPointForZoom(x, y, -ZoomFactor)
            strTableId = drTableTmp.ContainsPoint(pt.X, pt.Y)
            ' The hit is reported through the id. VB's <> treats Nothing as equal to String.Empty,
            ' so a table with an empty or Nothing ObjectId is never returned.
            If String.Empty <> strTableId Then
                Return drTableTmp
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Fields Rectangles"

    ''' <summary>
    ''' Adds a new displayable rectangle object to the collection.
    ''' </summary>
    ''' <param name="rect">A reference to the DrawingRectangle object to add</param>
    ''' <remarks>
    ''' If the new rectangle intersects with one already present in the collection,
    ''' a DrawingRectangleIntersectException is raised, and its ObjectId property is
    ''' set to the intersecting rectangle's ObjectId value.
    ''' </remarks>
    Public Sub AddDrawRectangle(ByVal rect As DrawingRectangle)
        Dim drObjTmp As DrawingObject

        For Each drObjTmp In m_RecCollection
            If drObjTmp.Area.IntersectsWith(rect.Area) Then
                Throw New DrawingRectangleIntersectException("This field intersects with " & drObjTmp.ObjectId & " field", drObjTmp.ObjectId)
            End If
        Next

        ' DrawingRectangleCollection.Add throws ArgumentException for an empty or Nothing id, but
        ' only after the overlap test above. A duplicate id returns the existing index without
        ' adding.
        m_RecCollection.Add(rect)
    End Sub

    ''' <summary>
    ''' With bCanIntersect = True the overlap test is skipped entirely. The empty-id check in
    ''' DrawingRectangleCollection.Add still applies.
    ''' </summary>
    Public Sub AddDrawRectangle(ByVal rect As DrawingRectangle, ByVal bCanIntersect As Boolean)
        Dim drObjTmp As DrawingObject

        If bCanIntersect = False Then

            For Each drObjTmp In m_RecCollection
                If drObjTmp.Area.IntersectsWith(rect.Area) Then
                    Throw New DrawingRectangleIntersectException("This field intersects with " & drObjTmp.ObjectId & " field", drObjTmp.ObjectId)
                End If
            Next
        End If

        m_RecCollection.Add(rect)

    End Sub

    ''' <summary>
    ''' Removes a rectangle object from the pipeline
    ''' </summary>
    ''' <param name="rect">Reference to the rectangle object to remove</param>
    Public Sub RemoveDrawRectangle(ByVal rect As DrawingRectangle)
        Dim drObjTmp As DrawingObject

        drObjTmp = m_RecCollection.Find(rect.ObjectId)
        If Not drObjTmp Is Nothing Then
            m_RecCollection.Remove(drObjTmp)
        End If

    End Sub

    ''' <summary>
    ''' Removes the object whose ID is strRectId from the collection.
    ''' </summary>
    ''' <param name="strRectId">String holding the ID of the object to remove</param>
    Public Function RemoveDrawRectangle(ByVal strRectId As String) As Boolean
        Dim drObjTmp As DrawingObject

        ' Returns False when no object has that id, so callers can tell a no-op from a removal.
        drObjTmp = m_RecCollection.Find(strRectId)
        If Not drObjTmp Is Nothing Then
            m_RecCollection.Remove(drObjTmp)
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Looks for a field rectangle on the screen, given the position of
    ''' the mouse pointer
    ''' </summary>
    ''' <param name="x">Mouse pointer horizontal position</param>
    ''' <param name="y">Mouse pointer vertical position</param>
    ''' <returns>A DrawingRectangle object if a field intersects this position, or
    ''' Nothing if no field found</returns>
    Public Function FindDrawRectangle(ByVal x As Integer, ByVal y As Integer) As DrawingRectangle
        Dim drRectTmp As DrawingRectangle
        Dim pt As Point
        Dim strTableId As String = ""

        For Each drRectTmp In m_RecCollection
            ' The negative factor applies the inverse zoom, mapping a screen point back to stored
            ' coordinates: at ZoomFactor 200, (100, 60) becomes (50, 30). Scroll and offset are
            ' not subtracted.
            pt = OffsetPointForZoom(x, y, -ZoomFactor)
            strTableId = drRectTmp.ContainsPoint(pt.X, pt.Y)
            If String.Empty <> strTableId Then
                Return drRectTmp
            End If
        Next
        Return Nothing

    End Function

#End Region

#Region "Object Drawing Routine"


    ''' <summary>
    ''' Main loop used to render all the objects stored in the pipeline on a given document on the screen.
    ''' </summary>
    ''' <param name="g">Reference to the Graphics object used to draw the objects</param>
    ''' <param name="scrollPos">Current scroll position of the device</param>
    Public Sub Render(ByVal g As Graphics, ByVal scrollPos As Point, ByVal offsetPos As Point)
        Dim drRectTmp As DrawingRectangle
        Dim drTableTmp As DrawingTable

        '
        ' Draw rectangles, then tables with their columns
        '
        For Each drRectTmp In m_RecCollection
            drRectTmp.Render(g, m_iZoomFactor, scrollPos, offsetPos, m_bIsTemporary)
        Next

        ' Later draws cover earlier ones, so a table paints over any rectangle it overlaps, and
        ' its columns paint over its body.
        For Each drTableTmp In m_tableCollection
            '
            ' Draw table
            '            
            drTableTmp.Render(g, m_iZoomFactor, scrollPos, offsetPos, m_bIsTemporary)
        Next

    End Sub

#End Region

#Region "Utility Methods"

    ''' <summary>
    ''' Matches the id without case and returns the first table found. Columns are not searched.
    ''' </summary>
    Public Function FindTable(ByVal id As String) As DrawingTable
        Dim drTable As DrawingTable
        For Each drTable In m_tableCollection
            If String.Compare(id, drTable.ObjectId, True) = 0 Then
                Return drTable
            End If
        Next
        Return Nothing
    End Function

    Public Function FindDrawRectangle(ByVal id As String) As DrawingRectangle
        Dim drRect As DrawingRectangle
        For Each drRect In m_RecCollection
            If String.Compare(id, drRect.ObjectId, True) = 0 Then
                Return drRect
            End If
        Next
        Return Nothing
    End Function

    Public Function Find(ByVal x As Integer, ByVal y As Integer) As DrawingObject
        ' Only the zoom is converted here, and with the inverse factor. Scroll and offset are not
        ' accounted for.
        Dim pt As Point = OffsetPointForZoom(x, y, -ZoomFactor)
        Return Find(pt)
    End Function


    Public Function Find(ByVal pt As Point) As DrawingObject
        Dim drObject As DrawingObject
        Dim drColumn As DrawingObject
        ' Rectangles are checked before tables, so where a rectangle overlaps a table the
        ' rectangle is returned.
        drObject = m_RecCollection.Find(pt)
        If Not drObject Is Nothing Then
            Return drObject
        End If
        drObject = m_tableCollection.Find(pt)
        If Not drObject Is Nothing Then
            ' Inside a table, a column under the point takes precedence. Otherwise the table
            ' itself is returned.
            drColumn = DirectCast(drObject, DrawingTable).FindColumn(pt)
            If Not drColumn Is Nothing Then
                Return drColumn
            End If
        End If
        Return drObject
    End Function

    Public Function Find(ByVal strId As String) As DrawingObject
        Dim drObject As DrawingObject
        Dim drColumn As DrawingObject
        Dim drTable As DrawingTable
        drObject = m_RecCollection.Find(strId)
        If Not drObject Is Nothing Then
            Return drObject
        End If
        drObject = m_tableCollection.Find(strId)
        If Not drObject Is Nothing Then
            ' A column sharing the matched table's id takes precedence over the table.
            drColumn = DirectCast(drObject, DrawingTable).FindColumn(strId)
            If Not drColumn Is Nothing Then
                Return drColumn
            End If
        Else
            ' No table has this id, so look for a column with it in every table.
            For Each drTable In m_tableCollection
                drColumn = drTable.FindColumn(strId)
                If Not drColumn Is Nothing Then
                    Return drColumn
                End If
            Next
        End If
        Return drObject
    End Function

    Public Function Add(ByVal ob As DrawingObject) As Boolean
        ' Tables go to the table collection. DrawingColumn derives from DrawingRectangle, so it
        ' lands in the rectangle collection. There ob is typed DrawingObject, so the base Add runs
        ' and the empty-id check is skipped. Any other object is not added and False is returned.
        If TypeOf ob Is DrawingTable Then
            m_tableCollection.Add(DirectCast(ob, DrawingTable))
        ElseIf TypeOf ob Is DrawingRectangle Then
            m_RecCollection.Add(ob)
        Else
            Return False
        End If
        Return True
    End Function

#End Region

#Region "Shared Utilities"
    ''' <summary>
    ''' Adjust a rectangle's dimensions and position to the current zoom factor.
    ''' </summary>
    ''' <param name="rc">Reference to the rectangle object to adjust</param>
    ''' <param name="iFactor">Zoom Factor in percentage</param>
    ''' <remarks>
    ''' 
    ''' Called whenever a shape is about to be rendered on the screen. 
    ''' 
    ''' If iFactor is 100 there is obviously no zooming factor and the method
    ''' exits immediately.
    ''' If the factor is less than 100%, the resulting rectangle is smaller than
    ''' the original one.
    ''' If the factor is greater than 100%, the resulting rectangle is larger than
    ''' the original one.
    ''' </remarks>
    Public Shared Function OffsetRectangleForZoom(ByVal rc As Rectangle, ByVal iFactor As Integer) As Rectangle
        ' Each field is truncated on its own, so the right edge can differ by one pixel from the
        ' scaled edge. For example, X=1, Width=1 at 150 gives X=1, Width=1 (right edge 2), while
        ' the edge 2 scaled alone gives 3.
        Dim rcTmp As New Rectangle


        If iFactor = 100 Then
            'No factor: return the original rectangle
            Return rc
        End If

        '
        ' Reduce x or y token
        '
        rcTmp.X = OffsetValueForZoom(rc.X, iFactor)
        rcTmp.Y = OffsetValueForZoom(rc.Y, iFactor)
        '
        ' Reduce width and height
        '
        rcTmp.Width = OffsetValueForZoom(rc.Width, iFactor)
        rcTmp.Height = OffsetValueForZoom(rc.Height, iFactor)

        Return rcTmp
    End Function


    ''' <summary>
    ''' Adjusts a point position on the original document according to the current 
    ''' zoomp factor.
    ''' </summary>
    ''' <param name="p">Point structure to adjust</param>
    ''' <param name="iFactor">Zoom factor percentage</param>
    ''' <returns>A new Point holding the new zoomed position coordinates</returns>
    Public Shared Function OffsetPointForZoom(ByVal p As Point, ByVal iFactor As Integer) As Point
        Dim ptTmp As New Point
        ptTmp.X = p.X
        ptTmp.Y = p.Y


        If iFactor = 100 Then
            'No factor: return the original Point
            Return ptTmp
        End If


        '
        ' Calculate reduction of coordinates 
        '
        ptTmp.X = OffsetValueForZoom(p.X, iFactor)
        ptTmp.Y = OffsetValueForZoom(p.Y, iFactor)

        Return ptTmp
    End Function

    ''' <summary>
    ''' Gives the same result as the Point overload, built from separate coordinates.
    ''' </summary>
    Public Shared Function OffsetPointForZoom(ByVal x As Integer, ByVal y As Integer, ByVal iFactor As Integer) As Point
        Dim ptTmp As Point
        If iFactor = 100 Then
            ' No zoom
            Return New Point(x, y)
        End If

        ptTmp = New Point

        ptTmp.X = OffsetValueForZoom(x, iFactor)
        ptTmp.Y = OffsetValueForZoom(y, iFactor)

        Return ptTmp
    End Function

    ''' <summary>
    ''' Common code called by various objects
    ''' </summary>
    ''' <remarks>
    ''' A negative iFactor applies the inverse zoom: the value is
    ''' multiplied by 100/|iFactor|. For instance, for iFactor = -200,
    ''' the resulting value will be half the original object's value.
    ''' 
    ''' A positive iFactor changes the value by (iFactor - 100) percent.
    ''' The result is truncated to a whole number.
    ''' </remarks>
    Public Shared Function OffsetValueForZoom(ByVal iVal As Integer, ByVal iFactor As Integer) As Integer
        Dim fRet As Single

        ' Both 100 and -100 mean no scaling.
        If 100 = Math.Abs(iFactor) Then
            '
            ' Rien!
            '
            Return iVal
        End If

        fRet = iVal

        ' Inverse zoom: 50 at -200 gives 100*50/200 = 25, and 50 at -50 gives 100.
        If iFactor < 0 Then
            '
            ' zoom plus out: reduce value
            '
            fRet = 100.0F * fRet / Math.Abs(iFactor)
        Else
            '
            ' Zoom plus: increase value
            '
            Dim fIncrease As Single
            ' Adding (iFactor-100)% is the same as multiplying by iFactor/100. For example, 50 at
            ' 150 gives 50 + 25 = 75, and any value at 0 gives 0.
            fIncrease = fRet * (Math.Abs(iFactor) - 100.0F) / 100.0F
            fRet += fIncrease
        End If

        ' Fix truncates toward zero, for negative values as well: 33 at 150 is 49.5, giving 49,
        ' and -33 gives -49. CInt throws OverflowException if the scaled value leaves the Integer
        ' range.
        Return CInt(Fix(fRet))
    End Function
#End Region

#End Region

End Class

#Region "Drawing Objects"
''' <summary>
''' This class implements the concept of a displayable table, i.e. a
''' record layout associated to a document page. A table is a collection of
''' records of the same layout.
''' </summary>
Public Class DrawingTable
    Inherits DrawingRectangle
    Implements ICloneable

#Region "Members"
    Private m_Columns As DrawingColumnCollection
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Tables fill green by default and columns fill tomato.
    ''' </summary>
    Public Sub New()
        FillColor = Color.Green
        m_Columns = New DrawingColumnCollection
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Columns holds the list of displayed columns in the table
    ''' </summary>
    Public ReadOnly Property Columns() As DrawingColumnCollection
        Get
            Return m_Columns
        End Get
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' Columns are drawn after the table body, so they appear on top of its fill.
    ''' </summary>
    Friend Overrides Sub Render(ByVal g As Graphics, ByVal iZoomFactor As Integer, ByVal scrollPos As Point, ByVal offsetPt As Point, ByVal bTemp As Boolean)
        Dim drColumn As DrawingColumn

        MyBase.Render(g, iZoomFactor, scrollPos, offsetPt, bTemp)

        For Each drColumn In m_Columns
            drColumn.Render(g, iZoomFactor, scrollPos, offsetPt, bTemp)
        Next
    End Sub

    Public Function FindColumn(ByVal id As String) As DrawingColumn
        Dim drColumn As DrawingColumn
        For Each drColumn In m_Columns
            If String.Compare(id, drColumn.ObjectId, True) = 0 Then
                Return drColumn
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first column that overlaps rc, not one that contains it. Columns that only touch
    ''' an edge don't count.
    ''' </summary>
    Public Function FindColumn(ByVal rc As Rectangle) As DrawingColumn
        Dim drColumn As DrawingColumn
        For Each drColumn In m_Columns
            If drColumn.Area.IntersectsWith(rc) Then
                Return drColumn
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' x and y are used as given, with no zoom or scroll conversion.
    ''' </summary>
    Public Function FindColumn(ByVal x As Integer, ByVal y As Integer) As DrawingColumn
        Dim pt As Point = New Point(x, y)
        Return FindColumn(pt)
    End Function

    Public Function FindColumn(ByVal pt As Point) As DrawingColumn
        Dim drObj As DrawingObject
        drObj = Columns.Find(pt)
        If Not drObj Is Nothing Then
            Return DirectCast(drObj, DrawingColumn)
        Else
            Return Nothing
        End If
    End Function

#End Region

    ''' <summary>
    ''' The table's own fields are copied, and each column is cloned into a new collection.
    ''' Because this Shadows Clone, a call through a DrawingRectangle
    ''' reference runs DrawingRectangle.Clone instead, a shallow copy sharing this table's column
    ''' collection.
    ''' </summary>
    Public Shadows Function Clone() As Object Implements System.ICloneable.Clone
        Dim tblObj As DrawingTable = CType(MyBase.Clone(), DrawingTable)
        Dim drCol As DrawingColumn

        tblObj.m_Columns = New DrawingColumnCollection
        For Each drCol In Me.Columns
            ' This sets the source column's parent to this table, and the memberwise clone copies
            ' that reference, so the new column is clamped against this table's Area when added.
            ' It then points at tblObj.
            drCol.ParentTable = Me
            Dim drNewCol As DrawingColumn = CType(drCol.Clone(), DrawingColumn)
            tblObj.Columns.Add(drNewCol)
            drNewCol.ParentTable = tblObj
        Next
        Return tblObj

    End Function
End Class

''' <summary>
''' This class is the base for implementing displayable fields and tables
''' in the DrawingPipeLine object.
''' </summary>
''' <remarks>
''' This abstract class implements only the basic drawing methods to be overriden
''' by derivating classes.
''' </remarks>
Public MustInherit Class DrawingObject

#Region "Members"
    ''' <summary>
    ''' Area is stored unscaled. Render applies zoom, offset and scroll to a copy of it.
    ''' </summary>
    Private m_strObjectId As String
    Friend m_Rectangle As Rectangle
    Friend m_FillColor As Color = Color.White
    ''' <summary>
    ''' Filled and Transparent are flags combined with Or, and Render tests each bit on its own.
    ''' </summary>
    Friend m_DrawType As RectangleDrawType = RectangleDrawType.Filled Or RectangleDrawType.Transparent
    Friend m_OutlineColor As Color = Color.Black
    Friend m_OutlineStyle As Drawing2D.DashStyle = Drawing2D.DashStyle.Solid
    ''' <summary>
    ''' Used as the alpha channel when Transparent is set, so 100 gives about 39% opacity (100/255).
    ''' Color.FromArgb throws ArgumentException for a value outside 0-255, which a Short allows.
    ''' </summary>
    Friend m_sTransparencyLevel As Short = 100
    Friend m_sOutlineThickness As Short = 1
    ''' <summary>
    ''' Replaces the fill colour while InFocus is True, and transparency still applies to it.
    ''' </summary>
    Friend m_FocusColor As Color = Color.Red
    Friend m_TempColor As Color = Color.YellowGreen
    Private m_bInFocus As Boolean = False

#End Region

#Region "Constructor"
    Public Sub New()
    End Sub

#End Region

#Region "Methods"
    Friend MustOverride Sub Render(ByVal g As Graphics, ByVal iZoomFactor As Integer, ByVal scrollPos As Point, ByVal offsetPt As Point, ByVal bTemp As Boolean)

#End Region

#Region "Properties"
    Public Property ObjectId() As String
        Get
            Return m_strObjectId
        End Get
        Set(ByVal Value As String)
            m_strObjectId = Value
        End Set
    End Property

    Public Property Area() As Rectangle
        Get
            Return m_Rectangle
        End Get
        Set(ByVal Value As Rectangle)
            m_Rectangle = Value
        End Set
    End Property

    Public Property FillColor() As Color
        Get
            Return m_FillColor
        End Get
        Set(ByVal Value As Color)
            m_FillColor = Value
        End Set
    End Property

    Public Property OutlineColor() As Color
        Get
            Return m_OutlineColor
        End Get
        Set(ByVal Value As Color)
            m_OutlineColor = Value
        End Set
    End Property

    Public Property OutlineThickness() As Short
        Get
            Return m_sOutlineThickness
        End Get
        Set(ByVal Value As Short)
            m_sOutlineThickness = Value
        End Set
    End Property

    Public Property OutlineStyle() As Drawing2D.DashStyle
        Get
            Return m_OutlineStyle
        End Get
        Set(ByVal Value As Drawing2D.DashStyle)
            m_OutlineStyle = Value
        End Set
    End Property

    Public Property TransparencyLevel() As Short
        Get
            Return m_sTransparencyLevel
        End Get
        Set(ByVal Value As Short)
            m_sTransparencyLevel = Value
        End Set
    End Property

    Public Property DrawType() As RectangleDrawType
        Get
            Return m_DrawType
        End Get
        Set(ByVal Value As RectangleDrawType)
            m_DrawType = Value
        End Set
    End Property

    Public Property FocusColor() As Color
        Get
            Return m_FocusColor
        End Get
        Set(ByVal Value As Color)
            m_FocusColor = Value
        End Set
    End Property

    Public Property TempColor() As Color
        Get
            Return m_TempColor
        End Get
        Set(ByVal Value As Color)
            m_TempColor = Value
        End Set
    End Property

    Public Property InFocus() As Boolean
        Get
            Return m_bInFocus
        End Get
        Set(ByVal Value As Boolean)
            m_bInFocus = Value
        End Set
    End Property

#End Region

#Region "Utility Methods"
    Public Function ContainsPoint(ByVal pt As System.Drawing.Point) As String
        ' Rectangle.Contains includes the left and top edges but not the right and bottom ones: a
        ' 10-wide area at X=0 contains x=9 but not x=10. A hit on an object without an id returns
        ' an empty or Nothing string.
        If m_Rectangle.Contains(pt.X, pt.Y) Then
            Return m_strObjectId
        Else
            Return String.Empty
        End If
    End Function

    Public Function ContainsPoint(ByVal x As Integer, ByVal y As Integer) As String
        If m_Rectangle.Contains(x, y) Then
            Return m_strObjectId
        Else
            Return String.Empty
        End If
    End Function
#End Region

End Class

#End Region

End Namespace
