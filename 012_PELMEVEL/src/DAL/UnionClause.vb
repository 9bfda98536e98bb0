' Optional union part of a select statement. It renders nothing until SelectStatement is set. Then
' it emits union, then all if All is True, then select, followed by the other statement's union
' token list.
Namespace DAL

Public Class UnionClause
    Implements IToken

    Private _all As Boolean
    Private _select As SelectStatementBase

    ''' <summary>
    ''' The statement argument is not stored.
    ''' </summary>
    Friend Sub New(ByVal statement As StatementBase)
    End Sub

    Public Property All() As Boolean
        Get
            Return Me._all
        End Get
        Set(ByVal value As Boolean)
            Me._all = value
        End Set
    End Property

    Public Property SelectStatement() As SelectStatementBase
        Get
            Return Me._select
        End Get
        Set(ByVal value As SelectStatementBase)
            Me._select = value
        End Set
    End Property

    ''' <summary>
    ''' A fresh list is built on every call, so changes to All or SelectStatement apply at the next
    ''' render.
    ''' </summary>
    Private Function GetList() As TokenList Implements IToken.GetList
        Dim list As New TokenList
        If Me._select IsNot Nothing Then
            list.Add(New Keyword(ConstantsDAL.ConstantsVB.Keywords.union))
            If Me.All Then
                list.Add(New Keyword(ConstantsDAL.ConstantsVB.Keywords.all))
            End If
            list.Add(New Keyword(ConstantsDAL.ConstantsVB.Keywords._select))
            list.Add(Me._select.GetUnionList)
        End If
        Return list
    End Function

End Class

End Namespace
