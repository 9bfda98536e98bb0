Namespace DAL
    ''' <summary>
    ''' SQL Server parameter names, FROM separators, the markers that keep an identifier
    ''' unbracketed, and the trace texts of ConnectionBase.
    ''' </summary>
    Friend NotInheritable Class SqlText
        ' Unnamed SqlParameters: @p0, @p1, ...
        Friend Const Atgen As String = "@p"
        Friend Const FromSeparator As String = ", "
        Friend Const AliasKeyword As String = " "

        ' An identifier holding one of these is appended as it is.
        Friend Const Stdot As String = "*"
        Friend Const LeftBracket As String = "["
        Friend Const RightBracket As String = "]"
        Friend Const StoreProcedure As String = "exec "
        Friend Const Topp As String = "top "
        Friend Const Offsett As String = "offset "
        Friend Const Rown As String = "row_number"
        Friend Const Simpq As String = "'"
        Friend Const Verbatim1 As String = "("
        Friend Const Verbatim2 As String = ")"

        ' Trace
        Friend Const StarMarked As String = "*** "
        Friend Const Exception_Ph As String = "Exception: "
        Friend Const Logname As String = "DAL"
        Friend Const Catgr As String = "SQL"
        Friend Const ParamCategory As String = "Parameters"
        Friend Const EndSQLline As String = vbCrLf
        Friend Const HashPmnt As String = "{0} = {1}"
        Friend Const Commpmnt As String = ", {0} = {1}"
    End Class
End Namespace
