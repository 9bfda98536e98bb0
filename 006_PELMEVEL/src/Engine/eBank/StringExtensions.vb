Imports System.Runtime.CompilerServices

Namespace Engine.eBank
    Friend Module StringExtensions
        ''' <summary>
        ''' Collapses each run of spaces to one space (Manager.TrimSpaces).
        ''' </summary>
        <Extension()>
        Friend Function TrimSpaces(ByVal sText As String) As String
            Return Manager.TrimSpaces(sText)
        End Function
    End Module
End Namespace
