' ODBC command builder for MySQL. Identifiers go in backticks, and each constant appends the
' Chars.quetationMark marker while adding an OdbcParameter in the same order. Booleans are sent as
' "true" or "false", lower-cased from Boolean.ToString. Subselects are run when the command is
' built and are inlined as a list of constants.
Namespace DAL

Public Class MySqlCommandBuilder
    Inherits OdbcCommandBuilderBase

    Protected Sub New()
        MyBase.New()
    End Sub

    Protected Overrides Sub Append(ByVal command As IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal identifier As Identifier)
        sql.Append("`")
        sql.Append(identifier.ToString)
        sql.Append("`")
    End Sub

    ''' <summary>
    ''' The subselect runs now, and the first column of each row becomes a Constant. For example,
    ''' rows 3 and 7 give (3,7) with two parameters. An empty result puts the single constant -999
    ''' in the list, so the parentheses are never empty. The tokens are then rendered through
    ''' AppendToken.
    ''' </summary>
    Protected Overrides Sub Append(ByVal command As IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal subselect As SelectStatementBase)
        Dim tokens As New TokenList
        tokens.Add(New Keyword("("))

        Dim first As Boolean = True
        Dim dataReader As IDataReader = subselect.ExecuteDataReader
        While dataReader.Read
            If Not first Then
                tokens.Add(New Keyword(ConstantsDAL.ConstantsVB.Chars.comma))
            End If
            first = False
            tokens.Add(New Constant(dataReader.GetValue(0)))
        End While
        If first Then
            tokens.Add(New Constant(-999))
        End If
        dataReader.Close()

        tokens.Add(New Keyword(")"))

        For Each token As IToken In tokens
            Me.AppendToken(command, sql, token)
        Next
    End Sub

    Protected Overrides Sub Append(ByVal command As IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal constant As Constant)
        sql.Append(ConstantsDAL.ConstantsVB.Chars.quetationMark)
        If TypeOf (constant.Value) Is Boolean Then
            command.Parameters.Add(New System.Data.Odbc.OdbcParameter(constant.Name, constant.Value.ToString.ToLower))
        Else
            command.Parameters.Add(New System.Data.Odbc.OdbcParameter(constant.Name, constant.Value))
        End If
    End Sub

    Public Shared ReadOnly Value As New MySqlCommandBuilder

End Class

End Namespace
