' Selects on the control's render type; the Url and Stream cases only exit the Select, and other
' values match no case.
Imports System.Web

Namespace Reporting.Charts.Utilities
	''' <summary>
	''' Summary description for RenderingValidation.
	''' </summary>
	Friend Class RenderingValidation

		Friend Sub ValidateRenderType(ByVal ctrl As ChartWebControl, ByVal ctx As HttpContext)
			Select Case ctrl.ChartRenderType
				Case ChartRenderType.Url
					Exit Select
				Case ChartRenderType.Stream
					Exit Select
			End Select
		End Sub
	End Class
End Namespace
