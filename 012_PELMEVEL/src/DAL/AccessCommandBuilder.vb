' Builds Access SQL over OleDb. Each constant becomes a positional placeholder, with an
' OleDbParameter added at that same moment. Identifiers are wrapped in square brackets unless they
' contain one of a set of configured column-name fragments; those are written bare. The
' constructor is protected, and the one shared instance is exposed as Value.
Namespace DAL

Public Class AccessCommandBuilder
    Inherits OleDbCommandBuilderBase

    Protected Sub New()
    End Sub

    ''' <summary>
    ''' OleDb matches parameters by position, so each parameter is added alongside its marker in the
    ''' same order. Decimal values are typed as Currency; other types are inferred from the value.
    ''' </summary>
    Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal constant As Constant)
        sql.Append(ConstantsDAL.ConstantsVB.Chars.questionMark)
        If TypeOf (constant.Value) Is Decimal Then
            Dim p As New OleDb.OleDbParameter(constant.Name, constant.Value)
            p.DbType = DbType.Currency
            command.Parameters.Add(p)
        Else
            command.Parameters.Add(New OleDb.OleDbParameter(constant.Name, constant.Value))
        End If
    End Sub

    ''' <summary>
    ''' Matching searches the trimmed, lower-cased text and is case-sensitive, so a fragment
    ''' constant only matches if it is lower case. A fragment found anywhere in the name leaves the
    ''' identifier unbracketed, and the original untrimmed text is what gets written.
    ''' </summary>
    Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, ByVal sql As System.Text.StringBuilder, ByVal identifier As Identifier)
        Dim text As String = identifier.ToString.Trim.ToLower
        If text.IndexOf(ConstantsDAL.ConstantsVB.Cols.message) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.user) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.row) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.column) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.connection) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.refresh) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.datasheet) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.connect) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.view) <> -1 Then
            sql.Append(identifier.ToString)
        ElseIf text.IndexOf(ConstantsDAL.ConstantsVB.Cols.data) <> -1 Then
            sql.Append(identifier.ToString)
        Else
            sql.Append("[")
            sql.Append(identifier.ToString)
            sql.Append("]")
        End If
    End Sub

    ''' <summary>
    ''' The shared builder instance that statements pass to their base constructors.
    ''' </summary>
    Public Shared ReadOnly Value As New AccessCommandBuilder

End Class

End Namespace
