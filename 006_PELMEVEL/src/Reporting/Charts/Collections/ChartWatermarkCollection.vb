' Typed list of ChartWatermark objects built on CollectionBase, with a collection editor for the
' property grid. Every member forwards to the inner List, so CollectionBase validation applies:
' adding or inserting Nothing raises ArgumentNullException.
Imports System
Imports System.Collections
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design

Namespace Reporting.Charts.Collections
    '''' <summary>A collection that stores <see cref='ChartWatermark'/> objects.</summary>
    ''''  Used to store and manipulate watermarks
    <Serializable(), Editor(GetType(CollectionEditor), GetType(UITypeEditor))> _
       Public Class ChartWatermarkCollection
        Inherits CollectionBase
#Region "Public members"
        Public ReadOnly Property IsReadOnly() As Boolean
            Get
                Return List.IsReadOnly
            End Get
        End Property
        Default Public Property Item(ByVal index As Integer) As ChartWatermark
            Get
                ' The cast throws InvalidCastException if something else was stored through the
                ' untyped IList interface.
                Return CType(List(index), ChartWatermark)
            End Get
            Set(ByVal Value As ChartWatermark)
                List(index) = Value
            End Set
        End Property

#End Region
#Region "Public methods"
        Public Sub Insert(ByVal index As Integer, ByVal value As ChartWatermark)
            ' Index may range from 0 to Count; Count appends, and anything outside raises
            ' ArgumentOutOfRangeException.
            List.Insert(index, value)
        End Sub
        Public Sub Remove(ByVal value As ChartWatermark)
            ' Removes the first equal entry; a value not in the list raises ArgumentException.
            List.Remove(value)
        End Sub
        Public Function Contains(ByVal value As ChartWatermark) As Boolean
            Return List.Contains(value)
        End Function
        Public Function IndexOf(ByVal value As ChartWatermark) As Integer
            Return List.IndexOf(value)
        End Function
        Public Function Add(ByVal value As ChartWatermark) As Integer
            ' Returns the zero-based position of the new entry, for example 0 for the first
            ' watermark added.
            Return List.Add(value)
        End Function
        Public ReadOnly Property IsFixedSize() As Boolean
            Get
                Return List.IsFixedSize
            End Get
        End Property
        Public ReadOnly Property IsSynchronized() As Boolean
            Get
                Return List.IsSynchronized
            End Get
        End Property
        Public Sub CopyTo(ByVal array As Array, ByVal index As Integer)
            List.CopyTo(array, index)
        End Sub
        Public ReadOnly Property SyncRoot() As Object
            Get
                Return List.SyncRoot
            End Get
        End Property
#End Region

    End Class

End Namespace
