' Helpers that turn loosely typed values, such as database cells or OCR text, into dates,
' decimals, integers, strings and booleans, mapping DBNull and the empty string to a default
' value. Date parsing tries the requested culture, then a fixed list of cultures, and accepts a
' date only if it is no later than one month from today. The class can also load a
' character-replacement map from XML and apply it to OCR text.
Imports System.Globalization

Namespace Util

	''' <summary>
	''' Summary description for OcrUtil.
	''' </summary>
	Public MustInherit Class OcrUtil

		''' <summary>
		''' Together with MustInherit, the protected constructor means only derived classes can be
		''' instantiated.
		''' </summary>
		Protected Sub New()
		End Sub

#Region "Date"
		Public Function GetValueDateTime(ByVal _value As Object, ByVal culture As CultureInfo) As DateTime
			If Convert.IsDBNull(_value) Then Return DateTime.MinValue
			' Convert.ToString returns "" for Nothing, so Nothing also yields MinValue. Text that
			' cannot be parsed throws from Parse and is not caught.
			If Convert.ToString(_value) = "" Then Return DateTime.MinValue

			If culture.IsNeutralCulture Then
				Return DateTime.Parse(_value.ToString().Trim())
			Else
				Return DateTime.Parse(_value.ToString().Trim(), culture.DateTimeFormat)
			End If
		End Function

		Public Function GetValueDateTime(ByVal _value As Object) As DateTime
			If Convert.IsDBNull(_value) Then Return DateTime.MinValue
			If Convert.ToString(_value) = "" Then Return DateTime.MinValue

			Return Convert.ToDateTime(_value)
		End Function

		Public Function GetValueDate(ByVal sDate As String) As DateTime
			Return GetValueDate(sDate, New CultureInfo("nl-NL"))
		End Function

		''' <summary>
		''' The first culture whose parse succeeds and passes the date window wins. For example,
		''' "03/04/2020" becomes "03-04-2020" and, under nl-NL, is read as 3 April.
		''' </summary>
		Public Function GetValueDate(ByVal sDate As String, ByVal culture As CultureInfo) As DateTime
			Dim dVal As DateTime = DateTime.MinValue

			'Check with received locale
			If IsDateCorrect(sDate, dVal, culture) Then
				Return dVal
			End If

			'check if date with 'nl-NL' locale
			If IsDateCorrect(sDate, dVal, New CultureInfo("nl-NL")) Then
				Return dVal
			End If

			'check if date with 'en-US' locale
			If IsDateCorrect(sDate, dVal, New CultureInfo("en-US")) Then
				Return dVal
			End If

			'check if date with 'fr-FR' locale
			If IsDateCorrect(sDate, dVal, New CultureInfo("fr-FR")) Then
				Return dVal
			End If

			' This is MinValue only if no culture parsed the text; otherwise it is the last date
			' that parsed but fell outside the window.
			Return dVal
		End Function

		Private Function IsDateCorrect(ByVal sDate As String, ByRef dVal As DateTime, ByVal culture As CultureInfo) As Boolean
			Try
				sDate = sDate.Replace("/", "-")
				If sDate.IndexOf(",") = -1 AndAlso sDate.IndexOf(":") = -1 Then
					If sDate.IndexOf(",") <> -1 Then
						sDate = sDate.Replace("/", "-")
					End If
				End If
				If sDate.IndexOf(",") = -1 AndAlso sDate.IndexOf(":") = -1 Then
					If sDate.IndexOf("/") <> -1 Then
						sDate = sDate.Replace("/", "-")
					End If
				End If
				If sDate.IndexOf("-") = -1 AndAlso sDate.IndexOf(".") = -1 Then
					' When there is no dash or dot, spaces become dashes, so "3 4 2020" becomes
					' "3-4-2020".
					sDate = sDate.Replace(" ", "-")
				End If

				dVal = DateTime.Parse(sDate.ToString().Trim(), culture.DateTimeFormat)
				' A text that parses to two months ahead is rejected here, which makes
				' GetValueDate try the next culture.
				If dVal <= DateTime.Now.Date.AddMonths(1) Then
					Return True
				End If
			Catch
			End Try
			Return False
		End Function

#End Region

#Region "Decimal"
		Public Function GetValueDecimal(ByVal _value As Object) As Decimal
			If Convert.IsDBNull(_value) Then Return 0
			If Convert.ToString(_value) = "" Then Return 0

			Return Convert.ToDecimal(_value)
		End Function

		''' <summary>
		''' Unlike the one-argument overload, which throws through Convert.ToDecimal, unparseable
		''' text here returns 0.
		''' </summary>
		Public Function GetValueDecimal(ByVal _value As Object, ByVal culture As CultureInfo) As Decimal
			If Convert.IsDBNull(_value) Then Return 0
			If Convert.ToString(_value) = "" Then Return 0

			Dim valueDec As Decimal
			If culture.IsNeutralCulture Then
				If Not Decimal.TryParse(_value.ToString().Trim(), valueDec) Then
					Return 0
				End If
			Else
				If Not Decimal.TryParse( _
					_value.ToString().Trim(), _
					System.Globalization.NumberStyles.Number, _
					culture.NumberFormat, valueDec) Then
					Return 0
				End If
			End If

			Return valueDec
		End Function
#End Region

#Region "Decimal : NumberDecimalSeparator"
		Public Function SetValueDecimal(ByVal _value As Object, ByVal culture As CultureInfo) As String
			If Convert.IsDBNull(_value) Then Return "0"
			If Convert.ToString(_value) = "" Then Return "0"

			Dim strVal As String = _value.ToString().Trim()

			If culture.IsNeutralCulture Then
			Else
				' Both separators are swapped, so "1,234.5" under a comma-decimal culture becomes
				' "1,234,5".
				If culture.NumberFormat.NumberDecimalSeparator = "," Then
					strVal = strVal.Replace(".", ",")
				ElseIf culture.NumberFormat.NumberDecimalSeparator = "." Then
					strVal = strVal.Replace(",", ".")
				End If

			End If
			Return strVal
		End Function

#End Region

#Region "Integer"
		Public Function GetValueInt(ByVal _value As Object) As Integer
			If Convert.IsDBNull(_value) Then Return 0
			If Convert.ToString(_value) = "" Then Return 0

			' Going through the string accepts both 12 and "12", while "12.5" throws
			' FormatException.
			Return Convert.ToInt32(_value.ToString())
		End Function
#End Region

#Region "String"
		Public Function GetValueString(ByVal _value As Object) As String
			Try
				If Convert.IsDBNull(_value) Then Return String.Empty
				If _value Is Nothing Then Return ""

				Return _value.ToString()
			Catch ex As Exception
				System.Diagnostics.Trace.WriteLine(ex.Message)
				Return ""
			End Try
		End Function
#End Region

#Region "Boolean"
		Public Function GetValueBoolean(ByVal _value As Object) As Boolean
			If Convert.IsDBNull(_value) Then Return False
			If Convert.ToString(_value) = "" Then Return False

			' DirectCast works only on a value that is already a Boolean; "True" or 1 throws
			' InvalidCastException.
			Return DirectCast(_value, Boolean)
		End Function
#End Region

		Public Function OpenOCRCharacterConversionXML(ByVal oGlobals As PELMEVEL.Engine.OcrLibGlobals) As PELMEVEL.Engine.DocEngine.Classes.OCRCharacterConversion
			Dim sFile As String = oGlobals.StartupPath & "/DB/OCRCharacterConversion.xml"
			Dim ocrCharacterConversion As PELMEVEL.Engine.DocEngine.Classes.OCRCharacterConversion
			ocrCharacterConversion = CType(PELMEVEL.Xml.XmlUtil.XmlToFromFile(sFile, GetType(PELMEVEL.Engine.DocEngine.Classes.OCRCharacterConversion)), PELMEVEL.Engine.DocEngine.Classes.OCRCharacterConversion)
			Return ocrCharacterConversion
		End Function

		Public Function CorrectNumericValue(ByVal ocrCharacterConversion As PELMEVEL.Engine.DocEngine.Classes.OCRCharacterConversion, ByVal value As String) As String
			Try
				If value IsNot Nothing AndAlso value <> "" Then
					Dim vals As String() = New String() {}

					Dim bytesArr As Byte() = New Byte(value.Length - 1) {}
					' ASCII encoding turns each non-ASCII character into '?', so "5€" becomes "5?"
					' before any replacement is made.
					System.Text.Encoding.ASCII.GetBytes(value, 0, value.Length, bytesArr, 0)
					value = System.Text.Encoding.UTF8.GetString(bytesArr)

					For i As Integer = 0 To ocrCharacterConversion.ValueToBeReplaced.Length - 1
						' Each entry has the form "from::to"; for example, "O::0" turns the letter
						' O into a zero. An entry without "::" makes vals(1) throw.
						vals = ocrCharacterConversion.ValueToBeReplaced(i).Split(New String() {"::"}, StringSplitOptions.None)
						value = value.Replace(vals(0), vals(1))
					Next
				End If
			Catch
				' Any failure, including a missing replacement array, is reported only as this
				' message, and the original exception is discarded.
				Throw New Exception("Please correct OCRCharacterConversion.xml mapping.")
			End Try

			Return value
		End Function

		Public Function ConvertObjectToString(ByVal o As Object) As String
			Dim str As String = ""
			' Nothing gives "", and any other value gives its ToString result.
			If o Is Nothing Then Return str

			str = o.ToString()
			Return str
		End Function

	End Class

End Namespace
