' Collection of Row objects that adds lookup by name to the inherited lookup by integer position.
Namespace Wrapper.eBank.Shared.ScanXml
Public Class RowCollection
    Inherits System.Collections.ObjectModel.Collection(Of Row)

    Default Overloads ReadOnly Property Item(ByVal name As String) As Row
        Get
            ' Scans the rows in order and returns the first whose Name matches, so a later
            ' duplicate is never found; gives Nothing when no row matches.
            For Each tmpRow As Row In Me
                If tmpRow.Name = name Then
                    Return tmpRow
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public Sub New()
        MyBase.New()
    End Sub

End Class
End Namespace
