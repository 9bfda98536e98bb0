' Typed wrapper over DrawingObjectCollection for DrawingTable items: the indexer casts stored
' objects back to DrawingTable, and Add hands a table to the base Add and returns its result.
Namespace [Lib].Drawing

  Public Class DrawingTableCollection
    Inherits DrawingObjectCollection

    Public Sub New()
    End Sub

    Default Public Property Item(ByVal index As Integer) As DrawingTable
      Get
        Return CType(m_Objects(index), DrawingTable)
      End Get
      Set(ByVal value As DrawingTable)
        m_Objects(index) = value
      End Set
    End Property

    Public Overloads Function Add(ByVal ob As DrawingTable) As Integer
      Return MyBase.Add(ob)
    End Function

  End Class

End Namespace
