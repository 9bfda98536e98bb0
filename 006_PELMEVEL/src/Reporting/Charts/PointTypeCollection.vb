' Strongly typed list of PointType built on CollectionBase, with each member forwarding to the
' inner List.
Imports PELMEVEL.Reporting.Charts.Collections
Namespace Reporting.Charts
Public Class PointTypeCollection
    Inherits System.Collections.CollectionBase
    'Indexer
   Default Public Property Item(ByVal index As Integer) As PointType
    Get
        Return CType(List(index),PointType)
    End Get

    Set(Value As PointType)
        List(index) = Value
    End Set
End Property


   Public Sub RemoveAt(index As Integer)
    List.RemoveAt(index)
   End Sub

   Public Sub Insert(index As Integer, value As PointType)
    List.Insert(index,value)
   End Sub

   Public Sub Remove(value As PointType)
    ' CollectionBase raises ArgumentException when the value is not in the list.
    List.Remove(value)
   End Sub

   Public Function Contains(value As PointType) as Boolean
      return ( List.Contains(value) )
   End Function

   Public Function IndexOf(value As PointType) as Integer
    return List.IndexOf(value)
   End Function

   Public Function Add(value As PointType) as Integer
    ' Returns the new item's index. Add, Insert and the indexer setter all pass through
    ' CollectionBase validation, which rejects Nothing.
    return List.Add(value)
   End Function

   Public Sub CopyTo(array as Array, index as Integer)
       List.CopyTo(array,index)
   End Sub
End Class
End Namespace
