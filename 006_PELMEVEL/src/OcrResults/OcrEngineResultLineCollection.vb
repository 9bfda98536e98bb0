Option Explicit On
Option Strict On

Imports System.Drawing

Namespace OcrResults
    ''' <summary>
    ''' Typed wrapper over an ArrayList. The untyped IList members are Private, so typed callers
    ''' only see OcrEngineResultLine overloads. Code going through IList can still add any object,
    ''' which would then make the typed Item and Find throw InvalidCastException.
    ''' </summary>
    <Serializable()> Public Class OcrEngineResultLineCollection
        Implements System.Collections.IList, System.Collections.ICollection, System.Collections.IEnumerable

        ' Variables
        Private m_Arr As ArrayList

        ' Create new collection
        Public Sub New()
            ' m_Arr is assigned only here, so IsReadOnly, IsFixedSize and IsSynchronized are
            ' always False.
            m_Arr = New ArrayList
        End Sub

        ' Find Result Line in the collection
        Public Function Find(ByVal pt As Point) As OcrEngineResultLine
            ' Check if one of the lines contain this point
            For Each objLine As OcrEngineResultLine In m_Arr
                ' Lines are checked in list order and the first one that contains the point wins,
                ' so an earlier line takes precedence where lines overlap. Left and top edges
                ' count as inside, right and bottom edges do not: with X 10 and Width 20, x from
                ' 10 to 29 matches.
                If objLine.ResultRectangle.Contains(pt) Then
                    Return objLine
                End If
            Next

            ' Not found
            Return Nothing
        End Function

        ' Find a result line containing the specified point
        '   Parameters:
        '       X           -   X coordinate
        '       Y           -   Y coordinate
        '   Return:
        '       Line containing the specified point (null if no line is found)
        Public Function Find(ByVal x As Integer, ByVal y As Integer) As OcrEngineResultLine
            Dim pt As New Point(x, y)
            Return Find(pt)
        End Function

        ' Is Read Only
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_Arr.IsReadOnly
            End Get
        End Property

        ' Item getter and setter
        '   Parameters:
        '       index       -   The ordinal position of the element to be retrieved.
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_Arr.Item(index)
            End Get
            Set(ByVal Value As Object)
                m_Arr.Item(index) = Value
            End Set
        End Property

        ' Item getter and setter
        '   Parameters:
        '       index       -   The ordinal position of the element to be retrieved.
        Default Public Property Item(ByVal index As Integer) As OcrEngineResultLine
            Get
                Return CType(m_Arr.Item(index), OcrEngineResultLine)
            End Get
            Set(ByVal Value As OcrEngineResultLine)
                m_Arr.Item(index) = Value
            End Set
        End Property

        ' Remove at index
        '   Parameters:
        '       Index       -   The ordinal position of the element to be removed.
        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            ' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
            m_Arr.RemoveAt(index)
        End Sub

        ' Insert value at the specified index
        '   Parameters:
        '       Index       -   The index where the element should be inserted.
        '       Value       -   The element to be inserted.
        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_Arr.Insert(index, value)
        End Sub

        ' Insert value at the specified index
        '   Parameters:
        '       Index       -   The index where the element should be inserted.
        '       Value       -   The element to be inserted.
        Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultLine)
            ' index may range from 0 to Count; inserting at Count is the same as Add.
            m_Arr.Insert(index, value)
        End Sub

        ' Remove the specified element
        '   Parameters:
        '       Value       -   The element to be removed. 
        Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_Arr.Remove(value)
        End Sub

        ' Remove the specified element
        '   Parameters:
        '       Value       -   The element to be removed.
        Public Sub Remove(ByVal value As OcrEngineResultLine)
            ' Removes only the first element that Equals value. When value is absent nothing
            ' happens and no error is raised.
            m_Arr.Remove(value)
        End Sub

        ' Search the collection
        '   Parameters:
        '       Value       -   The Object or basic value to be matched.
        '   Return:
        '       True if the collection contains the value, false otherwise.
        Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_Arr.Contains(value)
        End Function

        ' Search the collection
        '   Parameters:
        '       Value       -   The Object or basic value to be matched.
        '   Return:
        '       True if the collection contains the value, false otherwise.
        Public Overloads Function Contains(ByVal value As OcrEngineResultLine) As Boolean
            ' Matching uses Equals, as does IndexOf.
            Return m_Arr.Contains(value)
        End Function

        ' Remove all elements from the collection
        Public Sub Clear() Implements System.Collections.IList.Clear
            m_Arr.Clear()
        End Sub

        ' Search the collection for the lowest matching index 
        '   Parameters:
        '       Value       -   The Object or basic value to be matched.
        '   Return:
        '       The index of the matching collection item; -1 if comparison reaches end of collection.
        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_Arr.IndexOf(value)
        End Function

        ' Search the collection for the lowest matching index 
        '   Parameters:
        '       Value       -   The Object or basic value to be matched.
        '   Return:
        '       The index of the matching collection item; -1 if comparison reaches end of collection.
        Public Overloads Function IndexOf(ByVal value As OcrEngineResultLine) As Integer
            Return m_Arr.IndexOf(value)
        End Function

        ' Add a new value to the collection
        '   Parameters:
        '       Value       -   The Object or basic value to add to the collection
        '   Return:
        '       The index at which the element has been added.
        Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_Arr.Add(value)
        End Function

        ' Add a new value to the collection
        '   Parameters:
        '       Value       -   The Object or basic value to add to the collection
        '   Return:
        '       The index at which the element has been added.
        Public Overloads Function Add(ByVal value As OcrEngineResultLine) As Integer
            Return m_Arr.Add(value)
        End Function

        ' Does the Collection have a fixed number of elements?
        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_Arr.IsFixedSize
            End Get
        End Property

        ' Synchronized version of collection
        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return m_Arr.IsSynchronized
            End Get
        End Property

        ' Total elements in the collection
        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return m_Arr.Count
            End Get
        End Property

        ' Copy the entire collection into the start of the specified array
        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            ' The target array needs room for Count elements starting at index, or ArrayList
            ' throws.
            m_Arr.CopyTo(array, index)
        End Sub

        ' Root object of collection
        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_Arr.SyncRoot
            End Get
        End Property

        ' Get enumerator (for each loop)
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Adding or removing lines during a For Each over this enumerator throws
            ' InvalidOperationException.
            Return m_Arr.GetEnumerator
        End Function

    End Class
End Namespace
