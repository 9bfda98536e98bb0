' Keeps an ordered list of LegendValuePair entries for custom legends. The indexer and IndexOf
' accept either an integer position or a pair. A pair is found by scanning the list with
' LegendValuePair.Equals.
Imports System.ComponentModel
Imports System.Collections

Namespace Reporting.Charts.Collections
    <Serializable(), _
    TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class CustomLegendDataCollection
        Inherits CollectionBase

        ''' <summary>
        ''' The key goes through IndexOf. A pair that is not in the list gives -1, which the
        ''' underlying list rejects.
        ''' </summary>
        Default Public Property Item(ByVal obj As Object) As LegendValuePair
            Get
                Return CType(List(IndexOf(obj)), LegendValuePair)
            End Get
            Set(ByVal Value As LegendValuePair)
                List(IndexOf(obj)) = Value
            End Set
        End Property

        Public Sub Insert(ByVal index As Integer, ByVal value As LegendValuePair)
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As LegendValuePair)
            List.Remove(value)
        End Sub

        Public Function Contains(ByVal value As LegendValuePair) As Boolean
            Return List.Contains(value)
        End Function

        Public Function IndexOf(ByVal value As Object) As Integer
            ' An Int16 or Int32 is returned as the position itself, with no range check here, so 3
            ' gives 3. Other types such as Long or String throw.
            If TypeOf value Is System.Int16 OrElse TypeOf value Is System.Int32 Then
                Return Integer.Parse(value.ToString())
            ElseIf TypeOf value Is LegendValuePair Then
                For i As Integer = 0 To List.Count - 1
                    ' Equals ignores case on both strings, so ("n", "North") matches ("N",
                    ' "north"). The first matching entry wins.
                    If CType(List(i), LegendValuePair).Equals(CType(value, LegendValuePair)) Then
                        Return i
                    End If
                Next
                Return -1
            Else
                Throw New ArgumentException("Only a LegendValuePair or an integer is permitted for the indexer.")
            End If
        End Function

        Public Function Add(ByVal value As LegendValuePair) As Integer
            Return List.Add(value)
        End Function


        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            List.CopyTo(array, index)
        End Sub
    End Class
End Namespace
