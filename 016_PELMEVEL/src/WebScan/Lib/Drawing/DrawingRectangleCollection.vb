' Holds the pipeline's shapes and the collections that store them. DrawingObjectCollection wraps
' an ArrayList and finds objects by id (case-insensitive), by point or by rectangle. Its typed
' subclasses add checks on Add: rectangles need a non-empty id, and columns are refused when they
' intersect an existing one and are clamped into their parent table. DrawingRectangle draws itself
' by scaling its stored area for zoom, then shifting it by the offset and the scroll position,
' then filling and/or outlining it according to its DrawType flags. A DrawingColumn must have
' ParentTable set before it is added to a DrawingColumnCollection, because Add reads it.
Option Strict On

Imports System
Imports System.ComponentModel
Imports System.Drawing

Namespace WebScan.Lib.Drawing
#Region "DrawingRectangleCollection"

    ''' <summary>
    ''' This collection contains the list of displayed rectangles. They are attached
    ''' to a given DocumentPage within a given Document object.
    ''' </summary>
    Public Class DrawingRectangleCollection
        Inherits DrawingObjectCollection

#Region "Properties"
        ''' <summary>
        ''' The typed getter casts with DirectCast, so an entry stored through the untyped IList
        ''' members that is not a DrawingRectangle makes it throw InvalidCastException.
        ''' </summary>
        Default Public Shadows Property Item(ByVal index As Integer) As DrawingRectangle
            Get
                Return DirectCast(m_Objects(index), DrawingRectangle)
            End Get
            Set(ByVal Value As DrawingRectangle)
                m_Objects(index) = Value
            End Set
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' A Nothing or empty id is rejected here because the base Add removes duplicates by id.
        ''' Overloads are bound at compile time, so a DrawingRectangle passed through a
        ''' DrawingObject-typed reference reaches the base Add and skips this check.
        ''' </summary>
        Public Overloads Function Add(ByVal ob As DrawingRectangle) As Integer
            If ob.ObjectId Is Nothing OrElse String.Empty = ob.ObjectId Then
                Throw New ArgumentException("No id assigned to this rectangle", "DrawingRectangle")
            End If
            Return MyBase.Add(ob)
        End Function
#End Region

#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region
    End Class
#End Region

#Region "DrawingObjectCollection"
    Public Class DrawingObjectCollection
        Implements IList, ICollection, IEnumerable

#Region "Members"
        ''' <summary>
        ''' False by default, so by default Add keeps ids unique.
        ''' </summary>
        Friend m_bAllowDuplicates As Boolean
        Friend m_Objects As ArrayList
#End Region

#Region "Constructor"
        Public Sub New()
            m_Objects = New ArrayList
        End Sub
#End Region

#Region "Properties"
        Public Property AllowDuplicates() As Boolean
            Get
                Return m_bAllowDuplicates
            End Get
            Set(ByVal Value As Boolean)
                m_bAllowDuplicates = Value
            End Set
        End Property

        'String value holding the DrawingObject's ID
        Public Function Find(ByVal strId As String) As DrawingObject
            ' This is a linear scan with a case-insensitive compare. The first match in list order
            ' wins, and Nothing is returned when there is no match.
            Dim drObj As DrawingObject
            For Each drObj In m_Objects
                If String.Compare(drObj.ObjectId, strId, True) = 0 Then
                    Return drObj
                End If
            Next
            Return Nothing
        End Function

        'Rectangle structure holding the DrawingObject's Area
        Public Function Find(ByVal rc As Rectangle, ByVal bCheckIntersection As Boolean) As DrawingObject
            ' An object matches when its area equals rc exactly, or, with bCheckIntersection, when
            ' the two overlap. Edges that only touch do not count: (0,0,10,10) and (10,0,5,5) do
            ' not intersect, but (0,0,10,10) and (5,5,10,10) do.
            Dim drObj As DrawingObject
            For Each drObj In m_Objects
                If drObj.Area = rc Then
                    Return drObj
                End If
                If bCheckIntersection AndAlso rc.IntersectsWith(drObj.Area) Then
                    Return drObj
                End If
            Next
            Return Nothing
        End Function

        'String value holding the DrawingObject's ID
        Public Function FindIndex(ByVal strId As String) As Integer
            Dim drObj As DrawingObject
            ' The counter starts at -1 and is incremented before the compare, so the first element
            ' reports 0.
            Dim iIndex As Integer = -1
            For Each drObj In m_Objects
                iIndex += 1
                If String.Compare(drObj.ObjectId, strId, True) = 0 Then
                    Return iIndex
                End If
            Next
            Return -1
        End Function

        Public Function Find(ByVal x As Integer, ByVal y As Integer) As DrawingObject
            Dim pt As Point = New Point(x, y)
            Return Find(pt)
        End Function

        'Point structure holding the DrawingObject's Location
        Public Function Find(ByVal pt As Point) As DrawingObject
            ' Rectangle.Contains includes the left and top edges but not the right and bottom. For
            ' an area of (0,0,10,10), the point (0,0) is found but (10,5) is not. Where areas
            ' overlap, the earliest object in the list wins.
            Dim drObj As DrawingObject
            For Each drObj In m_Objects
                If drObj.Area.Contains(pt) Then
                    Return drObj
                End If
            Next
            Return Nothing
        End Function
#End Region

#Region "IList Interface"
        Public ReadOnly Property IsReadOnly As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_Objects.IsReadOnly
            End Get
        End Property

        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                ' The untyped IList members go straight to the ArrayList, so they skip both the id
                ' de-duplication and any type check.
                Return m_Objects(index)
            End Get
            Set(ByVal Value As Object)
                m_Objects(index) = Value
            End Set
        End Property

        Default Public Property Item(ByVal index As Integer) As DrawingObject
            Get
                Return DirectCast(m_Objects(index), DrawingObject)
            End Get
            Set(ByVal Value As DrawingObject)
                m_Objects(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_Objects.RemoveAt(index)
        End Sub

        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_Objects.Insert(index, value)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As DrawingObject)
            m_Objects.Insert(index, value)
        End Sub

        Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_Objects.Remove(value)
        End Sub

        Public Sub Remove(ByVal value As DrawingObject)
            m_Objects.Remove(value)
        End Sub

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_Objects.Contains(value)
        End Function

        Public Function Contains(ByVal value As DrawingObject) As Boolean
            ' Membership is decided by id, not by reference: a different object with the same id
            ' (in any case) counts as contained. A Nothing value throws when its ObjectId is read.
            Return Not Nothing Is Find(value.ObjectId)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Objects.Clear()
        End Sub

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Objects.IndexOf(value)
        End Function

        Public Function IndexOf(ByVal value As DrawingObject) As Integer
            ' This also matches by id, unlike IList_IndexOf above, which uses ArrayList.IndexOf
            ' and so matches by reference or Equals.
            Return FindIndex(value.ObjectId)
        End Function

        Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_Objects.Add(value)
        End Function

        Public Function Add(ByVal value As DrawingObject) As Integer
            ' If the id is already present and AllowDuplicates is False, the existing index is
            ' returned and nothing is stored. For example, with "A" at index 0, adding an object
            ' with id "a" returns 0 and leaves the collection unchanged.
            Dim i As Integer = FindIndex(value.ObjectId)
            If (-1 = i) OrElse AllowDuplicates Then
                Return m_Objects.Add(value)
            Else
                Return i
            End If
        End Function

        Public ReadOnly Property IsFixedSize As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_Objects.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsSynchronized As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return m_Objects.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements System.Collections.ICollection.Count
            Get
                Return m_Objects.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Dim iIndex As Integer = index
            Dim drObj As DrawingObject

            ' Each element is cast to DrawingObject on the way out, and each one is written with
            ' SetValue starting at the given index.
            For Each drObj In m_Objects
                array.SetValue(drObj, iIndex)
                iIndex += 1
            Next
        End Sub

        Public ReadOnly Property SyncRoot As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_Objects.SyncRoot
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' This returns the ArrayList's own enumerator, so changing the collection during a For
            ' Each over it throws InvalidOperationException.
            Return m_Objects.GetEnumerator()
        End Function
#End Region
    End Class
#End Region

#Region "DrawingRectangle"
    Public Class DrawingRectangle
        Inherits DrawingObject
        Implements ICloneable

        Friend Overrides Sub Render(ByVal g As Graphics, ByVal iZoomFactor As Integer, ByVal scrollPos As Point, ByVal offsetPt As Point, ByVal bTemp As Boolean)
            Dim rcTmp As Rectangle

            ' Only an exact zero width or height is skipped. Negative sizes still go on to be
            ' drawn.
            If m_Rectangle.Width = 0 OrElse m_Rectangle.Height = 0 Then
                'No need to draw this one
                Exit Sub
            End If

            ' The zoom scales the stored area first, and the offset and scroll are added
            ' afterwards, unscaled. Example: X=50 at zoom 200 becomes 50 + 50*100/100 = 100; an
            ' offset X of 10 gives 110, and a scroll X of -20 gives 90.
            rcTmp = m_Rectangle

            'Offset for zoom factor
            rcTmp = DrawingPipeLine.OffsetRectangleForZoom(rcTmp, iZoomFactor)

            '
            'Adjust with respect to offset x/y
            '
            rcTmp.X += offsetPt.X
            rcTmp.Y += offsetPt.Y


            '
            ' Adjust with respect to scroll pos.....
            '
            ' The offsetPt is used to draw a given document in a given location on the page.
            ' Because the screen can scroll out the document, the offset must be adjusted 
            ' dynamically. The scroll pos is added to the offset X and Y coordinates
            ' to display the document accordingly.
            rcTmp.Offset(scrollPos)

            ' With the Filled flag set, the focus colour replaces the fill colour. If Transparent
            ' is also set, the alpha becomes m_sTransparencyLevel (100 of 255 by default).
            ' Color.FromArgb throws ArgumentException for a level outside 0 to 255.
            If (DrawType And RectangleDrawType.Filled) = RectangleDrawType.Filled Then
                Dim c As Color = m_FillColor
                If InFocus Then
                    c = FocusColor
                End If
                If (DrawType And RectangleDrawType.Transparent) = RectangleDrawType.Transparent Then
                    c = Color.FromArgb(CInt(m_sTransparencyLevel), CInt(c.R), CInt(c.G), CInt(c.B))
                End If

                Using br As New SolidBrush(c)
                    g.FillRectangle(br, rcTmp)
                End Using
            End If

            ' The outline is drawn after the fill, so it lies on top of it. The two flags are
            ' independent, so a shape can get both, either one, or neither. The outline does not
            ' take the focus colour.
            If (DrawType And RectangleDrawType.Outline) = RectangleDrawType.Outline Then
                Using p As New Pen(OutlineColor)
                    p.Width = OutlineThickness
                    p.DashStyle = OutlineStyle
                    g.DrawRectangle(p, rcTmp)
                End Using
            End If

        End Sub

        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' MemberwiseClone makes a shallow copy. The Rectangle and Color fields are structures
            ' and are copied, while reference fields stay shared with the source.
            Return MemberwiseClone()
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

#End Region

#Region "DrawingColumnCollection"
    Public Class DrawingColumnCollection
        Inherits DrawingObjectCollection

#Region "Properties"
        Default Public Shadows Property Item(ByVal index As Integer) As DrawingColumn
            Get
                Return DirectCast(m_Objects(index), DrawingColumn)
            End Get
            Set(ByVal Value As DrawingColumn)
                m_Objects(index) = Value
            End Set
        End Property
#End Region

#Region "Methods"
        Public Overloads Function Add(ByVal obCol As DrawingColumn) As Integer
            Dim drObj As DrawingObject
            Dim rcTmp1 As Rectangle
            Dim iValue As Integer
            Dim iThisValue As Integer

            ' The intersection test uses the area as passed in, before any clamping. An
            ' exact-equal area is also refused, because Find checks equality first.
            drObj = Find(obCol.Area, True)
            If Not drObj Is Nothing Then
                Throw New DrawingRectangleIntersectException("Column rectangle intersect with existing", drObj.ObjectId)
            End If

            ' ParentTable is read here, so a column without one throws NullReferenceException once
            ' it gets past the intersection test.
            If Not obCol.ParentTable.Area.Contains(obCol.Area) Then
                'Make sure it's within the table's bounds...

                rcTmp1 = obCol.Area
                ' Moving X does not shrink the width, so the right edge moves too. Example: with a
                ' table of (100,100,200,50) and a column of (90,110,50,20), X becomes 101, the
                ' right edge 151 stays within 300, and the result is (101,110,50,20).
                If obCol.ParentTable.Area.X > rcTmp1.X Then
                    rcTmp1.X = obCol.ParentTable.Area.X + 1
                End If
                iValue = obCol.ParentTable.Area.X + obCol.ParentTable.Area.Width
                iThisValue = rcTmp1.X + rcTmp1.Width
                ' Example: a column at X=250 with width 80 ends at 330, past the table's 300, so
                ' its width is cut to 300 - 250 = 50.
                If iValue < iThisValue Then
                    rcTmp1.Width = iValue - rcTmp1.X
                End If

                If obCol.ParentTable.Area.Y > rcTmp1.Y Then
                    rcTmp1.Y = obCol.ParentTable.Area.Y + 1
                End If
                iValue = obCol.ParentTable.Area.Y + obCol.ParentTable.Area.Height
                iThisValue = rcTmp1.Y + rcTmp1.Height
                If iValue < iThisValue Then
                    rcTmp1.Height = iValue - rcTmp1.Y
                End If
                obCol.Area = rcTmp1
            End If

            ' The base Add then applies the id de-duplication, so a clamped column whose id
            ' already exists is not stored.
            Return MyBase.Add(obCol)
        End Function
#End Region

#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

    End Class
#End Region

#Region "DrawingTableCollection"

    Public Class DrawingTableCollection
        Inherits DrawingObjectCollection

#Region "Properties"
        Default Public Shadows Property Item(ByVal index As Integer) As DrawingTable
            Get
                Return DirectCast(m_Objects(index), DrawingTable)
            End Get
            Set(ByVal Value As DrawingTable)
                m_Objects(index) = Value
            End Set
        End Property
#End Region

#Region "Methods"
        Public Overloads Function Add(ByVal ob As DrawingTable) As Integer
            ' No id check is made here. Only the base de-duplication by id applies.
            Return MyBase.Add(ob)
        End Function
#End Region

#Region "Constructor"
        Public Sub New()
            MyBase.New()
        End Sub
#End Region

    End Class

#End Region

#Region "DrawingColumn"

    Public Class DrawingColumn
        Inherits DrawingRectangle
        Implements ICloneable

#Region "Members"
        Private m_ParentTable As DrawingTable
#End Region

#Region "Constructor"
        ''' <summary>
        ''' ParentTable stays Nothing here and must be assigned before the column is added to a
        ''' DrawingColumnCollection.
        ''' </summary>
        Public Sub New()
            FillColor = Color.Tomato
        End Sub

        Public Sub New(ByVal obTable As DrawingTable)
            If obTable Is Nothing Then
                Throw New ArgumentNullException("DrawingTable", "Invalid parent table object")
            End If
            FillColor = Color.Tomato
            m_ParentTable = obTable
        End Sub
#End Region

#Region "Properties"
        Public Property ParentTable() As DrawingTable
            Get
                Return m_ParentTable
            End Get
            Set(ByVal Value As DrawingTable)
                m_ParentTable = Value
            End Set
        End Property
#End Region

        ''' <summary>
        ''' This is reached only through an ICloneable reference. A call on a DrawingColumn variable
        ''' binds to the public DrawingRectangle.Clone instead. Both do a MemberwiseClone, so the
        ''' copy keeps the same ParentTable reference.
        ''' </summary>
        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Me.MemberwiseClone()

        End Function

    End Class

#End Region

End Namespace
