' Assembles an UPDATE statement from a table clause, a SET clause and a WHERE condition, created
' in that order in the constructor and emitted in the same order by GetList.
Namespace DAL

    Public MustInherit Class UpdateStatementBase
        Inherits DmlStatementBase

        Private _Set As SetClause
        Private _Where As ConditionClause

        Public Sub New(ByVal commandBuilder As CommandBuilderBase)
            MyBase.New(commandBuilder)

            Dml = New DmlClause(New Keyword("update "), Me)
            _Set = New SetClause(Me)
            _Where = New ConditionClause(New Keyword(vbCrLf & "where "), Me)

        End Sub

        Public ReadOnly Property [Set]() As SetClause
            Get
                Return _Set
            End Get
        End Property

        Public ReadOnly Property [Where]() As ConditionClause
            Get
                Return _Where
            End Get
        End Property

        Protected Overrides Function GetList() As TokenList
            Dim list As New TokenList()

            list.Add(Dml)
            list.Add(Me.[Set])

            ' An empty WHERE is left out entirely, so the statement then has no row filter; SET is
            ' always emitted.
            If Not Me.Where.IsEmpty Then
                list.Add(Me.Where)
            End If

            Return list

        End Function

    End Class
End Namespace
