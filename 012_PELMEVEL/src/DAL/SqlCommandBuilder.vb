Imports System.Text
Imports System.Data.SqlClient

Namespace DAL
  ''' <summary>
  ''' The constructor is protected, so the shared Value instance is the one the SQL Server
  ''' statements use.
  ''' </summary>
  Public Class SqlCommandBuilder
    Inherits CommandBuilderBase

    Protected Sub New()
    End Sub

    Protected Overrides Function CreateCommand() As IDbCommand
      Return New SqlCommand()
    End Function


    ''' <summary>
    ''' An unnamed constant is keyed by the current parameter count, so with two parameters already
    ''' present its key is SqlText.Atgen followed by "2". The value is passed as a SqlParameter and
    ''' never inlined into the text.
    ''' </summary>
    Protected Overrides Sub Append(ByVal command As IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal constant As Constant)
      ' Set the key to @constantname constant name might be an empty string
      Dim key As String = "@" & constant.Name
      ' if constant is not named - then create a unique key
      If key.Length = 1 Then key = SqlText.Atgen & command.Parameters.Count.ToString()

      ' CREATE the parameter
      sql.Append(key)

      ' Now add the parameter to the command
      command.Parameters.Add(New SqlParameter(key, constant.Value))
    End Sub

    ''' <summary>
    ''' Text containing any of the markers below is passed through unchanged. Anything else is
    ''' bracketed, so Name is written as [Name].
    ''' </summary>
    Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, ByVal sql As StringBuilder, ByVal identifier As Identifier)
      ' Lower-cased and trimmed only for the marker search. The appended text keeps its original
      ' form.
      Dim columntext As String = identifier.ToString().Trim().ToLower()

      ' Identifiers holding one of these markers are appended as they are
      If columntext.IndexOf(SqlText.Stdot, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.LeftBracket, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.RightBracket, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.StoreProcedure, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.Topp, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.Offsett, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.Rown, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.Simpq, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.Verbatim1, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      If columntext.IndexOf(SqlText.Verbatim2, 0) <> -1 Then
        sql.Append(identifier.ToString)
        Return
      End If

      ' Otherwise quote the identifier with brackets
      sql.Append("[")
      sql.Append(identifier.ToString)
      sql.Append("]")

    End Sub


    ' Singleton instance
    Public Shared ReadOnly Value As New SqlCommandBuilder()

  End Class

End Namespace
