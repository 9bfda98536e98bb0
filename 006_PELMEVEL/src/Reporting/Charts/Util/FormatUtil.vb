' Formats numbers as culture-specific text with group separators. The integer overloads always use
' "N", so they carry the culture's default decimal digits, e.g. 1234 gives "1,234.00" in en-US.
' The Decimal and Double overloads first render with the default format. They choose "N0" when
' that text has no decimal separator and "N" when it does.
Namespace Reporting.Charts.Util
	Friend Class FormatUtil

		Friend Shared Function FormatNumber(ByVal iVal As Long, ByVal culture As Globalization.CultureInfo) As String
			Return iVal.ToString("N", culture.NumberFormat)
		End Function

		Friend Shared Function FormatNumber(ByVal iVal As Integer, ByVal culture As Globalization.CultureInfo) As String
			Return iVal.ToString("N", culture.NumberFormat)
		End Function

		Friend Shared Function FormatNumber(ByVal iVal As Short, ByVal culture As Globalization.CultureInfo) As String
			Return iVal.ToString("N", culture.NumberFormat)
		End Function

		''' <summary>
		''' In en-US, 1234 renders "1234" and becomes "1,234". 1234.5 renders "1234.5" and becomes
		''' "1,234.50". 1234.00 keeps its scale as "1234.00", so it also gets "N" and gives
		''' "1,234.00".
		''' </summary>
		Friend Shared Function FormatNumber(ByVal dVal As Decimal, ByVal culture As Globalization.CultureInfo) As String
			Dim sb As String = dVal.ToString(culture.NumberFormat)

			If sb.IndexOf(culture.NumberFormat.NumberDecimalSeparator) = -1 Then
				sb = dVal.ToString("N0", culture.NumberFormat)
			Else
				sb = dVal.ToString("N", culture.NumberFormat)
			End If

			Return sb
		End Function

		''' <summary>
		''' A whole Double such as 1234.0 renders "1234" and gets "N0", giving "1,234". 2.345 gets
		''' "N", which rounds to the culture's decimal digits.
		''' </summary>
		Friend Shared Function FormatNumber(ByVal dVal As Double, ByVal culture As Globalization.CultureInfo) As String
			Dim sb As String = dVal.ToString(culture.NumberFormat)

			If sb.IndexOf(culture.NumberFormat.NumberDecimalSeparator) = -1 Then
				sb = dVal.ToString("N0", culture.NumberFormat)
			Else
				sb = dVal.ToString("N", culture.NumberFormat)
			End If

			Return sb
		End Function

	End Class
End Namespace
