' A Collection of Line86 entries whose extra Add overload builds each Line86 from fifteen separate
' values; MT940ProcessorBase passes the collection by reference into MatchAndEditProcessor.
Namespace Wrapper.eBank.Shared
    Public Class Line86Collection
        Inherits System.Collections.ObjectModel.Collection(Of Line86)

        ''' <summary>
        ''' The arguments go to the Line86 constructor in the same order, so any change to that
        ''' constructor's parameters must be made here too; the inherited Add(Line86) stays
        ''' available.
        ''' </summary>
        Public Overloads Sub Add(ByVal lineInfo As String, ByVal lineInfoAfter As String, ByVal ownerAccount As String, ByVal thirdPartyAccount As String, ByVal isCredit As Boolean, ByVal accountTypeUsed As Integer, ByVal hasFirmInDB As Boolean, ByVal hasInvoiceInDB As Boolean, ByVal patternUsed As Integer, ByVal pattern As String, ByVal replaceWith As String, ByVal addLeft As String, ByVal addRight As String, ByVal firmAddLeft As String, ByVal firmId As Integer)
            MyBase.Add(New Line86(lineInfo, lineInfoAfter, ownerAccount, thirdPartyAccount, isCredit, accountTypeUsed, hasFirmInDB, hasInvoiceInDB, patternUsed, pattern, replaceWith, addLeft, addRight, firmAddLeft, firmId))
        End Sub

    End Class
End Namespace
