' Provides shared helpers for a chart web control. A missing HttpContext counts as design mode, in
' which case a temporary file path is returned instead of a web path. The private constructor
' keeps the class from being instantiated.
Imports System.Web

Namespace Reporting.Charts.Utilities
#Region "   WebUtility Class"

	''' <summary>
	''' Class holds Web helper methods.
	''' </summary>
	Friend Class WebUtility

#Region "   Constructors and Destructors"

		''' <summary>
		''' Constructs the WebUtility object.
		''' </summary>
		Private Sub New()
		End Sub

#End Region

#Region "   Inernal Static Methods"

		''' <summary>
		''' Gets whether the control is currently in design mode.
		''' </summary>
		Friend Shared Function IsDesignMode(ByVal ctx As HttpContext) As Boolean
			Return ctx Is Nothing
		End Function

		''' <summary>
		''' In design mode, GetTempFileName creates an empty temporary file and returns its path.
		''' Otherwise the control's ImageUrl is used, or the request path followed by "dalmeren.png"
		''' when ImageUrl is empty, and "?" plus a 32-character GUID is added so every call returns
		''' a different URL.
		''' </summary>
		Friend Shared Function GetImageUrl(ByVal ctx As HttpContext, ByVal ctrl As ChartWebControl) As String
			Dim imageUrl As String = String.Empty

			If IsDesignMode(ctx) Then
				imageUrl = System.IO.Path.GetTempFileName()
			Else
				If ctrl.ImageUrl = String.Empty Then
					imageUrl = ctx.Request.Path + "dalmeren.png"
				Else
					imageUrl = ctrl.ImageUrl
				End If
				imageUrl &= "?" & System.Guid.NewGuid().ToString("N")
			End If

			Return imageUrl
		End Function

		''' <summary>
		''' Builds its result exactly as GetImageUrl does, including the GUID query string, so both
		''' return the same form of path for the same input.
		''' </summary>
		Friend Shared Function GetImageAbsolutePath(ByVal ctx As HttpContext, ByVal ctrl As ChartWebControl) As String
			Dim absPath As String = String.Empty

			If IsDesignMode(ctx) Then
				absPath = System.IO.Path.GetTempFileName()
			Else
				If ctrl.ImageUrl = String.Empty Then
					absPath = ctx.Request.Path + "dalmeren.png"
				Else
					absPath = ctrl.ImageUrl
				End If
				absPath &= "?" & System.Guid.NewGuid().ToString("N")
			End If

			Return absPath
		End Function

#End Region

	End Class

#End Region

End Namespace
