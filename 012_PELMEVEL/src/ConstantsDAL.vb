Namespace ConstantsDAL
    ''' <summary>
    ''' Keywords and characters the statement builders write, and the Access names left unbracketed.
    ''' </summary>
    Friend NotInheritable Class ConstantsVB
        Friend NotInheritable Class Keywords
            Friend Const union As String = " union"
            Friend Const all As String = " all"
            ' The united statement brings its own "select ".
            Friend Const _select As String = " "
        End Class
        Friend NotInheritable Class Chars
            Friend Const comma As String = ","
            Friend Const questionMark As String = "?"
            ' The MySQL/ODBC parameter marker.
            Friend Const quetationMark As String = "?"
        End Class
        Friend NotInheritable Class Cols
            Friend Const message As String = "message"
            Friend Const user As String = "user"
            Friend Const row As String = "row"
            Friend Const column As String = "column"
            Friend Const connection As String = "connection"
            Friend Const refresh As String = "refresh"
            Friend Const datasheet As String = "datasheet"
            Friend Const connect As String = "connect"
            Friend Const view As String = "view"
            Friend Const data As String = "data"
        End Class
    End Class
End Namespace
