Imports System.Text

Namespace DAL

	''' <summary>
	''' A specialized INSERT statement for Oracle servers.
	''' </summary>
	Public Class OracleInsertStatement
		Inherits InsertStatementBase
		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			MyBase.New(OracleCommandBuilder.Value)
		End Sub		'New
	End Class		'OracleInsertStatement

	''' <summary>
	''' A specialized command builder for Oracle.
	''' </summary>
	''' <remarks>Makes several necessary changes to deal with Oracle's classes (OracleParameter rather than 
	'''     SqlParameter, for example).</remarks>
	Public Class OracleCommandBuilder
		Inherits CommandBuilderBase

#Region "Constructors"

		''' <summary>
		''' The constructor is protected, so outside subclasses the shared Value is the only
		''' instance.
		''' </summary>
		Protected Sub New()
			' Do nothing.
		End Sub		'New

#End Region

#Region "Overrides"
		''' <summary>Create a command object for the current builder type.  This is
		'''     factory method implemented by inheriting classes.</summary>
		Protected Overrides Function CreateCommand() As IDbCommand
			Return New System.Data.OracleClient.OracleCommand
		End Function		'CreateCommand

		''' <summary>Append <c>constant</c> argument to the command.</summary>
		Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, ByVal sql As StringBuilder, ByVal constant As Constant)
			' Add a parameter for the constant.
			Dim out As String = constant.Name
			' An unnamed constant is named from the count before it is added, so the first gets
			' ParameterPrefix & "0" and the next "1", keeping names unique within the command.
			If out Is Nothing OrElse out.Length = 0 Then out = EncodedStrings.ParameterPrefix & command.Parameters.Count.ToString
			' Oracle bind variables carry a leading colon in the statement text, while the
			' parameter is added without it.
			sql.Append(":" & out)
			' Value must not be Nothing, or GetType throws. A Guid is sent as its uppercase text
			' form rather than as a Guid.
			If constant.Value.GetType() Is GetType(System.Guid) Then
				command.Parameters.Add(New System.Data.OracleClient.OracleParameter(out, constant.Value.ToString.ToUpper))
			ElseIf constant.Value.GetType Is GetType(String) Then
				' Oracle stores an empty string as NULL, so empty text is sent as EmptyStringValue
				' instead.
				If constant.Value.ToString = String.Empty Then
					command.Parameters.Add(New System.Data.OracleClient.OracleParameter(out, EncodedStrings.EmptyStringValue))
				Else
					command.Parameters.Add(New System.Data.OracleClient.OracleParameter(out, constant.Value))
				End If
			Else
				command.Parameters.Add(New System.Data.OracleClient.OracleParameter(out, constant.Value))
			End If
		End Sub	'Append

		''' <summary>Append <c>keyword</c>.</summary>
		Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, ByVal sql As StringBuilder, ByVal keyword As Keyword)
			' Avoid keyword collision by uppercasing all tokens in the list.
			Dim so As String = keyword.ToString.ToUpper
			' Keywords are uppercased. One whose trimmed text equals BlankKeyword is written as a
			' single space so the surrounding tokens stay separated.
			If so.Trim <> EncodedStrings.BlankKeyword Then
				sql.Append(so)
			Else
				sql.Append(" ")
			End If
		End Sub	'Append

#End Region

		''' <summary>The global OracleCommandBuilder object.</summary>
		''' <remarks>Because CommandBuilderBase is stateless, this 
		'''		object can be used by all classes.</remarks>
		Public Shared ReadOnly Value As New OracleCommandBuilder

	End Class			'OracleCommandBuilder

	''' <summary>
	''' A specialized DELELTE statement for Oracle servers.
	''' </summary>
	Public Class OracleDeleteStatement
		Inherits DeleteStatementBase
		''' <summary>
		''' Constructor.
		''' </summary>
		Public Sub New()
			' This statement shares the stateless OracleCommandBuilder.Value.
			MyBase.New(OracleCommandBuilder.Value)
		End Sub		'New
	End Class

End Namespace
