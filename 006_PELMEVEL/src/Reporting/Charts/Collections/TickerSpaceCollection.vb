Option Explicit On


Namespace Reporting.Charts.Collections

    ''' <summary>
    ''' Sorted table of candidate tick spacings, built from mantissas such as 1, 2.5 and 5 times
    ''' powers of ten, ranging from 10^-7 up to 7.5*10^11. Its lookups snap an arbitrary value to a
    ''' neighbouring spacing using ArrayList.BinarySearch, which compares entries by Value through
    ''' TickerSpace.CompareTo.
    ''' </summary>
    Public Class TickerSpaceCollection
        Inherits ArrayList

        Public Sub New()
            InitializeCollection()
            ' Sorting right after filling is required. Entries are added grouped by mantissa, not
            ' by size, and BinarySearch only returns correct indexes on an ascending list. Near 1
            ' the sorted order reads 0.5, 0.75, 1, 2.5, 5, 10, 15, 20.
            Me.Sort()
        End Sub

        ''' <summary>
        ''' Sort(False) leaves the list descending. The lookups below depend on ascending order, so
        ''' their results only hold while the list is ascending.
        ''' </summary>
        Friend Overloads Sub Sort(ByVal bAscending As Boolean)
            MyBase.Sort()
            If Not bAscending Then
                MyBase.Reverse()
            End If
        End Sub

        ''' <summary>
        ''' Returns the exact entry for dVal or, failing that, the smallest entry above it, and
        ''' writes its index to idx. BinarySearch reports a miss as -(k+1), where k is the first
        ''' larger entry, so -(idx+1) recovers k; for dVal 3 that is the entry 5. A dVal above the
        ''' largest entry gives k = Count, which Min clamps to the last entry.
        ''' </summary>
        Friend Function GetTickerSpace(ByVal dVal As Double, ByRef idx As Integer) As TickerSpace
            Dim obTickerSpace As New TickerSpace(dVal)
            idx = BinarySearch(obTickerSpace)
            If idx >= 0 Then
                Return Me(idx)
            End If
            idx = -(idx + 1)
            idx = System.Math.Min(idx, Count - 1)
            Return Me(idx)
        End Function

        ''' <summary>
        ''' An exact hit steps one entry up, so dVal 10 yields 15, clamped to the last entry at the
        ''' top. A miss recovers k as in GetTickerSpace (-idx - 1), so dVal 12 also yields 15.
        ''' </summary>
        Friend Function GetNextHigherTickerSpace(ByVal dVal As Double, ByRef idx As Integer) As TickerSpace
            Dim obTickerSpace As New TickerSpace(dVal)
            idx = BinarySearch(obTickerSpace)
            If idx >= 0 Then
                idx = System.Math.Min(idx + 1, Count - 1)
                Return Me(idx)
            End If
            idx = -idx
            idx -= 1
            If idx < 0 Then
                idx = 0
            End If
            idx = System.Math.Min(idx, Count - 1)
            Return Me(idx)
        End Function

        ''' <summary>
        ''' Picks the entry below dVal. An exact hit steps one entry down, so dVal 10 yields 5,
        ''' while a hit on the first entry returns that entry itself. A miss turns -(k+1) into k-1,
        ''' the largest smaller entry, so dVal 12 yields 10. A dVal below the first entry gives -1,
        ''' which is raised to 0.
        ''' </summary>
        Friend Function GetNextLowerTickerUnit(ByVal dVal As Double, ByRef idx As Integer) As TickerSpace
            Dim obTickerSpace As New TickerSpace(dVal)
            idx = BinarySearch(obTickerSpace)
            If idx > 0 Then
                idx -= 1
                Return Me(idx)
            ElseIf idx = 0 Then
                Return Me(0)
            End If

            idx = -idx
            idx -= 2
            idx = System.Math.Min(idx, Count - 1)
            If idx < 0 Then
                idx = 0
            End If
            Return Me(idx)
        End Function

        ''' <summary>
        ''' Adds entries in mantissa groups, each group spanning its own range of exponents. The
        ''' constructor's Sort sets the order, so a new entry can go anywhere in this list.
        ''' </summary>
        Private Sub InitializeCollection()
            Me.Add(New TickerSpace(1 * 10 ^ -7))
            Me.Add(New TickerSpace(1 * 10 ^ -6))
            Me.Add(New TickerSpace(1 * 10 ^ -5))
            Me.Add(New TickerSpace(1 * 10 ^ -4))
            Me.Add(New TickerSpace(1 * 10 ^ -3))
            Me.Add(New TickerSpace(1 * 10 ^ -2))
            Me.Add(New TickerSpace(1 * 10 ^ -1))
            Me.Add(New TickerSpace(1 * 10 ^ 0))
            Me.Add(New TickerSpace(1 * 10 ^ 1))
            Me.Add(New TickerSpace(1 * 10 ^ 2))
            Me.Add(New TickerSpace(1 * 10 ^ 3))
            Me.Add(New TickerSpace(1 * 10 ^ 4))
            Me.Add(New TickerSpace(1 * 10 ^ 5))
            Me.Add(New TickerSpace(1 * 10 ^ 6))
            Me.Add(New TickerSpace(1 * 10 ^ 7))
            Me.Add(New TickerSpace(1 * 10 ^ 8))
            Me.Add(New TickerSpace(1 * 10 ^ 9))
            Me.Add(New TickerSpace(1 * 10 ^ 10))
            Me.Add(New TickerSpace(1 * 10 ^ 11))
            Me.Add(New TickerSpace(1.25 * 10 ^ -7))
            Me.Add(New TickerSpace(1.25 * 10 ^ -6))
            Me.Add(New TickerSpace(1.25 * 10 ^ -5))
            Me.Add(New TickerSpace(1.25 * 10 ^ -4))
            Me.Add(New TickerSpace(1.25 * 10 ^ -3))
            Me.Add(New TickerSpace(1.25 * 10 ^ -2))
            Me.Add(New TickerSpace(1.25 * 10 ^ -1))
            Me.Add(New TickerSpace(1.5 * 10 ^ 1))
            Me.Add(New TickerSpace(1.5 * 10 ^ 2))
            Me.Add(New TickerSpace(1.5 * 10 ^ 3))
            Me.Add(New TickerSpace(1.5 * 10 ^ 4))
            Me.Add(New TickerSpace(1.5 * 10 ^ 5))
            Me.Add(New TickerSpace(1.5 * 10 ^ 6))
            Me.Add(New TickerSpace(1.5 * 10 ^ 7))
            Me.Add(New TickerSpace(1.5 * 10 ^ 8))
            Me.Add(New TickerSpace(1.5 * 10 ^ 9))
            Me.Add(New TickerSpace(1.5 * 10 ^ 10))
            Me.Add(New TickerSpace(1.5 * 10 ^ 11))
            Me.Add(New TickerSpace(2 * 10 ^ 1))
            Me.Add(New TickerSpace(2 * 10 ^ 2))
            Me.Add(New TickerSpace(2 * 10 ^ 3))
            Me.Add(New TickerSpace(2 * 10 ^ 4))
            Me.Add(New TickerSpace(2.5 * 10 ^ -7))
            Me.Add(New TickerSpace(2.5 * 10 ^ -6))
            Me.Add(New TickerSpace(2.5 * 10 ^ -5))
            Me.Add(New TickerSpace(2.5 * 10 ^ -4))
            Me.Add(New TickerSpace(2.5 * 10 ^ -3))
            Me.Add(New TickerSpace(2.5 * 10 ^ -2))
            Me.Add(New TickerSpace(2.5 * 10 ^ -1))
            Me.Add(New TickerSpace(2.5 * 10 ^ 0))
            Me.Add(New TickerSpace(2.5 * 10 ^ 1))
            Me.Add(New TickerSpace(2.5 * 10 ^ 2))
            Me.Add(New TickerSpace(2.5 * 10 ^ 3))
            Me.Add(New TickerSpace(2.5 * 10 ^ 4))
            Me.Add(New TickerSpace(2.5 * 10 ^ 5))
            Me.Add(New TickerSpace(2.5 * 10 ^ 6))
            Me.Add(New TickerSpace(2.5 * 10 ^ 7))
            Me.Add(New TickerSpace(2.5 * 10 ^ 8))
            Me.Add(New TickerSpace(2.5 * 10 ^ 9))
            Me.Add(New TickerSpace(2.5 * 10 ^ 10))
            Me.Add(New TickerSpace(2.5 * 10 ^ 11))
            Me.Add(New TickerSpace(3 * 10 ^ 1))
            Me.Add(New TickerSpace(3 * 10 ^ 2))
            Me.Add(New TickerSpace(3 * 10 ^ 3))
            Me.Add(New TickerSpace(3 * 10 ^ 4))
            Me.Add(New TickerSpace(5 * 10 ^ -7))
            Me.Add(New TickerSpace(5 * 10 ^ -6))
            Me.Add(New TickerSpace(5 * 10 ^ -5))
            Me.Add(New TickerSpace(5 * 10 ^ -4))
            Me.Add(New TickerSpace(5 * 10 ^ -3))
            Me.Add(New TickerSpace(5 * 10 ^ -2))
            Me.Add(New TickerSpace(5 * 10 ^ -1))
            Me.Add(New TickerSpace(5 * 10 ^ 0))
            Me.Add(New TickerSpace(5 * 10 ^ 1))
            Me.Add(New TickerSpace(5 * 10 ^ 2))
            Me.Add(New TickerSpace(5 * 10 ^ 3))
            Me.Add(New TickerSpace(5 * 10 ^ 4))
            Me.Add(New TickerSpace(5 * 10 ^ 5))
            Me.Add(New TickerSpace(5 * 10 ^ 6))
            Me.Add(New TickerSpace(5 * 10 ^ 7))
            Me.Add(New TickerSpace(5 * 10 ^ 8))
            Me.Add(New TickerSpace(5 * 10 ^ 9))
            Me.Add(New TickerSpace(5 * 10 ^ 10))
            Me.Add(New TickerSpace(5 * 10 ^ 11))
            Me.Add(New TickerSpace(7.5 * 10 ^ -7))
            Me.Add(New TickerSpace(7.5 * 10 ^ -6))
            Me.Add(New TickerSpace(7.5 * 10 ^ -5))
            Me.Add(New TickerSpace(7.5 * 10 ^ -4))
            Me.Add(New TickerSpace(7.5 * 10 ^ -3))
            Me.Add(New TickerSpace(7.5 * 10 ^ -2))
            Me.Add(New TickerSpace(7.5 * 10 ^ -1))
            Me.Add(New TickerSpace(7.5 * 10 ^ 4))
            Me.Add(New TickerSpace(7.5 * 10 ^ 5))
            Me.Add(New TickerSpace(7.5 * 10 ^ 6))
            Me.Add(New TickerSpace(7.5 * 10 ^ 7))
            Me.Add(New TickerSpace(7.5 * 10 ^ 8))
            Me.Add(New TickerSpace(7.5 * 10 ^ 9))
            Me.Add(New TickerSpace(7.5 * 10 ^ 10))
            Me.Add(New TickerSpace(7.5 * 10 ^ 11))
        End Sub

    End Class

End Namespace
