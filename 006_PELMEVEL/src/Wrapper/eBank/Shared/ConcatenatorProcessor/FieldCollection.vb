' Ordered Field list whose order sets the join order. The string indexer returns the first field
' with exactly that name, or Nothing.
Imports System.Collections.ObjectModel

Namespace Wrapper.eBank.Shared.ConcatenatorProcessor
Public Class FieldCollection
    Inherits Collection(Of Field)

    Public Shadows ReadOnly Property Item(ByVal name As String) As Field
        Get
            For Each fld As Field In Me
                If fld.Name = name Then
                    Return fld
                End If
            Next
            Return Nothing
        End Get
    End Property

End Class
End Namespace
