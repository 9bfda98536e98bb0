' The kind of an entry in the in-memory search dictionaries, and the list of formats stored under one key.
Namespace Global.Dictionary.SearchFirm
    Public Enum Types
        Formats = 0
        KeyWords = 1
        NotKeyWords = 2
        NotKeyword = 2
        EndKeyWord = 3
        Word = 4
    End Enum

    Friend Class Format_Collection
        Inherits List(Of SFormat)
    End Class
End Namespace

Namespace Global.Dictionary.SearchFormat
    Public Enum Types
        Formats = 0
        KeyWords = 1
        NotKeyWords = 2
        NotKeyword = 2
        EndKeyWord = 3
        Word = 4
    End Enum

    Friend Class Format_Collection
        Inherits List(Of SFormat)
    End Class
End Namespace

Namespace Global.Dictionary.SearchKeyword
    Public Enum Types
        Formats = 0
        KeyWords = 1
        NotKeyWords = 2
        NotKeyword = 2
        EndKeyWord = 3
        Word = 4
    End Enum

    Friend Class Format_Collection
        Inherits List(Of SKeyword)
    End Class
End Namespace
