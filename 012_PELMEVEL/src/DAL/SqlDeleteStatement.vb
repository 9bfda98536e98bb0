' A delete statement for the Sql command builder that can carry an extra from clause besides its
' delete keyword.
Option Explicit On
Option Infer On

Namespace DAL
    Public Class SqlDeleteStatement
        Inherits DeleteStatementBase

        Private fromClauseValue As FromClause

        Public Sub New()
            MyBase.New(SqlCommandBuilder.Value)
            Me.Dml = New DmlClause(New Keyword("delete "), Me)
            Me.fromClauseValue = New FromClause(Me)
        End Sub
        Public ReadOnly Property From() As FromClause
            Get
                Return Me.fromClauseValue
            End Get
        End Property

        ''' <summary>
        ''' The from clause is inserted at index 1 of the base token list only when it has content,
        ''' so a plain delete renders unchanged.
        ''' </summary>
        Protected Overrides Function GetList() As TokenList
            Dim list As TokenList = MyBase.GetList
            If Not From.IsEmpty() Then list.Insert(1, From)
            Return list
        End Function

    End Class
End Namespace
