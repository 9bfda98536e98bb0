' Contract for parts that supply their content as a TokenList.
Namespace DAL

    Public Interface IToken
        Function GetList() As TokenList
    End Interface

End Namespace
