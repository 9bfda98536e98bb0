' A Collection of Patterns whose Add overload builds each entry from seven values;
' MT940ProcessorBase keeps general and specific instances and passes both to
' MatchAndEditProcessor.
Namespace Wrapper.eBank.Shared
    Public Class PatternCollection
        Inherits System.Collections.ObjectModel.Collection(Of Patterns)

        Public Overloads Sub Add(ByVal pattern As String, ByVal sectionToReplace As String, ByVal replaceWith As String, ByVal addLeft As String, ByVal addRight As String, ByVal firmId As Integer, ByVal useFirmBank As Boolean)
            MyBase.Add(New Patterns(pattern, sectionToReplace, replaceWith, addLeft, addRight, firmId, useFirmBank))
        End Sub

    End Class
End Namespace
