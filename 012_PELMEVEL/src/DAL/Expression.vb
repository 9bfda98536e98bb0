' Token holding an ordered list of tokens. Plain strings are stored as Literal tokens rather than
' Identifier or Constant, so they get no quoting and no parameter. Both Add overloads return the
' same instance, so calls can be chained.
Namespace DAL

Public Class Expression
    Implements IToken

    Private _list As New TokenList

    Public Sub New(ByVal token As IToken)
        MyBase.New()
        _list.Add(token)
    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New()
        _list.Add(New Literal(text))
    End Sub

    Protected ReadOnly Property List() As TokenList
        Get
            Return Me._list
        End Get
    End Property

    Public Function Add(ByVal token As IToken) As Expression
        _list.Add(token)
        Return Me
    End Function

    Public Function Add(ByVal text As String) As Expression
        _list.Add(New Literal(text))
        Return Me
    End Function

    Private Function GetList() As TokenList Implements IToken.GetList
        Return _list
    End Function
End Class

End Namespace
