Namespace Engine.eBank.RaboBankASCII

    ''' <summary>
    ''' Rabobank internet banking ASCII export: the same fixed-column mutation lines the Rabobank ASC
    ''' processor reads, so it runs that processor.
    ''' </summary>
    Public Class Processor
        Inherits RaboBankASC.Processor

        Public Sub New(ByVal generalPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal specificPatterns As Wrapper.eBank.Shared.PatternCollection, ByVal privateAccounts As Wrapper.eBank.Shared.PrivateAccountCollection, ByVal inputFile As String, ByVal outputFile As String, ByRef lines86 As Wrapper.eBank.Shared.Line86Collection)
            MyBase.New(generalPatterns, specificPatterns, privateAccounts, inputFile, outputFile, lines86)
        End Sub
    End Class

End Namespace
