' Signals a missing chart configuration: the parameterless constructor supplies a default message,
' and the others pass their message and inner exception to ChartEngineException.
Namespace Reporting.Charts.Diagnostics
	Public Class NoChartConfigurationException
		Inherits ChartEngineException
		Public Sub New()
			MyBase.New("No chart configuration specified")
		End Sub
		Public Sub New(ByVal strMessage As String)
			MyBase.New(strMessage)
		End Sub

		Public Sub New(ByVal strMessage As String, ByVal ex As Exception)
			MyBase.New(strMessage, ex)
		End Sub
	End Class
End Namespace
