Namespace BLL
    ''' <summary>
    ''' Carries only a message, with no inner exception.
    ''' </summary>
    Public Class BLLArgumentWarning
        Inherits BLLException
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
