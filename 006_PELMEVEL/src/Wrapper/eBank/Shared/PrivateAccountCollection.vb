' A Collection of PrivateAccount entries; Add builds each one from an account string and a ledger
' string.
Namespace Wrapper.eBank.Shared
    Public Class PrivateAccountCollection
        Inherits System.Collections.ObjectModel.Collection(Of PrivateAccount)

        Public Overloads Sub Add(ByVal account As String, ByVal ledger As String)
            MyBase.Add(New PrivateAccount(account, ledger))
        End Sub

    End Class
End Namespace
