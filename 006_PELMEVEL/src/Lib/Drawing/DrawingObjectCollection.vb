Imports System
Imports System.Drawing
Imports System.Collections
Namespace [Lib].Drawing

    ' This class is used to maintain a list of DrawingObject.

    Public Class DrawingObjectCollection : Implements IList

        ''' <summary>
        ''' Whether to allow duplicate entries of DrawingObjects
        ''' </summary>
        Friend m_bAllowDuplicates As Boolean
        ''' <summary>
        ''' The list of DrawingObjects in this collection
        ''' </summary>
        Friend m_Objects As ArrayList

        ''' <summary>
        ''' Default Constructor
        ''' </summary>
        Sub New()
            ' AllowDuplicates is never set here, so it stays False and Add rejects a repeated
            ' ObjectId until a caller turns it on.
            Me.m_Objects = New ArrayList
        End Sub

        ''' <summary>
        ''' Whether to allow duplicate entries of DrawingObjects
        ''' </summary>
        ''' <remarks>Default value is false.</remarks>
        Public Property AllowDuplicates() As Boolean
            Get
                ' The flag is only read by the typed Add, so changing it never adds or removes
                ' entries already in the list.
                Return m_bAllowDuplicates
            End Get
            Set(ByVal value As Boolean)
                ' Setting it back to False does not remove duplicates that were added while it was
                ' True.
                m_bAllowDuplicates = value
            End Set
        End Property

        ''' <summary>
        ''' Find a DrawingObject in the list with a given ID.
        ''' </summary>
        ''' <param name="strId">ID to look for</param>
        ''' <returns>If found, the DrawingObject, null otherwise.</returns>
        Public Function Find(ByVal strId As String) As DrawingObject

            ' View each entry in the list.
            For Each obj As DrawingObject In Me.m_Objects
                ' See if ID is the same
                If String.Compare(obj.ObjectId, strId, True) = 0 Then
                    ' Yes, return it
                    Return obj
                End If
            Next

            ' If we get this far, this object does not exist in the list
            Return Nothing
        End Function

        ''' <summary>
        ''' Find a DrawingObject in the list based on its Area.
        ''' </summary>
        ''' <param name="rc">Area to look for an object.</param>
        ''' <param name="bCheckIntersection">True to check whether the passed in rectangle intersects?</param>
        ''' <returns>If found, returns the DrawingObject, null otherwise.</returns>
        Public Function Find(ByVal rc As Rectangle, ByVal bCheckIntersection As Boolean) As DrawingObject

            ' View each entry in the list.
            For Each obj As DrawingObject In Me.m_Objects
                ' See if both rectangles are same
                If rc = obj.Area Then
                    ' Yes, return it
                    Return obj
                End If

                ' See if we need to check intersection
                If bCheckIntersection Then
                    ' Check if the passed in rectangle intersects with this one
                    If rc.IntersectsWith(obj.Area) Then
                        ' The exact-area test runs first for each object, but an earlier object
                        ' that only intersects is returned before a later exact match. For
                        ' example, with A at (0,0,10,10) listed before B at (5,5,10,10), looking
                        ' up (5,5,10,10) with intersection checking on returns A.
                        Return obj
                    End If
                End If
            Next

            ' If we get this far, this object does not exist in the list
            Return Nothing
        End Function

        ''' <summary>
        ''' Find the index of a given ID from the array list.
        ''' </summary>
        ''' <returns>Returns the index of object if found; otherwise -1.</returns>
        Public Function FindIndex(ByVal strId As String) As Integer

            ' The counter starts at -1 and is bumped before the compare, so the first entry yields
            ' 0. That matches its position in m_Objects because enumeration follows list order.
            ' IDs are compared ignoring case.
            Dim nIdx As Integer = -1
            ' View each entry in the list.
            For Each obj As DrawingObject In Me.m_Objects
                ' Bump the count of objects
                nIdx += 1

                ' See if ID is the same
                If String.Compare(obj.ObjectId, strId, True) = 0 Then
                    ' Yes, return the index
                    Return nIdx
                End If
            Next

            ' This object does not exist in the list
            Return -1
        End Function

        ''' <summary>
        ''' Find the DrawingObject that contains the given point.
        ''' </summary>
        ''' <returns>Returns DrawingObject in the list.</returns>
        Public Function Find(ByVal x As Integer, ByVal y As Integer) As DrawingObject
            ' Rectangle.Contains includes the left and top edges but not the right and bottom
            ' ones. An area at (10,10) sized 20x20 contains (10,10) but not (30,30). Where areas
            ' overlap, the first object in the list wins.
            Return Me.Find(New Point(x, y))
        End Function

        ''' <summary>
        ''' Find the DrawingObject that contains the given point.
        ''' </summary>
        ''' <returns>Returns DrawingObject in the collection</returns>
        Public Function Find(ByVal pt As Point) As DrawingObject

            ' Now, view the list of DrawingObject
            For Each obj As DrawingObject In Me.m_Objects
                ' See if the current object contains the point
                If obj.Area.Contains(pt) Then
                    ' Yes, it does
                    Return obj
                End If
            Next obj

            ' If we get this far, we did not find the object
            Return Nothing
        End Function
#Region "IList"
        ''' <summary>
        ''' Whether the list is read-only.
        ''' </summary>
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                ' Forward request to our m_Objects
                Return Me.m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Get or set a particular object in the collection.
        ''' </summary>
        Private Property System_Collections_IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                ' Forward request to our m_Objects
                Return Me.m_Objects.Item(index)
            End Get
            Set(ByVal value As Object)
                ' Forward request to our m_Objects
                Me.m_Objects.Item(index) = value
            End Set
        End Property
        ''' <summary>
        ''' Get or set a particular object in the collection.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer) As DrawingObject
            Get
                ' Convert to DrawingObject, if set
                Return DirectCast(Me.m_Objects.Item(index), DrawingObject)
            End Get
            Set(ByVal value As DrawingObject)
                ' Forward request to our m_Objects
                Me.m_Objects.Item(index) = value
            End Set
        End Property
        ''' <summary>
        ''' Remove the object at a particular index.
        ''' </summary>
        ''' <param name="index">index of the object to remove</param>
        ''' <remarks>Only applicable to arrays and inherited classes.</remarks>
        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            ' Entries after the removed one move down by one, so indices held by callers become
            ' stale.
            Me.m_Objects.RemoveAt(index)
        End Sub

        ''' <summary>
        ''' Insert an object into the collection at a particular index.
        ''' </summary>
        ''' <param name="index">Index at which to insert</param>
        ''' <param name="value">Object to insert</param>
        ''' <remarks>Only applicable to arrays and inherited classes.</remarks>
        Private Sub System_Collections_IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            ' Only DrawingObject instances may be stored. The lookups and enumerations cast every
            ' entry to DrawingObject and would throw InvalidCastException on anything else.
            Me.m_Objects.Insert(index, value)
        End Sub
        ''' <summary>
        ''' Unlike Add, this insert does not check for an existing ObjectId or consult
        ''' AllowDuplicates.
        ''' </summary>
        Public Overloads Sub Insert(ByVal index As Integer, ByVal value As DrawingObject)
            Me.m_Objects.Insert(index, value)
        End Sub

        ''' <summary>
        ''' Remove a particular object from the collection.
        ''' </summary>
        ''' <param name="value">Object to remove</param>
        ''' <remarks>Only applicable to arrays and inherited classes.</remarks>
        Private Sub System_Collections_IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            ' Matching here uses ArrayList equality on the object, not ObjectId. A value that is
            ' not found leaves the list unchanged.
            Me.m_Objects.Remove(value)
        End Sub
        Public Overloads Sub Remove(ByVal value As DrawingObject)
            ' Removes the first entry equal to value, not every entry sharing its ObjectId.
            Me.m_Objects.Remove(value)
        End Sub

        ''' <summary>
        ''' Whether an object is contained inside the collection.
        ''' </summary>
        ''' <param name="value">Object to look for</param>
        ''' <returns>True if object is in the collection; False otherwise</returns>
        ''' <remarks>Only applicable to arrays and inherited classes.</remarks>
        Private Function System_Collections_IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            ' This untyped form tests object equality, while the typed Contains below tests for a
            ' matching ObjectId.
            Return Me.m_Objects.Contains(value)
        End Function
        Public Overloads Function Contains(ByVal value As DrawingObject) As Boolean
            ' Returns True for a different object that has the same ObjectId, ignoring case. value
            ' must not be Nothing, or reading ObjectId throws.
            Return Not (Nothing Is Me.Find(value.ObjectId))
        End Function

        ''' <summary>
        ''' Remove all objects from the collection.
        ''' </summary>
        ''' <remarks>Only applicable to arrays and inherited classes.</remarks>
        Public Sub Clear() Implements System.Collections.IList.Clear
            Me.m_Objects.Clear()
        End Sub

        ''' <summary>
        ''' Return the index of the object specified.
        ''' </summary>
        ''' <param name="value">Object to look for</param>
        ''' <returns>Index if found; else -1</returns>
        ''' <remarks>Only applicable to arrays and inherited classes.</remarks>
        Private Function System_Collections_IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return Me.m_Objects.IndexOf(value)
        End Function
        Public Overloads Function IndexOf(ByVal value As DrawingObject) As Integer
            ' Gives the position of the first entry whose ObjectId matches, ignoring case, which
            ' need not be value itself. value must not be Nothing.
            Return Me.FindIndex(value.ObjectId)
        End Function

        ''' <summary>
        ''' Add an object to the collection.
        ''' </summary>
        ''' <param name="value">Object to add</param>
        ''' <returns>Index of the object after the add operation</returns>
        Private Function System_Collections_IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            ' This path skips the ObjectId check and ignores AllowDuplicates, so it always
            ' appends.
            Return Me.m_Objects.Add(value)
        End Function
        ''' <summary>
        ''' When AllowDuplicates is False and the ObjectId already exists, the passed object is not
        ''' stored and the existing index is returned. For example, with "R1" at index 0, adding an
        ''' object with ID "r1" returns 0 and Count stays the same.
        ''' </summary>
        Public Overloads Function Add(ByVal value As DrawingObject) As Integer
            ' First, make sure it does not exist in the list
            Dim nIdx As Integer = Me.FindIndex(value.ObjectId)
            ' Is it currently in the list?
            If -1 = nIdx OrElse Me.AllowDuplicates Then
                ' No, add it to the list
                Return Me.m_Objects.Add(value)
            Else
                ' Yes, return its index
                Return nIdx
            End If
        End Function
#End Region

#Region "ICollection"
        ''' <summary>
        ''' Whether the array is fixed.
        ''' </summary>
        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                ' Forward request to our m_Objects
                Return Me.m_Objects.IsFixedSize
            End Get
        End Property

        ''' <summary>
        ''' Whether access to the collection is synchronized (thread-safe).
        ''' </summary>
        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                ' Forward request to our m_Objects
                Return Me.m_Objects.IsSynchronized
            End Get
        End Property

        ''' <summary>
        ''' Number of items in the collection
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                ' Forward request to our m_Objects
                Return Me.m_Objects.Count
            End Get
        End Property

        ''' <summary>
        ''' Copy the entire collection to a compatible one-dimentional
        ''' Array, starting at the specified index of the target array.
        ''' </summary>
        ''' <param name="array">The one-dimensional Array that is the destination of the elements copied 
        ''' from the collection. The Array must have zero-based indexing.</param>
        ''' <param name="index">The zero-based index in array at which copying begins.</param>
        Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            ' Start at specified index of target array
            Dim nIdx As Integer = index
            ' The target array needs room for Count elements starting at index, and its element
            ' type must accept DrawingObject. Otherwise SetValue throws partway through, leaving
            ' earlier slots already written.
            For Each vObj As DrawingObject In Me.m_Objects
                ' Set the value
                array.SetValue(vObj, nIdx)
                nIdx += 1
            Next vObj
        End Sub

        ''' <summary>
        ''' An object that can be used to synchronize access to the collection.
        ''' </summary>
        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                ' Forward request to our m_Objects
                Return Me.m_Objects.SyncRoot
            End Get
        End Property
#End Region

#Region "IEnumerable"
        ''' <summary>
        ''' Return an enumerator that can iterate through the collection.
        ''' </summary>
        ''' <returns>An IEnumerator that can be used to iterate through the collection.</returns>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            ' Forward request to our m_Objects
            Return Me.m_Objects.GetEnumerator
        End Function
#End Region

    End Class

End Namespace
