' A BLLException that only forwards its message and inner exception to the base constructor.
Namespace BLL
    Public Class BLLUniqueConstraintException
        Inherits BLLException
        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class

End Namespace
