' Event data naming a deleted field by its id, fixed at construction and exposed read-only.
Namespace [Lib].Controls

Public Class DeleteFieldEventArgs
  Inherits System.EventArgs

  ' Field: contain the deleted field(containment) id
  Private m_FieldId As String

  Public Sub New(ByVal fieldId As String)
    m_FieldId = fieldId
  End Sub

  Public ReadOnly Property FieldId() As String
    Get
      Return m_FieldId
    End Get
  End Property
End Class

End Namespace
