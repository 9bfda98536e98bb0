''' <summary>
''' The MT940 reader's record end: a statement ends with its closing balance line (:62F: or :62M:).
''' </summary>
Partial Friend NotInheritable Class Constants
    Friend Const FIELD_SEPARATOR As String = "*:62?:*"
End Class
