' Holds a fixed table of axis tick steps, from 0.0000001 to 7.5e11, each paired with a format
' string, and finds the step nearest a given value. The constructor adds the entries grouped by
' leading digit and then sorts them by Value, because all three lookups use BinarySearch, which
' needs ascending order. Each lookup searches with a probe TickerUnit that has an empty format,
' turns a miss into an insertion point, clamps it into range, and returns the unit with its index
' through idx.
Namespace Reporting.Charts.Collections
	Friend Class TickerUnitCollection
		Inherits ArrayList

		Friend Sub New()
			InitializeCollection()
			' Calls the parameterless ArrayList.Sort, which orders by TickerUnit.CompareTo, so the
			' list is ascending before any lookup runs.
			Me.Sort()
		End Sub
		''' <summary>
		''' Orders TickerUnit objects by Value, the same order that CompareTo gives.
		''' </summary>
		Friend NotInheritable Class TickerUnitComparer
			Implements IComparer
			Public Function Compare(o1 As Object, o2 As Object) As Int32 Implements IComparer.Compare
				Dim t1 As TickerUnit = TryCast(o1, TickerUnit)
				Dim t2 As TickerUnit = TryCast(o2, TickerUnit)
				Return t1.Value.CompareTo(t2.Value)
			End Function
		End Class
		''' <summary>
		''' Sorts ascending and then reverses when bAscending is False; the lookup methods assume
		''' ascending order.
		''' </summary>
		Friend Overloads Sub Sort(bAscending As Boolean)
			MyBase.Sort(New TickerUnitComparer)
			If Not bAscending Then
				Me.Reverse()
			End If
		End Sub


		''' <summary>
		''' Returns the exact match, otherwise the smallest step above dVal, and the last entry when
		''' dVal exceeds every step. For dVal = 3 the search misses between 2.5 and 5, and the
		''' insertion point gives 5.
		''' </summary>
		Friend Function GetTickerUnit(ByVal dVal As Double, ByRef idx As Int32) As TickerUnit
			Dim tu As New TickerUnit(dVal, "")
			idx = Me.BinarySearch(tu)
			If idx >= 0 Then
				Return DirectCast(Me(idx), TickerUnit)
			Else
				idx = -(idx + 1)
				idx = Math.Min(idx, Me.Count - 1)
				Return DirectCast(Me(idx), TickerUnit)
			End If
		End Function


		''' <summary>
		''' Returns the step after an exact match, or the smallest step above dVal on a miss, and
		''' never goes past the last entry: 2.5 gives 5, and 3 also gives 5.
		''' </summary>
		Friend Function GetNextHigherTickerUnit(ByVal dVal As Double, ByRef idx As Int32) As TickerUnit
			Dim tu As New TickerUnit(dVal, "")
			idx = Me.BinarySearch(tu)

			If idx >= 0 Then
				idx = Math.Min(idx + 1, Me.Count - 1)
				Return DirectCast(Me(idx), TickerUnit)
			Else
				' A miss returns -(p + 1) for insertion point p, so negating and then subtracting
				' one recovers p.
				idx = -(idx)
				idx = idx - 1
				If idx < 0 Then
					idx = 0
				End If
				idx = Math.Min(idx, Me.Count - 1)
				Return DirectCast(Me(idx), TickerUnit)
			End If
		End Function


		''' <summary>
		''' Returns the step before an exact match, or the largest step below dVal on a miss, and
		''' the first entry at or below the smallest step: 2.5 gives 1, and 3 gives 2.5.
		''' </summary>
		Friend Function GetNextLowerTickerUnit(ByVal dVal As Double, ByRef idx As Int32) As TickerUnit
			Dim tu As New TickerUnit(dVal, "")
			idx = Me.BinarySearch(tu)
			If idx > 0 Then
				idx = idx - 1
				Return DirectCast(Me(idx), TickerUnit)
			ElseIf idx = 0 Then
				Return DirectCast(Me(0), TickerUnit)
			Else
				idx = -(idx)
				' Negating the miss gives p + 1, so subtracting two gives p - 1, the last step
				' smaller than dVal; when p = 0 this is -1, which is raised to 0.
				idx = idx - 2
				idx = Math.Min(idx, Me.Count - 1)
				If idx < 0 Then
					idx = 0
				End If
				Return DirectCast(Me(idx), TickerUnit)
			End If
		End Function

		''' <summary>
		''' Entries are not added in numeric order, so the constructor's Sort is required; several
		''' whole-number steps use the literal format "0".
		''' </summary>
		Private Sub InitializeCollection()
			Me.Add(New TickerUnit(0.0000001, ᙵ.ងᙈ))
			Me.Add(New TickerUnit(0.000001, ᙵ.ឆᙈ))
			Me.Add(New TickerUnit(0.00001, ᙵ.ឈᙈ))
			Me.Add(New TickerUnit(0.0001, ᙵ.ដᙈ))
			Me.Add(New TickerUnit(0.001, ᙵ.មᙈ))
			Me.Add(New TickerUnit(0.01, ᙵ.ណᙈ))
			Me.Add(New TickerUnit(0.1, ᙵ.aqo))

			Me.Add(New TickerUnit(1.0, "0"))
			Me.Add(New TickerUnit(10.0, "0"))
			Me.Add(New TickerUnit(100.0, "0"))

			Me.Add(New TickerUnit(1000.0, ᙵ.ធᙈ))
			Me.Add(New TickerUnit(10000.0, ᙵ.បᙈ))
			Me.Add(New TickerUnit(100000.0, ᙵ.ពᙈ))
			Me.Add(New TickerUnit(1000000.0, ᙵ.កᙈ))
			Me.Add(New TickerUnit(10000000.0, ᙵ.រᙈ))
			Me.Add(New TickerUnit(100000000.0, ᙵ.យᙈ))
			Me.Add(New TickerUnit(1000000000.0, ᙵ.ឞᙈ))
			Me.Add(New TickerUnit(10000000000.0, ᙵ.ហᙈ))
			Me.Add(New TickerUnit(100000000000.0, ᙵ.អᙈ))

			Me.Add(New TickerUnit(0.000000125, ᙵ.ឤᙈ))
			Me.Add(New TickerUnit(0.00000125, ᙵ.ឦᙈ))
			Me.Add(New TickerUnit(0.0000125, ᙵ.ឨᙈ))
			Me.Add(New TickerUnit(0.000125, ᙵ.ឪᙈ))
			Me.Add(New TickerUnit(0.00125, ᙵ.ឬᙈ))
			Me.Add(New TickerUnit(0.0125, ᙵ.ឮᙈ))
			Me.Add(New TickerUnit(0.125, ᙵ.ឰᙈ))

			Me.Add(New TickerUnit(1.5 * 100.0, ᙵ.ឲᙈ))
			Me.Add(New TickerUnit(1.5 * 1000.0, ᙵ.aqr))
			Me.Add(New TickerUnit(1.5 * 10000.0, ᙵ.aqt))
			Me.Add(New TickerUnit(1.5 * 100000.0, ᙵ.aqv))
			Me.Add(New TickerUnit(1.5 * 1000000.0, ᙵ.aqx))
			Me.Add(New TickerUnit(1.5 * 10000000.0, ᙵ.aqz))
			Me.Add(New TickerUnit(1.5 * 100000000.0, ᙵ.arb))
			Me.Add(New TickerUnit(1.5 * 1000000000.0, ᙵ.ard))
			Me.Add(New TickerUnit(1.5 * 10000000000.0, ᙵ.arf))
			Me.Add(New TickerUnit(1.5 * 100000000000.0, ᙵ.ari))

			Me.Add(New TickerUnit(2.0 * 100.0, "0"))

			Me.Add(New TickerUnit(0.00000025, ᙵ.ark))
			Me.Add(New TickerUnit(0.0000025, ᙵ.arl))
			Me.Add(New TickerUnit(0.000025, ᙵ.arn))
			Me.Add(New TickerUnit(0.00025, ᙵ.arp))
			Me.Add(New TickerUnit(0.0025, ᙵ.arr))
			Me.Add(New TickerUnit(0.025, ᙵ.art))
			Me.Add(New TickerUnit(0.25, ᙵ.arv))
			Me.Add(New TickerUnit(2.5, ᙵ.arx))

			Me.Add(New TickerUnit(2.5 * 10.0, "0"))

			Me.Add(New TickerUnit(2.5 * 100.0, "0"))

			Me.Add(New TickerUnit(2.5 * 1000.0, ᙵ.arz))
			Me.Add(New TickerUnit(2.5 * 10000.0, ᙵ.asb))
			Me.Add(New TickerUnit(2.5 * 100000.0, ᙵ.asd))
			Me.Add(New TickerUnit(2.5 * 1000000.0, ᙵ.asf))
			Me.Add(New TickerUnit(2.5 * 10000000.0, ᙵ.ash))
			Me.Add(New TickerUnit(2.5 * 100000000.0, ᙵ.asj))
			Me.Add(New TickerUnit(2.5 * 1000000000.0, ᙵ.asl))
			Me.Add(New TickerUnit(2.5 * 10000000000.0, ᙵ.asm))
			Me.Add(New TickerUnit(2.5 * 100000000000.0, ᙵ.aso))
			Me.Add(New TickerUnit(0.0000005, ᙵ.asq))
			Me.Add(New TickerUnit(0.000005, ᙵ.ass))
			Me.Add(New TickerUnit(0.00005, ᙵ.asu))
			Me.Add(New TickerUnit(0.0005, ᙵ.asw))
			Me.Add(New TickerUnit(0.005, ᙵ.asy))
			Me.Add(New TickerUnit(0.05, ᙵ.ata))

			Me.Add(New TickerUnit(0.5, ᙵ.ᠾᙈ))
			Me.Add(New TickerUnit(0.5 * 10.0, "0"))

			Me.Add(New TickerUnit(0.5 * 100.0, "0"))
			Me.Add(New TickerUnit(0.5 * 1000.0, "0"))

			Me.Add(New TickerUnit(5.0 * 1000.0, ᙵ.atd))
			Me.Add(New TickerUnit(5.0 * 10000.0, ᙵ.atf))
			Me.Add(New TickerUnit(5.0 * 100000.0, ᙵ.ath))
			Me.Add(New TickerUnit(5.0 * 1000000.0, ᙵ.ati))
			Me.Add(New TickerUnit(5.0 * 10000000.0, ᙵ.atk))
			Me.Add(New TickerUnit(5.0 * 100000000.0, ᙵ.atm))
			Me.Add(New TickerUnit(5.0 * 1000000000.0, ᙵ.ato))
			Me.Add(New TickerUnit(5.0 * 10000000000.0, ᙵ.ᠠᙈ))
			Me.Add(New TickerUnit(5.0 * 100000000000.0, ᙵ.ᠢᙈ))

			Me.Add(New TickerUnit(0.00000075, ᙵ.ᠤᙈ))
			Me.Add(New TickerUnit(0.0000075, ᙵ.ᠦᙈ))
			Me.Add(New TickerUnit(0.000075, ᙵ.ᠨᙈ))
			Me.Add(New TickerUnit(0.00075, ᙵ.ᠪᙈ))
			Me.Add(New TickerUnit(0.0075, ᙵ.ᠬᙈ))
			Me.Add(New TickerUnit(0.075, ᙵ.ᠮᙈ))
			Me.Add(New TickerUnit(0.75, ᙵ.ᠰᙈ))
			Me.Add(New TickerUnit(7.5 * 10000.0, ᙵ.ᠲᙈ))
			Me.Add(New TickerUnit(7.5 * 100000.0, ᙵ.ᡂᙈ))
			Me.Add(New TickerUnit(7.5 * 1000000.0, ᙵ.ᡄᙈ))
			Me.Add(New TickerUnit(7.5 * 10000000.0, ᙵ.ᡆᙈ))
			Me.Add(New TickerUnit(7.5 * 100000000.0, ᙵ.ᡈᙈ))
			Me.Add(New TickerUnit(7.5 * 1000000000.0, ᙵ.ᡊᙈ))
			Me.Add(New TickerUnit(7.5 * 10000000000.0, ᙵ.ᡘᙈ))
			Me.Add(New TickerUnit(7.5 * 100000000000.0, ᙵ.ᡎᙈ))

		End Sub

	End Class
End Namespace
