' Adds no behaviour of its own; it only passes the message through to BLLException.
Namespace BLL
	Public Class BLLRecordNotFoundException : Inherits BLLException
		Public Sub New(ByVal message As String)
			MyBase.New(message)
		End Sub
	End Class
End Namespace
