Imports System.Text

Namespace DAL

	''' <summary>
	''' Command builder for all OLE-DB clients.
	''' </summary>
	Public MustInherit Class OleDbCommandBuilderBase : Inherits CommandBuilderBase

		''' <summary>
		''' Create a command object for the current builder type.  This is
		'''    factory method implemented by inheriting classes.
		''' </summary>
		Protected Overrides Function CreateCommand() As System.Data.IDbCommand
			' Every OLE DB builder produces OleDbCommand objects.
			Return New System.Data.OleDb.OleDbCommand
		End Function

		''' <summary>
		''' Append a constant to the command object.
		''' </summary>
		Protected Overrides Sub Append(ByVal command As System.Data.IDbCommand, _
			ByVal sql As System.Text.StringBuilder, ByVal constant As Constant)
			' Add a parameter for the constant.
			sql.Append(EncodedStrings.ParameterMarker)
			' OLE DB matches markers to parameters by position, so each parameter is added at the
			' moment its marker is written. The name does not affect binding.
			command.Parameters.Add(New System.Data.OleDb.OleDbParameter(constant.Name, constant.Value))
		End Sub

		''' <summary>
		''' Protected constructor to prevent users from instantiating. 
		''' </summary>
		''' <remarks>In .NET protected constructors are usually used by abstract 
		'''     classes.</remarks>
		Protected Sub New()
		End Sub

	End Class

End Namespace
