' From clause for Oracle's older join syntax. A join adds its table and alias to the from list and
' is ANDed into the where clause. It then marks its outer side with the " (+) " literal: the left
' literal for left joins, the right literal for right joins. Inner joins become plain where
' conditions.
Namespace DAL

Public Class Oracle8FromClause
    Inherits FromClause

    Friend Sub New(ByVal statement As StatementBase)
        MyBase.New(statement)
    End Sub

    Public Overrides Function Add(ByVal join As Join) As FromClause
        Me.Add(join.Table, join.Alias)
        CType(Me.Statement, SelectStatementBase).Where.And(join.Conditions)
        If join.JoinType = JoinTypes.Left Then
            join.LeftOuterJoinLiteral.Text = " (+) "
        End If
        If join.JoinType = JoinTypes.Right Then
            join.RightOuterJoinLiteral.Text = " (+) "
        End If
        Return Me
    End Function

End Class

End Namespace
