Imports System.Diagnostics
Imports System.Drawing
Imports System.Collections

Namespace OcrResults

    '-----------------------------------------------------------------------------------------------------------------------------------------
    'Namespace: PELMEVEL.OcrResults
    '-----------------------------------------------------------------------------------------------------------------------------------------

    '-----------------------------------------------------------------------------------------------------------------------------------------
    'Declaration: OcrEngineResultFieldCollection
    '-----------------------------------------------------------------------------------------------------------------------------------------
    <Serializable()> _
    Public Class OcrEngineResultFieldCollection
        Inherits OcrEngineResultObjectCollection
        Implements IList, ICollection, IEnumerable

#Region " Public Members "
        ''' <summary>
        ''' The base constructor runs first, then this class's field initializer creates m_Objects,
        ''' and only then does this body run, so m_obList is pointed at a list that already exists.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' Makes the inherited m_obList refer to the same ArrayList as m_Objects. FindValue
            ' walks m_obList and the other members here use m_Objects, so all of them see the same
            ' fields in the same order.
            m_obList = m_Objects
        End Sub

        ''' <summary>
        ''' Finds the field that best matches a region, walking the fields in list order. It returns
        ''' the first field whose ResultRectangle contains rc or is contained by rc, and
        ''' Rectangle.Contains counts an equal rectangle as contained. Any containment therefore
        ''' beats every overlap, even an overlap seen earlier. Fields that only overlap rc are
        ''' gathered: none gives Nothing, one is returned directly, and several are ranked by
        ''' GetFieldWithMaxIntersection.
        ''' </summary>
        Public Function GetField(ByVal rc As Rectangle) As OcrEngineResultField
            ' Temporary collection holding only the partially overlapping fields for the ranking
            ' step; it is never handed to callers.
            Dim interSectedFields As New OcrEngineResultFieldCollection()
            Dim fromColl As OcrEngineResultField
            For Each fld As OcrEngineResultField In m_Objects
                If ContainsRectangle(fld.ResultRectangle, rc) Then
                    fromColl = fld
                    Return fromColl
                End If
                If ContainsRectangle(rc, fld.ResultRectangle) Then
                    fromColl = fld
                    Return fromColl
                End If
                ' IntersectsWith needs a shared area greater than zero, so rectangles that merely
                ' touch at an edge are not collected.
                If rc.IntersectsWith(fld.ResultRectangle) Then
                    interSectedFields.Add(fld)
                End If
            Next
            If interSectedFields.Count = 0 Then
                Return Nothing
            ElseIf interSectedFields.Count = 1 Then
                Return interSectedFields(0)
            Else
                Dim retFld As OcrEngineResultField
                retFld = GetFieldWithMaxIntersection(interSectedFields, rc)
                If retFld IsNot Nothing Then
                    Return retFld
                Else
                    Return Nothing
                End If
            End If
        End Function

        ''' <summary>
        ''' Returns True as soon as a field not named sField overlaps rc. Fields carrying that name
        ''' are skipped, so a field's own rectangle does not count against it. An empty collection
        ''' gives False.
        ''' </summary>
        Public Function IsIntersecting(ByVal rc As Rectangle, ByVal sField As String) As Boolean
            For Each fld As OcrEngineResultField In m_Objects
                If (rc.IntersectsWith(fld.ResultRectangle) AndAlso sField <> fld.Name) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Ranks overlapping candidates by how much of each candidate's own rectangle lies inside
        ''' rectToTest, not by how much of rectToTest is covered. The first candidate above 50
        ''' percent is taken at once, even if a later one overlaps more. Otherwise the highest
        ''' percentage wins, and on a tie the earlier candidate is kept because the comparison is
        ''' strict. Returns Nothing only when no candidate reaches a percentage above zero.
        ''' </summary>
        Private Function GetFieldWithMaxIntersection(ByVal fldColl As OcrEngineResultFieldCollection, ByVal rectToTest As Rectangle) As OcrEngineResultField
            Dim rectOverlap As Rectangle
            Dim percentOverlap As Single = 0
            Dim percentActualValueOverlap As Single = 0
            Dim retFld As OcrEngineResultField = Nothing
            For Each fld As OcrEngineResultField In fldColl
                rectOverlap = CalculateOverlappingRectangle(fld.ResultRectangle, rectToTest)
                ' Example: field (0,0,100,50) and rectToTest (60,10,80,20) overlap in
                ' (60,10,40,20). That is 800 of the field's 5000 pixels, so percentOverlap is 16.
                percentOverlap = CalculatePercentOverlapOfRectangles(fld.ResultRectangle, rectOverlap)
                If percentOverlap > 50 Then
                    ' FOUND
                    retFld = fld
                    Exit For
                Else
                    If percentOverlap > percentActualValueOverlap Then
                        retFld = fld
                        percentActualValueOverlap = percentOverlap
                    End If
                End If
            Next
            Return retFld
        End Function

        ''' <summary>
        ''' Builds the shared area of two rectangles from the larger Left and Top and the smaller
        ''' Right and Bottom. With (0,0,100,50) and (60,10,80,20): y2 = 30, y1 = 10, x2 = 100 and x1
        ''' = 60, giving (60,10,40,20). Callers pass rectangles already known to intersect; for
        ''' disjoint ones the width or height would come out zero or negative.
        ''' </summary>
        Private Function CalculateOverlappingRectangle(ByVal rect1 As Rectangle, ByVal rect2 As Rectangle) As Rectangle
            Dim x1 As Integer
            Dim y1 As Integer
            Dim x2 As Integer
            Dim y2 As Integer
            If rect1.Bottom > rect2.Bottom Then
                y2 = rect2.Bottom
            Else
                y2 = rect1.Bottom
            End If
            If rect1.Top < rect2.Top Then
                y1 = rect2.Top
            Else
                y1 = rect1.Top
            End If
            If rect1.Right > rect2.Right Then
                x2 = rect2.Right
            Else
                x2 = rect1.Right
            End If
            If rect1.Left < rect2.Left Then
                x1 = rect2.Left
            Else
                x1 = rect1.Left
            End If
            Dim retRect As Rectangle
            retRect = New Rectangle(x1, y1, (x2 - x1), (y2 - y1))
            ' Writes each computed overlap to the trace listeners, so the ranking can be followed
            ' in a trace log.
            Trace.WriteLine(retRect.ToString)
            Return retRect
        End Function

        ''' <summary>
        ''' Returns the overlap area as a percentage of srcRect's area, in the range 0 to 100 when
        ''' overlapRect lies inside srcRect. Both areas are Integer products of width and height,
        ''' and the percentage is computed in Single, so a value such as 16.67 keeps its fraction.
        ''' </summary>
        Private Function CalculatePercentOverlapOfRectangles(ByVal srcRect As Rectangle, ByVal overlapRect As Rectangle) As Single
            Dim mainRectArea As Integer = 0
            mainRectArea = srcRect.Width * srcRect.Height
            Dim subRectArea As Integer = 0
            subRectArea = overlapRect.Width * overlapRect.Height
            Return (subRectArea * 100.0F) / mainRectArea
        End Function

        ''' <summary>
        ''' Counted afresh on every read by walking all fields, so the cost grows with the
        ''' collection and the value always reflects the current IsSuspect flags.
        ''' </summary>
        Public ReadOnly Property SuspectCount() As Integer
            Get
                Dim iCount As Integer = 0
                For Each fld As OcrEngineResultField In m_Objects
                    If fld.IsSuspect Then
                        iCount += 1
                    End If
                Next
                Return iCount
            End Get
        End Property

        ''' <summary>
        ''' True when result lies wholly inside src, edges included; GetField calls it in both
        ''' directions to catch either rectangle enclosing the other.
        ''' </summary>
        Private Function ContainsRectangle(ByVal src As Rectangle, ByVal result As Rectangle) As Boolean
            If (src.Contains(result)) Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the Value of the first field whose Name matches sFldName, ignoring case. When
        ''' none matches it returns an empty string, so a missing field and a field with an empty
        ''' Value look the same to the caller. Each item is cast to OcrEngineResultField, so an item
        ''' of another type added through the untyped IList members makes this throw.
        ''' </summary>
        Public Function FindValue(ByVal sFldName As String) As String
            For Each o As Object In m_obList
                Dim fld As OcrEngineResultField = CType(o, OcrEngineResultField)
                If (String.Compare(fld.Name, sFldName, True) = 0) Then
                    Return fld.Value
                End If
            Next
            Return ""
        End Function

#Region "IList Methods"

        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return Me.m_Objects.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' Untyped IList indexer, hidden behind the interface, that stores any object, while the
        ''' typed default Item below accepts only OcrEngineResultField. The paired Private IList_*
        ''' and Public Overloads members below follow the same pattern.
        ''' </summary>
        Private Property IList_Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return Me.m_Objects.Item(index)
            End Get
            Set(ByVal Value As Object)
                Me.m_Objects.Item(index) = Value
            End Set
        End Property

        ''' <summary>
        ''' Default property, so coll(i) returns a typed field. The getter's CType throws
        ''' InvalidCastException if a non-field object was stored through the IList members.
        ''' </summary>
        Default Public Overloads Property Item(ByVal index As Integer) As OcrEngineResultField
            Get
                Return CType(Me.m_Objects(index), OcrEngineResultField)
            End Get
            Set(ByVal Value As OcrEngineResultField)
                Me.m_Objects(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            Me.m_Objects.RemoveAt(index)
        End Sub

        Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            Me.m_Objects.Insert(index, value)
        End Sub

        Public Overloads Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultField)
            Me.m_Objects.Insert(index, value)
        End Sub


        Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            Me.m_Objects.Remove(value)
        End Sub

        Public Overloads Sub Remove(ByVal value As OcrEngineResultField)
            Me.m_Objects.Remove(value)
        End Sub

        Private Function IList_Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return Me.m_Objects.Contains(value)
        End Function

        Public Overloads Function Contains(ByVal value As OcrEngineResultField) As Boolean
            Return Me.m_Objects.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            Me.m_Objects.Clear()
        End Sub

        Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return Me.m_Objects.IndexOf(value)
        End Function

        Public Overloads Function IndexOf(ByVal value As OcrEngineResultField) As Integer
            Return Me.m_Objects.IndexOf(value)
        End Function

        Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return Me.m_Objects.Add(value)
        End Function

        Public Overloads Function Add(ByVal value As OcrEngineResultField) As Integer
            Return Me.m_Objects.Add(value)
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return Me.m_Objects.IsFixedSize
            End Get
        End Property
#End Region '-- Ilist Methods

#Region "ICollection Methods"
        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return Me.m_Objects.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return Me.m_Objects.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            Me.m_Objects.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return Me.m_Objects.SyncRoot
            End Get
        End Property
#End Region '-- Collection Methods

#Region "IEnumerable Methods"
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return Me.m_Objects.GetEnumerator()
        End Function
#End Region '-- IEnumerable Methods

#End Region

#Region " Private Members "
        ''' <summary>
        ''' The single backing list for this collection, shared by the constructor with the
        ''' inherited m_obList; every IList and ICollection member here delegates to it. A new
        ''' ArrayList reports IsReadOnly, IsFixedSize and IsSynchronized as False.
        ''' </summary>
        Private m_Objects As System.Collections.ArrayList = New System.Collections.ArrayList
#End Region
    End Class

End Namespace
