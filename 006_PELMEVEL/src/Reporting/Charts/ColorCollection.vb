Imports System
Namespace Reporting.Charts
''' <summary>
''' A typed list of DalmerenColor. The CollectionEditor attribute lets its entries be edited in a
''' property grid.
''' </summary>
<Serializable(), System.ComponentModel.Editor(GetType(System.ComponentModel.Design.CollectionEditor), GetType(System.Drawing.Design.UITypeEditor))> Public Class ColorCollection
    Inherits System.Collections.CollectionBase
    Implements ICloneable

    ''' <summary>
    ''' Takes an index or a DalmerenColor instance, and resolves either through IndexOf.
    ''' </summary>
    Default Public Property Item(ByVal obj As Object) As DalmerenColor
        Get
            Return CType(List(IndexOf(obj)), DalmerenColor)
        End Get
        Set(ByVal Value As DalmerenColor)
            List(IndexOf(obj)) = Value
        End Set
    End Property

    Public Sub Insert(ByVal index As Integer, ByVal value As DalmerenColor)
        List.Insert(index, value)
    End Sub

    Public Sub Remove(ByVal value As DalmerenColor)
        List.Remove(value)
    End Sub

    Public Function Contains(ByVal value As DalmerenColor) As Boolean
        Return List.Contains(value)
    End Function

    ''' <summary>
    ''' A Short or Integer is returned as the index itself, with no range check. A DalmerenColor is
    ''' matched by reference, not by Equals, so an equal but separate instance gives -1. Any other
    ''' type throws.
    ''' </summary>
    Public Function IndexOf(ByVal obj As Object) As Integer
        If (TypeOf (obj) Is Short) OrElse (TypeOf (obj) Is Integer) Then
            Return Integer.Parse(obj.ToString)
        End If

        If TypeOf (obj) Is DalmerenColor Then
            For i As Integer = 0 To List.Count - 1
                If CType(List(i), DalmerenColor) Is CType(obj, DalmerenColor) Then
                    Return i
                End If
            Next i
            Return -1
        End If

        Throw New ArgumentException("Only a DalmerenColor or an integer is permitted for the indexer.")
    End Function

    Public Function Add(ByVal value As DalmerenColor) As Integer
        Return List.Add(value)
    End Function

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer)
        List.CopyTo(array, index)

    End Sub

    ''' <summary>
    ''' This is a shallow copy: the clone holds the same DalmerenColor instances, so editing a
    ''' colour through one collection changes it in both.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim objClone As ColorCollection = New ColorCollection
        For Each c As DalmerenColor In List
            objClone.Add(c)

        Next
        Return objClone
    End Function
End Class
End Namespace
