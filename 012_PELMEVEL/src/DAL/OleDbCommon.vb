' Groups an OLE DB select statement, a shared command builder instance, and a from clause that
' wraps joins in ODBC outer-join escape braces.
Option Explicit On

Namespace DAL
    Public Class OleDbSelectStatement
        Inherits SelectStatementBase

        Public Sub New()
            MyBase.New(OleDbCommandBuilder.Value)
            From = New OdbcAndOleDbFromClause(Me)
        End Sub

    End Class

    Public Class OleDbCommandBuilder
        Inherits OleDbCommandBuilderBase

        ''' <summary>
        ''' Single shared builder; the protected constructor leaves creation of other instances to
        ''' subclasses.
        ''' </summary>
        Public Shared ReadOnly Value As New OleDbCommandBuilder

        Protected Sub New()
        End Sub

    End Class

    Public Class OdbcAndOleDbFromClause
        Inherits FromClause

        Friend Sub New(ByVal statement As StatementBase)
            MyBase.New(statement)
        End Sub

        ''' <summary>
        ''' Puts " {oj " before the last from token, lets the base add the join, then sets its end
        ''' literal to "} " so the braces enclose the join.
        ''' </summary>
        Public Overrides Function Add(ByVal join As Join) As FromClause
            List.Insert(List.IndexOf(LastFromToken), New Literal(" {oj "))
            MyBase.Add(join)
            join.EndJoinLiteral.Text = "} "
            Return Me
        End Function

    End Class
End Namespace
