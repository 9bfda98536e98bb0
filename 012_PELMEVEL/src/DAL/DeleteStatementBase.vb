' Builds a delete statement from a delete-from clause for the table and an optional where clause
' that callers fill through Where.
Namespace DAL
    Public MustInherit Class DeleteStatementBase
        Inherits DmlStatementBase

        Public Sub New(ByVal commandBuilder As CommandBuilderBase)
            MyBase.New(commandBuilder)
            Me.Dml = New DmlClause(New Keyword("delete from "), Me)
            _where = New ConditionClause(New Keyword(vbCrLf & "where "), Me)
        End Sub

        Private _where As ConditionClause

        Public ReadOnly Property Where() As ConditionClause
            Get
                Return _where
            End Get
        End Property

        ''' <summary>
        ''' The where clause is emitted only when it has conditions, so a statement with none
        ''' deletes every row of the table.
        ''' </summary>
        Protected Overrides Function GetList() As TokenList
            Dim l As New TokenList
            l.Add(Me.Dml)
            If Not Me.Where.IsEmpty Then l.Add(Me.Where)
            Return l
        End Function

    End Class
End Namespace
