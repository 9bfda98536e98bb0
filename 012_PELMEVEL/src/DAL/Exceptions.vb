Namespace DAL

	''' <summary>
	''' Base exception type for all DAL exceptions.
	''' </summary>
	Public Class DALException : Inherits ApplicationException
		''' <summary>
		''' All DAL exceptions derive from this type, so one catch handles any of them, and the
		''' provider exception is kept as the inner exception.
		''' </summary>
		Public Sub New(ByVal message As String, ByVal innerException As Exception)
			MyBase.New(message, innerException)
		End Sub
	End Class		'DALException

	''' <summary>
	''' The exception that is thrown when an insert-select or update statement 
	''' violates a unique constraint that the user is trying to create.
	''' </summary>
	Public Class UniqueConstraintException : Inherits DALException
		''' <summary>
		''' The Access connection raises this for one specific native error code; its other failures
		''' become a plain DALException.
		''' </summary>
		Public Sub New(ByVal message As String, ByVal innerException As Exception)
			MyBase.New(message, innerException)
		End Sub
	End Class		'UniqueConstraintException

	''' <summary>
	''' The exception that is thrown when an attempt to login failed due to
	'''     too many connections, a wrong password, etc.
	''' </summary>
	Public Class LoginException : Inherits DALException
		''' <summary>
		''' Each exception type offers only this constructor taking a message and an inner
		''' exception.
		''' </summary>
		Public Sub New(ByVal message As String, ByVal innerException As Exception)
			MyBase.New(message, innerException)
		End Sub
	End Class		'LoginException

	''' <summary>
	''' The exception that is thrown when an attempt to insert or update a 
	'''     foreign key value violates a constraint.
	''' </summary>
	Public Class ForeignKeyException : Inherits DALException
		Public Sub New(ByVal message As String, ByVal innerException As Exception)
			MyBase.New(message, innerException)
		End Sub
	End Class	'ForeignKeyException

End Namespace
