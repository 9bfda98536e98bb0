Imports System

Namespace [Lib].Drawing
	''' <summary>
	''' Drawing column collection object
	''' </summary>
    Public Class DrawingColumnCollection
        Inherits DrawingObjectCollection

        ''' <summary>
        ''' The stored entry is cast on read, so an entry that is not a DrawingColumn throws
        ''' InvalidCastException.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As DrawingColumn
            Get
                Return CType(m_Objects(index), DrawingColumn)
            End Get

            Set(ByVal Value As DrawingColumn)
                Me.m_Objects(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Add a column to an array. Also check for rectangle intersection
        ''' </summary>
        ''' <param name="obCol">Object to be added</param>
        ''' <returns>-1 if we have coord intersection</returns>
        ''' <remarks></remarks>
        Overloads Function Add(ByVal obCol As DrawingColumn) As Integer
            ' A column overlapping any existing object throws DrawingRectangleIntersectException
            ' carrying that object's id.
            Dim ob As DrawingObject = Me.Find(obCol.Area, True)
            If Not ob Is Nothing Then
                Throw New DrawingRectangleIntersectException("Column rectangle intersect with existing", ob.ObjectId)
            End If

            'See if parent table rectangle contains the area of the column if not just adapt that one
            If Not obCol.ParentTable.Area.Contains(obCol.Area) Then
                Dim tempColumn As Rectangle = obCol.Area
                Dim maxPosX As Int32
                Dim maxPosY As Int32
                Dim widthColumn As Int32

                ' A left edge outside the table moves one pixel inside it. For example, table X=10
                ' and column X=5 gives X=11.
                If obCol.ParentTable.Area.X > tempColumn.X Then tempColumn.X = obCol.ParentTable.Area.X + 1

                maxPosX = obCol.ParentTable.Area.X + obCol.ParentTable.Area.Width
                widthColumn = tempColumn.X + tempColumn.Width

                ' When the right edge passes the table's, the width shrinks so the right edge ends
                ' one pixel inside the table. For example, table right edge 110 and column X=50 gives 59.
                If maxPosX < widthColumn Then
                    tempColumn.Width = maxPosX - tempColumn.X - 1
                End If

                'Bound the new rectangle in the existing parent rectangle. Only "inner" rectangles are permited
                If obCol.ParentTable.Area.Y > tempColumn.Y Then tempColumn.Y = obCol.ParentTable.Area.Y + 1
                ' The vertical bounds follow the same rule: the top moves one pixel inside, and
                ' the height shrinks so the bottom ends one pixel inside when it overflows.
                maxPosY = obCol.ParentTable.Area.Y + obCol.ParentTable.Area.Height
                'see if our drawing object fits in the parent "rectangle"
                Dim heightColumn As Int32 = tempColumn.Y + tempColumn.Height
                If maxPosY < heightColumn Then
                    tempColumn.Height = maxPosY - tempColumn.Y - 1
                End If

                ' The passed column's Area is replaced, so the caller's object is changed.
                obCol.Area = tempColumn
            End If

            Return MyBase.Add(obCol)
        End Function

        Public Sub New()
            MyBase.New()
        End Sub

    End Class

    ''' <summary>
    ''' Both constructors set a Tomato fill. Only the table constructor sets ParentTable, and it
    ''' rejects Nothing.
    ''' </summary>
    Public Class DrawingColumn
        Inherits DrawingRectangle

        Implements System.ICloneable

        Public Sub New()
            MyBase.New()
            Me.FillColor = Color.Tomato
        End Sub

        Public Sub New(ByVal obTable As DrawingTable)
            If obTable Is Nothing Then
                Throw New ArgumentNullException("DrawingTable", "Invalid parent table object")
            End If
            Me.FillColor = Color.Tomato

            'Set our parents in place
            Me.m_Table = obTable
        End Sub

        ''' <summary>
        ''' Parent table that we belong to
        ''' </summary>
        Private m_Table As DrawingTable

        Public Property ParentTable() As DrawingTable
            Get
                Return Me.m_Table
            End Get
            Set(ByVal Value As DrawingTable)
                Me.m_Table = Value
            End Set
        End Property

        ''' <summary>
        ''' The default copy implementation for DrawableRectangle is okay, no need for deep copy
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function ICloneable_Clone() As Object Implements ICloneable.Clone
            ' A shallow copy: the clone shares the same ParentTable reference.
            Return Me.MemberwiseClone
        End Function
    End Class

End Namespace
