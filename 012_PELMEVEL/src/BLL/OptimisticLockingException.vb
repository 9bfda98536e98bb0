' Business-layer exception for an optimistic locking conflict; it carries a message only.
Namespace BLL


Public Class OptimisticLockingException
    Inherits BLLException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class

End Namespace
