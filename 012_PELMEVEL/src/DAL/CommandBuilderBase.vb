Imports System.Text

Namespace DAL
  Public MustInherit Class CommandBuilderBase

    Protected MustOverride Function CreateCommand() As IDbCommand

    ' Create and fill an instance of IDbCommand from a List of clauses.
    Public Overridable Function CreateCommand(ByVal clauses As TokenList) As IDbCommand
      ' A new provider command on each call. Parameters for constants are added to it while the
      ' text is built.
      Dim cmd As IDbCommand = CreateCommand()
      Dim sql As New StringBuilder

      Dim clause As IToken
      For Each clause In clauses
        AppendToken(cmd, sql, clause)
      Next

      ' Set the command text to the concatenated "sql" combined from
      ' the clauses
      cmd.CommandText = sql.ToString()

      Return cmd

    End Function

    ' Append the sql specific to a constant and add it to the command
    Protected MustOverride Sub Append(ByVal command As IDbCommand, ByVal sql As StringBuilder, ByVal constant As Constant)

    Protected Overridable Sub AppendToken(ByVal command As IDbCommand, ByVal sql As StringBuilder, ByVal token As IToken)

      ' A token with no child list is a leaf. A leaf that is not a Constant, Keyword or Identifier
      ' must be a Literal, or the cast fails.
      Dim tokens As TokenList = token.GetList()

      If tokens Is Nothing Then
        Select Case True
          Case TypeOf (token) Is Constant
            Me.Append(command, sql, CType(token, Constant))
          Case TypeOf (token) Is Keyword
            Me.Append(command, sql, CType(token, Keyword))
          Case TypeOf (token) Is Identifier
            Me.Append(command, sql, CType(token, Identifier))
          Case Else
            Me.Append(command, sql, CType(token, Literal))
        End Select
        Return
      End If

      ' Subselects are checked only after GetList because they carry a list. They are rendered
      ' through their own overridable Append.
      If TypeOf (token) Is SelectStatementBase Then
        Me.Append(command, sql, CType(token, SelectStatementBase))
        Return
      End If


      ' if we are here a tokenlist exists - go thru the list of tokens.
      Dim sm As IToken
      ' Recurses, so nested clauses and statements flatten into one SQL string in token order.
      For Each sm In tokens
        AppendToken(command, sql, sm)
      Next
    End Sub

    Protected Overridable Sub Append(ByVal command As IDbCommand, ByVal sql As StringBuilder, ByVal subselect As SelectStatementBase)

      Dim tokens As TokenList = CType(subselect, IToken).GetList()

      Dim instruction As IToken
      For Each instruction In tokens
        AppendToken(command, sql, instruction)
      Next
    End Sub

    Protected Overridable Sub Append(ByVal command As IDbCommand, ByVal sql As StringBuilder, ByVal column As Identifier)
      sql.Append(column.ToString())
    End Sub

    Protected Overridable Sub Append(ByVal command As IDbCommand, ByVal sql As StringBuilder, ByVal keyword As Keyword)
      sql.Append(keyword.ToString())
    End Sub

    Protected Overridable Sub Append(ByVal command As IDbCommand, ByVal sql As StringBuilder, ByVal literal As Literal)
      sql.Append(literal.ToString())
    End Sub


  End Class

End Namespace
