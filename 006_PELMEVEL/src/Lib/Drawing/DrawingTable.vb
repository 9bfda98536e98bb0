' Models a table drawn as a rectangle that owns a collection of column drawing objects. Rendering
' and hit-testing both go through that collection: Render paints the rectangle and then each
' column, and the FindColumn overloads search the columns by id, rectangle or point. Clone
' produces a table with its own column collection whose columns point back at the copy.
Namespace [Lib].Drawing
    Public Class DrawingTable
        Inherits DrawingRectangle
        Implements ICloneable

        Private m_DrawingColumns As DrawingColumnCollection

        ''' <summary>
        ''' A new table starts with a green fill and an empty column collection.
        ''' </summary>
        Public Sub New()
            FillColor = System.Drawing.Color.Green
            m_DrawingColumns = New DrawingColumnCollection()
        End Sub

        Public ReadOnly Property Columns() As DrawingColumnCollection
            Get
                Return m_DrawingColumns
            End Get
        End Property

        ''' <summary>
        ''' The base rectangle is drawn first, so the columns, drawn afterwards in collection order,
        ''' appear on top of it.
        ''' </summary>
        Friend Overrides Sub Render(ByVal g As System.Drawing.Graphics, ByVal iZoomFactor As Integer, ByVal scrollPos As System.Drawing.Point, ByVal offsetPt As System.Drawing.Point, ByVal bTemp As Boolean)
            MyBase.Render(g, iZoomFactor, scrollPos, offsetPt, bTemp)
            For Each column As DrawingColumn In m_DrawingColumns
                column.Render(g, iZoomFactor, scrollPos, offsetPt, bTemp)
            Next
        End Sub

        ''' <summary>
        ''' Returns the first column whose ObjectId matches ignoring case, or Nothing if none does.
        ''' </summary>
        Public Function FindColumn(ByVal id As String) As DrawingColumn
            For Each column As DrawingColumn In m_DrawingColumns
                If String.Compare(id, column.ObjectId, True) = 0 Then
                    Return column
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the first column whose Area overlaps the rectangle at all, not only one that
        ''' contains it.
        ''' </summary>
        Public Function FindColumn(ByVal rc As System.Drawing.Rectangle) As DrawingColumn
            For Each column As DrawingColumn In m_DrawingColumns
                If column.Area.IntersectsWith(rc) Then
                    Return column
                End If
            Next
            Return Nothing
        End Function

        Public Function FindColumn(ByVal x As Integer, ByVal y As Integer) As DrawingColumn
            Dim pt As New System.Drawing.Point(x, y)
            Return FindColumn(pt)
        End Function

        ''' <summary>
        ''' Hit-testing is left to the collection's Find; a returned object that is not a
        ''' DrawingColumn would make CType throw InvalidCastException.
        ''' </summary>
        Public Function FindColumn(ByVal pt As System.Drawing.Point) As DrawingColumn
            Dim obj As DrawingObject = m_DrawingColumns.Find(pt)
            If obj IsNot Nothing Then
                Return CType(obj, DrawingColumn)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' The table's own fields are copied, and each column is cloned into a new collection.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim newTable As DrawingTable = CType(MyBase.Clone(), DrawingTable)
            ' The copy gets a fresh collection, so adding columns to it never touches this table's
            ' columns.
            newTable.m_DrawingColumns = New DrawingColumnCollection()
            For Each column As DrawingColumn In Columns
                ' The copy is added while it still points at this table, so Add checks it against
                ' this table's area (the same as the new table's).
                column.ParentTable = Me
                Dim newColumn As DrawingColumn = CType(column.Clone(), DrawingColumn)
                newTable.Columns.Add(newColumn)
                ' Once added, the cloned column is pointed at the new table.
                newColumn.ParentTable = newTable
            Next
            Return newTable
        End Function

    End Class
End Namespace
