''' <summary>
''' Holds encoded text values and decodes them once when the type is first used.
''' </summary>
Public Class EncodedStrings

	''' <summary>
	''' Each CodeNN field holds a space-separated encoded value, and the TextNN field after it holds
	''' the decoded text. The shared constructor fills both, so the first read of any field decodes
	''' all of them.
	''' </summary>
	Public Shared Code01 As String
	Public Shared Text01 As String
	Public Shared Code02 As String
	Public Shared Text02 As String
	Public Shared Code03 As String
	Public Shared Text03 As String
	Public Shared Code04 As String
	Public Shared Text04 As String
	Public Shared Code05 As String
	Public Shared Text05 As String
	Public Shared Code06 As String
	Public Shared Text06 As String
	Public Shared Code07 As String
	Public Shared Text07 As String
	Public Shared Code08 As String
	Public Shared Text08 As String
	Public Shared Code09 As String
	Public Shared Text09 As String
	Public Shared Code10 As String
	Public Shared Text10 As String
	''' <summary>
	''' OleDbCommandBuilderBase appends ParameterMarker to the SQL for each constant and passes the
	''' constant's value as an OleDbParameter.
	''' </summary>
	Public Shared ParameterMarkerCode As String
	Public Shared ParameterMarker As String
	Public Shared Code12 As String
	Public Shared Text12 As String
	Public Shared Code13 As String
	Public Shared Text13 As String
	Public Shared Code14 As String
	Public Shared Text14 As String
	Public Shared Code15 As String
	Public Shared Text15 As String
	Public Shared Code16 As String
	Public Shared Text16 As String
	Public Shared Code17 As String
	Public Shared Text17 As String
	Public Shared Code18 As String
	Public Shared Text18 As String
	Public Shared Code19 As String
	Public Shared Text19 As String
	Public Shared Code20 As String
	Public Shared Text20 As String
	Public Shared Code21 As String
	Public Shared Text21 As String
	Public Shared Code22 As String
	Public Shared Text22 As String
	Public Shared Code23 As String
	Public Shared Text23 As String
	Public Shared Code24 As String
	Public Shared Text24 As String
	Public Shared Code25 As String
	Public Shared Text25 As String
	Public Shared Code26 As String
	Public Shared Text26 As String
	Public Shared Code27 As String
	Public Shared Text27 As String
	Public Shared Code28 As String
	Public Shared Text28 As String
	Public Shared Code29 As String
	Public Shared Text29 As String
	Public Shared Code30 As String
	Public Shared Text30 As String
	''' <summary>
	''' Join.GetList reads these four. JoinTypeFormat is formatted with the JoinType value and
	''' lowercased. OuterKeyword is added only for joins that are not inner joins, and AsKeyword
	''' only when an alias is set.
	''' </summary>
	Public Shared JoinTypeFormatCode As String
	Public Shared JoinTypeFormat As String
	Public Shared OuterKeywordCode As String
	Public Shared OuterKeyword As String
	Public Shared JoinKeywordCode As String
	Public Shared JoinKeyword As String
	Public Shared AsKeywordCode As String
	Public Shared AsKeyword As String
	Public Shared Code35 As String
	Public Shared Text35 As String
	Public Shared Code36 As String
	Public Shared Text36 As String
	Public Shared Code37 As String
	Public Shared Text37 As String
	Public Shared Code38 As String
	Public Shared Text38 As String
	Public Shared Code39 As String
	Public Shared Text39 As String
	Public Shared Code40 As String
	Public Shared Text40 As String
	Public Shared Code41 As String
	Public Shared Text41 As String
	Public Shared Code42 As String
	Public Shared Text42 As String
	Public Shared Code43 As String
	Public Shared Text43 As String
	Public Shared Code44 As String
	Public Shared Text44 As String
	Public Shared Code45 As String
	Public Shared Text45 As String
	Public Shared Code46 As String
	Public Shared Text46 As String
	Public Shared Code47 As String
	Public Shared Text47 As String
	Public Shared Code48 As String
	Public Shared Text48 As String
	''' <summary>
	''' OracleCommandBuilder reads these three. ParameterPrefix plus the current parameter count
	''' names a constant that has no name. EmptyStringValue replaces an empty string value.
	''' BlankKeyword is compared with each trimmed, uppercased keyword, and a match is written as a
	''' single space instead.
	''' </summary>
	Public Shared ParameterPrefixCode As String
	Public Shared ParameterPrefix As String
	Public Shared EmptyStringValueCode As String
	Public Shared EmptyStringValue As String
	Public Shared BlankKeywordCode As String
	Public Shared BlankKeyword As String

	''' <summary>
	''' Shared constructor.  Decodes all values.
	''' </summary>
	Shared Sub New()
		' Each code is assigned before it is passed to Decode, so the Code field keeps the encoded
		' input next to its decoded result. Identical codes, such as Code05, Code07 and Code09,
		' produce identical text.
		Code01 = "22 2 28 16 4 28"
		Text01 = Decode(Code01)
		Code02 = "16 2 22 97 3 91 115 5 130 16 2 22"
		Text02 = Decode(Code02)
		Code03 = "69 3 63 60 4 72 99 5 114 101 1 101 56 2 62 58 4 70 105 5 120 111 1 109 55 2 61 67 3 61 109 5 124 50 2 56 29 4 41 16 6 34"
		Text03 = Decode(Code03)
		Code04 = "69 3 63 60 4 72 99 5 114 101 1 101 56 2 62 58 4 70 105 5 120 111 1 109 55 2 61 77 3 71 101 5 116 115 1 113 115 3 109 97 5 112 103 1 101 101 3 95 29 4 41 16 6 34"
		Text04 = Decode(Code04)
		Code05 = "34 2 40 65 3 59 38 4 50"
		Text05 = Decode(Code05)
		Code06 = "13 3 7 5 4 17"
		Text06 = Decode(Code06)
		Code07 = "34 2 40 65 3 59 38 4 50"
		Text07 = Decode(Code07)
		Code08 = "13 3 7 5 4 17 40 6 58 97 1 95 57 2 63 97 3 91 109 5 124 101 1 101 58 2 64 101 3 95 57 4 69 115 5 130 29 2 35 16 4 28 123 5 138 24 2 30 125 3 119 16 4 28 29 6 47 61 1 59 16 2 22 123 3 117 49 5 64 125 1 123"
		Text08 = Decode(Code08)
		Code09 = "34 2 40 65 3 59 38 4 50"
		Text09 = Decode(Code09)
		Code10 = "22 2 28 16 4 28 123 5 138 24 2 30 125 3 119 16 4 28 29 6 47 61 1 59 16 2 22 123 3 117 49 5 64 125 1 123"
		Text10 = Decode(Code10)
		ParameterMarkerCode = "63 3 57"
		ParameterMarker = Decode(ParameterMarkerCode)
		Code12 = "83 3 77 75 5 90 38 2 44"
		Text12 = Decode(Code12)
		Code13 = "83 3 77 75 5 90 38 2 44"
		Text13 = Decode(Code13)
		Code14 = "67 3 61 111 5 126 54 2 60 54 4 66 101 5 116 99 1 97 58 2 64 105 3 103 111 5 126 55 2 61"
		Text14 = Decode(Code14)
		Code15 = "32 2 38 56 4 68 97 5 112 57 2 63"
		Text15 = Decode(Code15)
		Code16 = "57 2 63 101 3 95 56 4 68 54 6 72 97 1 95 99 3 93 101 5 116"
		Text16 = Decode(Code16)
		Code17 = "99 3 93 111 5 126 117 1 115 55 2 61 58 4 70 20 6 38"
		Text17 = Decode(Code17)
		Code18 = "109 3 103 97 5 112 60 2 66 20 4 32"
		Text18 = Decode(Code18)
		Code19 = "109 3 103 105 5 120 55 2 61 20 4 32"
		Text19 = Decode(Code19)
		Code20 = "115 3 109 117 5 132 109 1 107 20 2 26"
		Text20 = Decode(Code20)
		Code21 = "97 3 91 59 4 71 103 5 118 20 2 26"
		Text21 = Decode(Code21)
		Code22 = "121 3 115 101 5 116 97 1 95 57 2 63 20 4 32"
		Text22 = Decode(Code22)
		Code23 = "50 2 56 97 3 91 121 5 136 20 2 26"
		Text23 = Decode(Code23)
		Code24 = "109 3 103 111 5 126 55 2 61 58 4 70 52 6 70 20 2 26"
		Text24 = Decode(Code24)
		Code25 = "105 3 103 115 5 130 55 2 61 117 3 111 54 4 66 54 6 72 20 2 26"
		Text25 = Decode(Code25)
		Code26 = "13 3 7 5 4 17 117 5 132 55 2 61 105 3 103 111 5 126 55 2 61 16 4 28"
		Text26 = Decode(Code26)
		Code27 = "97 3 91 54 4 66 54 6 72 16 2 22"
		Text27 = Decode(Code27)
		Code28 = "13 3 7 5 4 17"
		Text28 = Decode(Code28)
		Code29 = "63 3 57"
		Text29 = Decode(Code29)
		Code30 = "16 2 22 111 3 105 55 4 67 16 6 34"
		Text30 = Decode(Code30)
		JoinTypeFormatCode = "13 3 7 5 4 17 9 5 24 123 1 121 24 2 30 29 4 41 103 5 118 125 1 123"
		JoinTypeFormat = Decode(JoinTypeFormatCode)
		OuterKeywordCode = "16 2 22 111 3 105 117 5 132 58 2 64 101 3 95 57 4 69"
		OuterKeyword = Decode(OuterKeywordCode)
		JoinKeywordCode = "16 2 22 53 4 65 111 5 126 105 1 103 55 2 61 16 4 28"
		JoinKeyword = Decode(JoinKeywordCode)
		AsKeywordCode = "16 2 22 65 3 59 83 5 98 16 2 22"
		AsKeyword = Decode(AsKeywordCode)
		Code35 = "42 2 48 121 3 115 56 4 68 101 5 116 16 2 22 55 4 67 111 5 126 58 2 64 16 4 28 50 6 68 101 1 101 51 2 57 105 3 103 55 4 67 101 5 116 50 2 56"
		Text35 = Decode(Code35)
		Code36 = "22 2 28 16 4 28"
		Text36 = Decode(Code36)
		Code37 = "63 3 57"
		Text37 = Decode(Code37)
		Code38 = "63 3 57"
		Text38 = Decode(Code38)
		Code39 = "57 2 63 101 3 95 56 4 68 54 6 72 97 1 95 99 3 93 101 5 116"
		Text39 = Decode(Code39)
		Code40 = "99 3 93 111 5 126 117 1 115 55 2 61 58 4 70 20 6 38"
		Text40 = Decode(Code40)
		Code41 = "109 3 103 97 5 112 60 2 66 20 4 32"
		Text41 = Decode(Code41)
		Code42 = "109 3 103 105 5 120 55 2 61 20 4 32"
		Text42 = Decode(Code42)
		Code43 = "115 3 109 117 5 132 109 1 107 20 2 26"
		Text43 = Decode(Code43)
		Code44 = "97 3 91 59 4 71 103 5 118 20 2 26"
		Text44 = Decode(Code44)
		Code45 = "121 3 115 101 5 116 97 1 95 57 2 63 20 4 32"
		Text45 = Decode(Code45)
		Code46 = "50 2 56 97 3 91 121 5 136 20 2 26"
		Text46 = Decode(Code46)
		Code47 = "109 3 103 111 5 126 55 2 61 58 4 70 52 6 70 20 2 26"
		Text47 = Decode(Code47)
		Code48 = "105 3 103 115 5 130 55 2 61 117 3 111 54 4 66 54 6 72 20 2 26"
		Text48 = Decode(Code48)
		ParameterPrefixCode = "56 2 62 97 3 91 57 4 69"
		ParameterPrefix = Decode(ParameterPrefixCode)
		EmptyStringValueCode = "39 3 33 39 5 54"
		EmptyStringValue = Decode(EmptyStringValueCode)
		BlankKeywordCode = "65 3 59 83 5 98"
		BlankKeyword = Decode(BlankKeywordCode)
	End Sub

	''' <summary>
	''' Decodes a value.
	''' </summary>
	''' <param name="code">The encoded value.</param>
	''' <returns>The decoded text.</returns>
	Public Shared Function Decode(ByVal code As String) As String
		' Builds the text one character per group of three numbers, so the output has one third as
		' many characters as the code has numbers.
		Dim i As Integer
		Dim pi As Double
		Dim result As String = String.Empty
		pi = 3.1415
		Dim parts() As String
		Dim decoded As String
		' Splitting on single spaces gives the numbers in groups of three. If the count is not a
		' multiple of three, the loop reads past the end of the array and throws. A doubled or
		' trailing space gives an empty part, which CInt cannot convert.
		parts = code.Split(" "c)
		' Each pass uses one group of three: a base number, a number whose parity picks the
		' multiplier, and a selector that picks the branch.
		For i = 0 To parts.GetUpperBound(0) Step 3
			' CInt(pi) is 3, and dividing then multiplying by the year and by the month cancels
			' out. The test therefore compares the third number divided by 3 with 33, so only a
			' third number of 99 takes this branch and any other value takes the Chr branch.
			If CInt(parts(i + 2)) / CInt(pi) / Year(Now) * Year(Now) = 11 * CInt(pi) * Month(Now) / Month(Now) Then
				' This branch adds 255 to the base before multiplying, and ChrW turns the product
				' into a UTF-16 character. For example, base 10 with an odd second number gives
				' ChrW(265).
				result &= ChrW(CInt(CDbl(parts(i)) + 255) * Multiplier(CInt(parts(i + 1))))
			Else
				' The other branch multiplies the base by 1 or 2 and turns the product into a
				' character with Chr, which maps codes above 127 through the system's ANSI code
				' page. For example, base 50 with second number 6 gives Chr(100).
				result &= Chr(CInt(parts(i)) * Multiplier(CInt(parts(i + 1))))
			End If
		Next
		' The result grows by string concatenation inside the loop, so a longer code costs a new
		' string for each character.
		decoded = result
		Return decoded
	End Function

	''' <summary>
	''' Returns 2 for even values and 1 for odd values.
	''' </summary>
	Public Shared Function Multiplier(ByVal value As Integer) As Integer
		' value / 2 is floating-point division, so it equals its rounded integer only for even
		' values. For 4 the test is 2 = 2 and the result is 2; for 3 it is 1.5 against CInt's 2
		' and the result is 1. Zero counts as even.
		Dim result As Integer = CInt(IIf(value / 2 = CInt(value / 2), 2, 1))
		Return result
	End Function

End Class
