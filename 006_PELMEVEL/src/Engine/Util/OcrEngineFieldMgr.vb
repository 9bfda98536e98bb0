Imports System.Globalization
Imports System.Text

Imports PELMEVEL.OcrResults
Imports PELMEVEL.Util
Imports PELMEVEL.Wrapper

Namespace Engine.Util
''' <summary>
''' Declared MustInherit, so it is used through a derived class. This class itself holds no state
''' between calls.
''' </summary>
Public MustInherit Class OcrEngineFieldMgr

#Region "Enum"
    ''' <summary>
    ''' Used to specify the decimal type.
    ''' </summary>
    Public Enum OcrDocumentDecimalType
        ''' <summary>
        ''' Unknown comes only from _getDecimalType, for a character that is neither a dot nor a
        ''' comma. GetDecimalType never returns it and falls back to Dot instead.
        ''' </summary>
        Unknown = -1
        Comma = 0
        ''' <summary>
        ''' European has the same value 0 as Comma, so the two names compare equal. The code itself
        ''' only ever returns Comma.
        ''' </summary>
        European = 0
        ''' <summary>
        ''' Dot is also the fallback that GetDecimalType returns when it finds no separator near the
        ''' end of a value.
        ''' </summary>
        Dot = 1
    End Enum
#End Region

    ''' <summary>
    ''' Cleanup recognized text based on field's DataType.
    ''' </summary>
    ''' <param name="_field">Field to be cleaned.</param>
    ''' <param name="_dataType">Field data type.</param>
    ''' <returns></returns>
    Public Function CleanupField(ByVal _field As String, ByVal _dataType As OcrEngineResultFieldDataType) As String
        ' Without a language the Dutch document language is used, which gives nl-NL from
        ' GetCultureInfo for the date checks.
        Return CleanupField(_field, _dataType, Defines.DocumentLanguage.dlNetherlands)
    End Function

    ''' <summary>
    ''' Cleanup recognized text based on field's DataType.
    ''' </summary>
    ''' <param name="_field">Field to be cleaned.</param>
    ''' <param name="_dataType">Field data type.</param>
    ''' <param name="obLang">Document language</param>
    ''' <returns></returns>
    Public Function CleanupField(ByVal _field As String, ByVal _dataType As OcrEngineResultFieldDataType, ByVal obLang As PELMEVEL.Wrapper.Defines.DocumentLanguage) As String
        ' The culture is used only in the date branch, where IsDate tries it before falling back
        ' to nl-NL, en-US and fr-FR. Passing True lets the current user's overridden regional
        ' settings apply when the culture matches the system one.
        Dim culture As CultureInfo = GetCultureInfo(obLang, True)

        ' Three passes are needed because one Replace call does not re-scan its own output. For
        ' example, four spaces become two after the first pass and one after the second. This
        ' spacing cleanup runs for every data type, including types that the Select below does not
        ' handle.
        For i As Integer = 0 To 2
            ' replace double spaces by a single one
            _field = _field.Replace("  ", " ")
            ' Signs, slashes, brackets, dots and commas are joined to their neighbours. For
            ' example, "12 , 50" first becomes "12 ,50" and then "12,50". The space is removed on
            ' both sides of dashes, slashes, dots and commas, but only after a plus sign, only
            ' before an opening bracket, and on both sides of a closing bracket.
            _field = _field.Replace("+ ", "+")
            _field = _field.Replace("- ", "-")
            _field = _field.Replace(" -", "-")
            _field = _field.Replace("/ ", "/")
            _field = _field.Replace(" /", "/")
            _field = _field.Replace(" (", "(")
            _field = _field.Replace(" )", ")")
            _field = _field.Replace(") ", ")")
            _field = _field.Replace(". ", ".")
            _field = _field.Replace(" .", ".")
            _field = _field.Replace(", ", ",")
            _field = _field.Replace(" ,", ",")
        Next


        ' Any exception in the type-specific part is swallowed, and the field is returned as far
        ' as it was cleaned, so callers may receive a partly cleaned value.
        Try
            ' Data types that are not listed here get only the spacing cleanup above.
            Select Case _dataType
                ' Text fields: common misreads are mapped first. A pipe and an opening square
                ' bracket become a lowercase l and a question mark becomes zero, while semicolons,
                ' underscores and double dots are removed.
                Case OcrEngineResultFieldDataType.ftString
                    '----------------CleanUp String Result------------------------------
                    _field = _field.Replace("|", "l")
                    _field = _field.Replace("[", "l")
                    _field = _field.Replace("?", "0")
                    _field = _field.Replace(";", "")
                    _field = _field.Replace("_", "")
                    ' Pairs of dots are removed outright. Three dots leave a single dot, because
                    ' Replace works from left to right without overlapping matches.
                    _field = _field.Replace("..", "")

                    ' Only in values shorter than three characters is an exclamation mark read as
                    ' the digit one, so "1!" becomes "11". Longer text keeps the mark as
                    ' punctuation.
                    If _field.Length < 3 Then
                        _field = _field.Replace("!", "1")
                    End If

                    ' If the value is at least 75 percent numeric once character &H7F is ignored,
                    ' that character is taken as a decimal point and replaced by a dot. In text
                    ' that is not mostly numeric it is left alone.
                    If Me.IsNumeric(_field.Replace(Convert.ToChar(&H7F), ""), 75) Then
                        _field = _field.Replace(Convert.ToChar(&H7F), ".")
                    End If

                    ' At least 80 percent of the characters must be something other than ^, ~ or
                    ' #, counted after IsText has stripped spaces, quotes, commas, dots and
                    ' slashes; otherwise the field is blanked. Underscores were already removed
                    ' above, so they no longer count against the value.
                    If Me.IsText(_field, 80) Then

                        Dim _words As String = _field
                        Dim _correctWords As New StringBuilder

                        ' Cleanup...
                        For intCounter = 0 To _words.Length - 1
                            ' The result is rebuilt one character at a time and drops _, ^, ~ and
                            ' #. Appending an empty string adds nothing.
                            If _words.Chars(intCounter) = "_" _
                       OrElse _words.Chars(intCounter) = "^" _
                       OrElse _words.Chars(intCounter) = "~" _
                       OrElse _words.Chars(intCounter) = "#" Then
                                _correctWords.Append("")
                            Else
                                _correctWords.Append(_words.Chars(intCounter))
                            End If
                        Next

                        _field = _correctWords.ToString()
                    Else
                        ' A value that fails the text test becomes empty instead of being kept as
                        ' it is.
                        _field = ""
                    End If

                ' Currency, percentage and numeric values share one path. The steps are: remove
                ' currency words and colons, reject values that start with a separator, check the
                ' numeric share, map look-alike letters to digits, keep only digits and a single
                ' decimal mark, and convert with GetDecimalValue. The decimal that comes back is
                ' returned as text.
                Case OcrEngineResultFieldDataType.ftCurrency, OcrEngineResultFieldDataType.ftPercentage _
                , OcrEngineResultFieldDataType.ftNumeric

                    '----------------CleanUp Numeric Result------------------------------
                    _field = _field.ToUpper.Replace(":", "")

                    ' Everything from the first "EU" onward is cut off. "12,50 EUR" becomes "12,50
                    ' ", while "EUR 12,50" becomes empty and ends as an empty result after the
                    ' numeric check below.
                    Dim iPos As Integer = _field.IndexOf("EU")
                    If iPos <> -1 Then
                        _field = _field.Substring(0, iPos)
                    End If

                    ' USD is removed before US so that no stray D is left behind. For example,
                    ' "USD 10" becomes " 10" and then "10" after Trim.
                    _field = _field.Replace("EUR", "")
                    _field = _field.Replace("USD", "")
                    _field = _field.Replace("EU", "")
                    _field = _field.Replace("US", "")
                    _field = _field.Trim()

                    ' A value whose first character is a dot, a comma or a tilde is treated as
                    ' unreadable and emptied, so ",50" gives an empty result. IsNumeric then fails
                    ' on the empty string.
                    iPos = _field.IndexOf(".")
                    If iPos = 0 Then
                        _field = ""
                    End If

                    iPos = _field.IndexOf(",")
                    If iPos = 0 Then
                        _field = ""
                    End If

                    iPos = _field.IndexOf("~")
                    If iPos = 0 Then
                        _field = ""
                    End If

                    ' A percent sign is allowed only among the last three positions. In "12,5%"
                    ' (length 5, sign at index 4) the test 4 < 2 fails and the value stays. In
                    ' "%12,50" the sign sits at 0, which is below 3, so the value is emptied. The
                    ' sign itself is removed afterwards.
                    iPos = _field.IndexOf("%")
                    If iPos <> -1 Then
                        If iPos < _field.Length - 3 Then
                            _field = ""
                        End If
                    End If
                    _field = _field.Replace("%", "")

                    ' At least 75 percent of the remaining characters must count as numeric in
                    ' IsNumeric, that is digits, a leading or trailing minus, and O read as zero;
                    ' otherwise the result is empty.
                    If Me.IsNumeric(_field, 75) Then

                        ' The pair "(2" is removed as a unit before closing brackets are, so a
                        ' reading such as "(2)" disappears entirely. A lone opening bracket is
                        ' left for the character filter below.
                        _field = _field.Replace("(2", "")
                        _field = _field.Replace(")", "")
                        _field = _field.Replace("+", "")
                        _field = _field.Replace("?", "")
                        _field = _field.Replace("€", "")
                        _field = _field.Replace(":", "")

                        _field = _field.Replace("L", "1")
                        _field = _field.Replace("|", "1")
                        _field = _field.Replace("]", "1")
                        _field = _field.Replace("I", "1")

                        _field = _field.Replace("O", "0")
                        _field = _field.Replace("G", "0")

                        _field = _field.Replace("Z", "2")
                        _field = _field.Replace("z", "2")

                        _field = _field.Replace("S", "5")
                        _field = _field.Replace("s", "5")

                        _field = _field.Replace("B", "8")

                        _field = _field.Replace("?", ",")
                        _field = _field.Replace(" ,", ",")
                        _field = _field.Replace(" .", ".")
                        ' Remaining spaces become commas, so "1 234" turns into "1,234" before the
                        ' character filter and the single-decimal-mark pass below.
                        _field = _field.Replace(" ", ",")

                        Dim buildValue As String = _field.Trim()
                        Dim strValue As New StringBuilder

                        For intCounter = 0 To buildValue.Length - 1
                            If Char.IsDigit(buildValue.Chars(intCounter)) Then
                                strValue.Append(buildValue.Chars(intCounter))
                            ElseIf buildValue.Chars(intCounter) = "~" _
                                   OrElse buildValue.Chars(intCounter) = ChrW(&H7F) _
                                   OrElse buildValue.Chars(intCounter) = "_" Then
                                strValue.Append(".")
                            Else
                                ' The I/t rule applies only from the second character on, because
                                ' index 0 has no previous character to test.
                                If intCounter >= 1 AndAlso intCounter < buildValue.Length Then
                                    If buildValue.Chars(intCounter) = "I" _
                                OrElse buildValue.Chars(intCounter) = "t" Then

                                        ' A t directly after a digit is read as 1, so "2t5"
                                        ' becomes "215". A t after anything else is dropped.
                                        If Char.IsDigit(buildValue.Chars(intCounter - 1)) Then
                                            strValue.Append("1")
                                        Else
                                            strValue.Append("")
                                        End If

                                        Continue For
                                    End If
                                End If

                                If buildValue.Chars(intCounter) = "." _
                            OrElse buildValue.Chars(intCounter) = "," Then
                                    strValue.Append(".")
                                Else
                                    strValue.Append("")
                                End If
                            End If
                        Next
                        ' Remove the trailing separators and the leading non-digits
                        If strValue.Length > 1 Then
                            ' Trailing dots are stripped first and then leading non-digits, so
                            ' ".12.50." ends as "12.50". This runs only when at least two
                            ' characters were kept, so a lone "." passes through unchanged.
                            While strValue.Chars(strValue.Length - 1) = "." OrElse strValue.Chars(strValue.Length - 1) = ","
                                strValue.Remove(strValue.Length - 1, 1)
                                ' The loop exits once the builder is empty, because reading Chars
                                ' on an empty StringBuilder would throw.
                                If strValue.Length = 0 Then Exit While
                            End While

                            If strValue.Length > 0 Then
                                ' Only dots can come before the first digit at this point, since
                                ' the filter keeps nothing else. The loop stops when the builder
                                ' becomes empty.
                                While Not Char.IsDigit(strValue.Chars(0))
                                    strValue.Remove(0, 1)
                                    If Not strValue.Length > 0 Then Exit While
                                End While
                            End If
                        End If

                        ' Build cleaned result
                        buildValue = strValue.ToString()

                        '' Set to default "0" value when empty string
                        If buildValue = "" Then
                            ' An empty result gets "0" appended to the builder. buildValue stays
                            ' empty, so the loop below does nothing and GetDecimalValue receives
                            ' "0".
                            strValue.Append("0")
                        End If

                        ' Walking from the right, the first separator found is kept as the decimal
                        ' mark and every separator to its left is removed as a thousands mark. For
                        ' example, "1.234.56" becomes "1234.56". Removing by index works because
                        ' the walk runs from the end, so positions not yet visited do not shift.
                        Dim foundDecimalMark As Boolean = False

                        For intCounter = buildValue.Length - 1 To 0 Step -1
                            If Not Char.IsDigit(buildValue.Chars(intCounter)) _
                            Then
                                '' --> 1 000
                                If buildValue.Chars(intCounter) = "." _
                             OrElse buildValue.Chars(intCounter) = "," Then
                                    '' First separator is a decimal mark.
                                    If Not foundDecimalMark Then
                                        foundDecimalMark = True
                                        Continue For
                                    End If
                                End If

                                strValue.Remove(intCounter, 1)
                            End If
                        Next

                        ' The string now holds only digits and at most one dot, so GetDecimalType
                        ' falls to Dot and the value is parsed with en-US. Decimal.ToString
                        ' formats with the current thread culture, so the separator in the
                        ' returned text depends on the running machine, not on the document.
                        _field = GetDecimalValue(strValue.ToString()).ToString
                    Else
                        _field = ""
                    End If

                ' Dates: the value is lower-cased, month names with a zero misread for o are
                ' repaired, and filler words and punctuation are removed. A mostly numeric value
                ' is then laid out again as day-month-year or year-month-day, and a final IsDate
                ' check blanks anything it does not accept.
                Case OcrEngineResultFieldDataType.ftDate
                    '----------------CleanUp Date Result------------------------------
                    _field = _field.ToLower.Replace("0ct", "oct")
                    ' Order matters: "0ct" is replaced first, so "0ct0ber" becomes "oct0ber" and
                    ' then "october".
                    _field = _field.ToLower.Replace("oct0ber", "october")
                    _field = _field.ToLower.Replace("n0v", "nov")
                    _field = _field.ToLower.Replace("maa~", "maart")

                    ' The words van and issue are removed wherever they appear, including inside
                    ' other words.
                    _field = _field.Replace("van", "")
                    _field = _field.Replace("issue", "")
                    _field = _field.Replace("issue:", "")
                    _field = _field.Replace("(", "")
                    _field = _field.Replace(",", "")
                    _field = _field.Replace("'", "")
                    _field = _field.Replace("~", "")
                    _field = _field.Replace(":", "")
                    _field = _field.Replace("*", "")
                    _field = _field.Replace("_", "")
                    ' Dots are removed, so "12.05.2007" becomes "12052007", which the
                    ' eight-character rule below rebuilds with dashes.
                    _field = _field.Replace(".", "")
                    _field = _field.Replace("?", "")
                    _field = _field.Replace(",", "")
                    ' Line feeds (character &HA) are removed, so values split over two lines
                    ' become one.
                    _field = _field.Replace(Convert.ToChar(&HA), "")
                    _field = _field.Replace("Z", "2")
                    _field = _field.Replace("O", "0")
                    _field = _field.Replace(".", "-")

                    ' The digit mappings work on a copy and are applied only when the value is at
                    ' least 75 percent numeric.
                    Dim _replValue As String = _field

                    If Me.IsNumeric(_replValue, 75) Then

                        ' Spaces go first, so "12 05 2007" becomes the eight-digit "12052007".
                        ' Then look-alike characters are mapped to digits: ! and t to 1, g to 9, z
                        ' to 2 and o to 0.
                        _replValue = _replValue.Replace(" ", "")
                        _replValue = _replValue.Replace("!", "1")
                        _replValue = _replValue.Replace("Z", "2")
                        _replValue = _replValue.Replace("G", "0")
                        _replValue = _replValue.Replace("g", "9")
                        _replValue = _replValue.Replace("z", "2")
                        _replValue = _replValue.Replace("S", "5")
                        _replValue = _replValue.Replace("o", "0")
                        _replValue = _replValue.Replace("O", "0")
                        _replValue = _replValue.Replace("I", "1")
                        _replValue = _replValue.Replace("t", "1")

                        _field = _replValue

                        ' The value is laid out again only when the cleaned text is not yet a date
                        ' in the document culture or in any fallback culture.
                        If Not Me.IsDate(_field, culture) Then

                            ' For 8- or 10-character values, index 2 is replaced by a slash when
                            ' it is a digit and index 5 is not, and index 5 is replaced when the
                            ' reverse holds. Slashes and dashes are then removed, so the net
                            ' effect is that the character at that position is dropped.
                            If _replValue.Length = 10 OrElse _replValue.Length = 8 Then
                                Dim formatValues As New StringBuilder
                                For intTel = 0 To _replValue.Length - 1
                                    If intTel = 2 AndAlso Char.IsDigit(_replValue.Chars(2)) _
                                AndAlso Not Char.IsDigit(_replValue.Chars(5)) Then
                                        formatValues.Append("/")
                                    ElseIf intTel = 5 AndAlso Not Char.IsDigit(_replValue.Chars(2)) AndAlso Char.IsDigit(_replValue.Chars(5)) Then
                                        formatValues.Append("/")
                                    Else
                                        formatValues.Append(_replValue.Chars(intTel))
                                    End If
                                Next
                                _replValue = formatValues.ToString()
                            End If
                            _replValue = _replValue.Replace("/", "")
                            _replValue = _replValue.Replace("-", "")
                            '10 / 07 - 0029
                            '10   07   0029
                            ' 2004 0729

                            If _replValue.Length = 8 Then
                                ' _tempValue is the last four characters, with a "&H7F followed by
                                ' 0" pair read as "20". It becomes the year when the value is
                                ' taken as day-month-year.
                                Dim _tempValue As String = _replValue.Substring(4, 4).Replace(Convert.ToChar(&H7F) & "0", "20")

                                ' When characters 4 and 5 read "20", the value is taken as day and
                                ' month followed by the year, so "ddmm20yy" becomes "dd-mm-20yy".
                                ' Otherwise the first four digits are taken as the year, followed
                                ' by two-digit groups at positions 4 and 6.
                                If _replValue.Substring(4, 2) <> "20" Then    'dd mm yyyy OR yyyy dd mm
                                    ' For example, "2004/07-29" loses its slash and dash and
                                    ' becomes "20040729". It has "07" at positions 4 and 5, so it
                                    ' becomes "2004-07-29".
                                    _field = _replValue.Substring(0, 4) & "-" & _replValue.Substring(4, 2) & "-" & _replValue.Substring(6, 2)
                                Else                                     'dd mm yyyy OR dd mm  yyyy
                                    ' For example, "29072004" has "20" at positions 4 and 5, so it
                                    ' becomes "29-07-2004".
                                    _field = _replValue.Substring(0, 2) & "-" & _replValue.Substring(2, 2) & "-" & _tempValue
                                End If

                            ElseIf _replValue.Length = 6 Then
                                ' Six characters are split into three pairs, so "290704" becomes
                                ' "29-07-04".
                                _field = _replValue.Substring(0, 2) & "-" & _replValue.Substring(2, 2) & "-" & _replValue.Substring(4, 2)
                            Else
                                ' Any other length, for example seven digits, is kept without
                                ' separators and is judged by the final IsDate check.
                                _field = _replValue
                            End If

                            ' Leftover &H7F characters are read as zero at this point.
                            _field = _field.Replace(Convert.ToChar(&H7F), "0")
                        End If
                    Else
                        ' A value that is less than 75 percent numeric, such as "29 july 2004", is
                        ' kept unchanged only if it has at least six characters and at least three
                        ' digits. Shorter values, or values with fewer digits, are emptied.
                        If _field.Length < 6 Then
                            _field = ""
                        Else
                            Dim numCounter As Integer = 0
                            Dim _tempValue As String = _field.Trim()
                            For intCounter = 0 To _tempValue.Length - 1
                                If Char.IsDigit(_tempValue.Chars(intCounter)) Then
                                    numCounter += 1
                                End If
                            Next

                            If numCounter < 3 Then
                                _field = ""
                            End If
                        End If
                    End If

                    ' Whatever was built must pass IsDate, in the document culture or a fallback
                    ' culture and within the accepted date range; otherwise the field becomes
                    ' empty. An empty value skips this check.
                    If _field <> "" AndAlso Not Me.IsDate(_field, culture) Then
                        _field = ""
                    End If
            End Select
        Catch
        End Try

        ' For numeric types the returned text is the decimal's text, not the digits as read.
        Return _field
    End Function

    ''' <summary>
    ''' Check if a field is suspected of OCR errors.
    ''' </summary>
    ''' <param name="_OcrValue">String value recognized by the ocr engine.</param>
    ''' <param name="_Value">Original value that user enter.</param>
    ''' <param name="_dataType">Datatype of field.</param>
    ''' <returns></returns>
    Public Function IsFieldSuspect(ByVal _OcrValue As String, ByVal _Value As String, ByVal _dataType As OcrEngineResultFieldDataType) As Boolean
        ' Applies a lighter form of the CleanupField rules to the OCR value only. The field is
        ' suspect whenever the result differs from the user's value in a plain, case-sensitive
        ' string comparison. Exceptions are swallowed, and the comparison then uses the OCR value
        ' as far as it was cleaned.
        Try
            Select Case _dataType
                Case OcrEngineResultFieldDataType.ftString
                    _OcrValue = _OcrValue.Replace("|", "l")
                    _OcrValue = _OcrValue.Replace("[", "l")
                    _OcrValue = _OcrValue.Replace("?", "0")
                    _OcrValue = _OcrValue.Replace(";", "")
                    ' Unlike CleanupField, this removes dots, and for text fields the user's value
                    ' is compared without any change.
                    _OcrValue = _OcrValue.Replace(".", "")

                    Dim _words As String = _OcrValue
                    Dim _correctWords As New StringBuilder

                    ' Cleanup...
                    For intCounter = 0 To _words.Length - 1
                        ' Keeps letters, digits, whitespace and punctuation. It drops symbols such
                        ' as ~, ^ and $, which Char.IsPunctuation does not cover, but it keeps #
                        ' and _, which it does.
                        If Char.IsLetterOrDigit(_words.Chars(intCounter)) _
                            OrElse Char.IsWhiteSpace(_words.Chars(intCounter)) _
                            OrElse Char.IsPunctuation(_words.Chars(intCounter)) _
                       Then
                            _correctWords.Append(_words.Chars(intCounter))
                        Else
                            _correctWords.Append("")
                        End If
                    Next

                    _OcrValue = _correctWords.ToString()

                Case OcrEngineResultFieldDataType.ftCurrency, OcrEngineResultFieldDataType.ftPercentage _
                , OcrEngineResultFieldDataType.ftNumeric

                    ' Percent signs and both separators are removed from the OCR value, and
                    ' separators are also removed from the user's value below, so "1.234,50" and
                    ' "123450" compare equal.
                    _OcrValue = _OcrValue.Replace("%", "")
                    _OcrValue = _OcrValue.Replace("(2", "")
                    _OcrValue = _OcrValue.Replace("+", "")
                    _OcrValue = _OcrValue.Replace("?", "")
                    _OcrValue = _OcrValue.Replace("€", "")
                    _OcrValue = _OcrValue.Replace(":", "")

                    _OcrValue = _OcrValue.Trim()

                    _OcrValue = _OcrValue.Replace(".", "")
                    _OcrValue = _OcrValue.Replace(",", "")

                    'Here, we know that the ocr field has extra characters. We can trim those characters if the ocr field is not long.
                    'For example, 20 % will be recognized as -2(.

                    ' First remove all inital dodgy chars.
                    Dim buildValue As String = _OcrValue.Trim()

                    ' Everything before the first digit is cut off. If there is no digit, the
                    ' value stays as it was after the trim above.
                    For intCounter = 0 To buildValue.Length - 1
                        If Char.IsDigit(buildValue.Chars(intCounter)) Then
                            _OcrValue = buildValue.Substring(intCounter)
                            Exit For
                        End If
                    Next

                    'Secondly remove all dodgy chars coming after a valid number.

                    buildValue = _OcrValue.Trim()

                    Dim ValidNumber As Boolean = True

                    ' The scan runs back from the end. It stops at the last digit and keeps
                    ' everything up to it, but if it meets ~, (, ), /, o or \ first it keeps the
                    ' value up to and including that character. Index 0 is never visited. For
                    ' example, "20ab" becomes "20", while "20(" stays "20(".
                    For intCounter = buildValue.Length - 1 To 1 Step -1
                        If Char.IsDigit(buildValue.Chars(intCounter)) Then
                            _OcrValue = buildValue.Substring(0, intCounter + 1)
                            Exit For
                        Else
                            If buildValue.Chars(intCounter) = "~" OrElse buildValue.Chars(intCounter) = "(" OrElse buildValue.Chars(intCounter) = ")" _
                                OrElse buildValue.Chars(intCounter) = "/" OrElse buildValue.Chars(intCounter) = "o" OrElse buildValue.Chars(intCounter) = "\" Then
                                ValidNumber = False
                            End If
                            If Not ValidNumber Then
                                _OcrValue = buildValue.Substring(0, intCounter + 1)
                                Exit For
                            End If
                        End If

                    Next
                    ' Only separators are removed from the user's value, so any other character
                    ' left in the OCR value makes the field suspect.
                    _Value = _Value.Replace(".", "")
                    _Value = _Value.Replace(",", "")

                ' The OCR date gets the same repairs as in CleanupField, plus "et" read as 6. The
                ' user's value is not changed, so any difference in separators or spaces makes the
                ' field suspect.
                Case OcrEngineResultFieldDataType.ftDate
                    _OcrValue = _OcrValue.ToLower.Replace("0ct", "oct")
                    _OcrValue = _OcrValue.ToLower.Replace("oct0ber", "october")
                    _OcrValue = _OcrValue.ToLower.Replace("n0v", "nov")
                    _OcrValue = _OcrValue.ToLower.Replace("maa~", "maart")

                    _OcrValue = _OcrValue.Replace("(", "")
                    _OcrValue = _OcrValue.Replace(",", "")
                    _OcrValue = _OcrValue.Replace("'", "")
                    _OcrValue = _OcrValue.Replace("~", "")
                    _OcrValue = _OcrValue.Replace(":", "")
                    _OcrValue = _OcrValue.Replace("*", "")
                    _OcrValue = _OcrValue.Replace("_", "")
                    _OcrValue = _OcrValue.Replace(".", "")
                    _OcrValue = _OcrValue.Replace("?", "")
                    _OcrValue = _OcrValue.Replace(",", "")
                    _OcrValue = _OcrValue.Replace(Convert.ToChar(&HA), "")

                    _OcrValue = _OcrValue.Replace("Z", "2")
                    _OcrValue = _OcrValue.Replace("O", "0")
                    _OcrValue = _OcrValue.Replace("et", "6")
                    _OcrValue = _OcrValue.Replace(".", "-")

            End Select
        Catch

        End Try

        'Determine whether the OCR value is suspicious by comparing with the user-input value.
        Return (_Value <> _OcrValue)

    End Function

    ''' <summary>
    ''' Returns if a Text value is valid according to 1 value of a grid.
    ''' </summary>
    ''' <param name="_valText">Text value to verify.</param>
    ''' <param name="_perc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function IsText(ByVal _valText As String, ByVal _perc As Integer) As Boolean


        ' Spaces, quotes, commas, dots and both slashes are ignored, and ! counts as 1, before the
        ' share is measured. An empty remainder is not text.
        _valText = _valText.Replace(" ", "")
        _valText = _valText.Replace("'", "")
        _valText = _valText.Replace(",", "")
        _valText = _valText.Replace(".", "")
        _valText = _valText.Replace("/", "")
        _valText = _valText.Replace("\", "")
        _valText = _valText.Replace("!", "1")
        _valText = _valText.Trim()

        If _valText.Length = 0 Then
            Return False
        End If

        ' Every character except _, ^, ~ and # counts as good, so letters, digits and other
        ' symbols all raise the share.
        Dim numCounter As Integer = 0
        For intCounter = 0 To _valText.Length - 1
            If Not _valText.Chars(intCounter) = "_" _
                AndAlso Not _valText.Chars(intCounter) = "^" _
                AndAlso Not _valText.Chars(intCounter) = "~" _
                AndAlso Not _valText.Chars(intCounter) = "#" Then
                numCounter += 1
            End If
        Next

        ' The share is rounded to two decimals. For example, 4 good characters out of 5 gives
        ' 80.00, which passes a threshold of 80, while 3 out of 4 gives 75.00 and fails it.
        Dim perc As Decimal = Math.Round(Convert.ToDecimal(numCounter) / Convert.ToDecimal(_valText.Length) * 100, 2, MidpointRounding.AwayFromZero)

        If perc >= _perc Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns if a letter value is valid according to 1 value of a grid.
    ''' </summary>
    ''' <param name="_val">Value to verify</param>
    ''' <param name="_perc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function IsLetters(ByVal _val As String, ByVal _perc As Integer) As Boolean

        '-Clean up field
        _val = _val.Replace(" ", "")
        ' A fixed list of punctuation and symbols is removed before measuring, so the share is
        ' letters divided by the letters, digits and unlisted characters that remain.
        _val = _val.Replace("_", "")
        _val = _val.Replace(".", "")
        _val = _val.Replace(",", "")
        _val = _val.Replace(";", "")
        _val = _val.Replace("/", "")
        _val = _val.Replace("\", "")
        _val = _val.Replace("-", "")
        _val = _val.Replace("*", "")
        _val = _val.Replace("%", "")
        _val = _val.Replace("'", "")
        _val = _val.Replace("+", "")
        _val = _val.Replace("=", "")
        _val = _val.Replace("&", "")
        _val = _val.Replace("#", "")
        _val = _val.Replace("&", "")
        _val = _val.Replace("(", "")
        _val = _val.Replace(")", "")
        _val = _val.Replace("?", "")
        _val = _val.Replace(">", "")
        _val = _val.Replace("<", "")
        _val = _val.Replace("|", "")
        _val = _val.Replace("~", "")
        _val = _val.Replace("`", "")
        _val = _val.Replace("@", "")
        _val = _val.Replace(":", "")

        ' A value that is empty, or made only of removed characters, is not letters.
        If _val.Length = 0 Then
            Return False
        End If

        '-Check Number of letters
        Dim numCounter As Integer = 0
        For intCounter = 0 To _val.Length - 1
            If Char.IsLetter(_val.Chars(intCounter)) Then numCounter += 1
        Next

        ' For example, "AB12" has 2 letters out of 4, which is 50.00 percent. At a threshold of
        ' 100 only values made entirely of letters pass, and a lone "-" fails because it is
        ' removed above and leaves nothing.
        Dim perc As Decimal = Math.Round(Convert.ToDecimal(numCounter) / Convert.ToDecimal(_val.Length) * 100, 2, MidpointRounding.AwayFromZero)
        '-Return flag if value is valid
        If perc >= _perc Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns the value without the letters and punctations
    ''' </summary>
    ''' <param name="sValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RemoveLetters(ByVal sValue As String) As String
        ' Keeps digits, whitespace and symbols such as + or €, and drops letters and punctuation,
        ' which includes dots, commas, dashes and brackets. For example, "EUR 1.234,50" gives "
        ' 123450".
        Dim cleaner As New StringBuilder

        For intCounter = 0 To sValue.Length - 1
            If Not Char.IsLetter(sValue.Chars(intCounter)) AndAlso Not Char.IsPunctuation(sValue.Chars(intCounter)) Then
                cleaner.Append(sValue.Chars(intCounter))
            End If
        Next

        Return cleaner.ToString()
    End Function

    ''' <summary>
    ''' Returns if a numeric value is valid according to 1 value of a grid
    ''' </summary>
    ''' <param name="_valnbr">Value to verify</param>
    ''' <param name="_perc">Percentage level acceptance</param>
    ''' Enhancement E143 - Numeric values containing letters(IO,OI,lO,Ol) should be considered as numeric
    ''' Add Replace("O",0) before replacing with ""
    ''' <returns></returns>
    ''' <remarks>
    ''' If Value is UT FACTUUR the return is that value is not numeric
    ''' If Value is 12345,78 then the return value is numeric
    ''' </remarks>
    Public Function IsNumeric(ByVal _valnbr As String, ByVal _perc As Integer) As Boolean

        '-Check for ",?01/03/2002" invalid case
        '-"18.69 4.32" invalid case
        '-"af van/van Rekening Vorig saldo Datum" invalid case

        _valnbr = _valnbr.Replace("EURO", "")
        ' EURO is removed before EUR, and EUR before EU, so no partial letters are left. These
        ' removals are case-sensitive, so a lowercase "eur" stays and counts against the numeric
        ' share.
        _valnbr = _valnbr.Replace("ELIR", "") 'Recognized EUR in Turkish OCR as ELIR and is causes deposit reject problem
        _valnbr = _valnbr.Replace("EUR", "")
        _valnbr = _valnbr.Replace("USD", "")
        _valnbr = _valnbr.Replace("EU", "")
        _valnbr = _valnbr.Replace("€", "")

        ' A tilde before a separator becomes "xx", two non-numeric characters, so "~,50" is
        ' measured as "xx50" and scores 50 percent.
        _valnbr = _valnbr.Replace("~,", "xx")
        _valnbr = _valnbr.Replace("~.", "xx")

        '-Eliminate all non-numeric characters
        _valnbr = _valnbr.Replace(" ", "")
        ' Spaces, quotes, separators and percent signs are removed and O is read as zero before
        ' counting. So "12.345,67" is measured as "1234567", and a value made only of separators
        ' is rejected as empty.
        _valnbr = _valnbr.Replace("'", "")
        _valnbr = _valnbr.Replace(",", "")
        _valnbr = _valnbr.Replace(".", "")
        _valnbr = _valnbr.Replace("%", "")
        _valnbr = _valnbr.Replace("O", "0") 'E143
        _valnbr = _valnbr.Trim()
        If _valnbr.Length = 0 Then
            Return False
        End If

        Dim numCounter As Integer = 0
        For intCounter = 0 To _valnbr.Length - 1
            If Char.IsDigit(_valnbr.Chars(intCounter)) Then
                numCounter += 1
            Else
                ' A minus counts as numeric only as the first or last character. "-120" and "120-"
                ' are fully numeric, while "12-05" scores 4 out of 5, which is 80 percent.
                If _valnbr.Chars(intCounter) = Convert.ToChar("-") Then
                    If intCounter = 0 OrElse intCounter = _valnbr.Length - 1 Then
                        '-Valid case
                        numCounter += 1
                        Continue For
                    End If
                End If

                If _valnbr.Chars(intCounter) = Convert.ToChar(".") _
                OrElse _valnbr.Chars(intCounter) = Convert.ToChar(",") _
                    Then
                    numCounter += 1
                End If
            End If
        Next

        '-Calculate percentage of acceptance
        Dim perc As Decimal = Math.Round(Convert.ToDecimal(numCounter) / Convert.ToDecimal(_valnbr.Length) * 100, 2, MidpointRounding.AwayFromZero)
        '-Check acceptance flag
        If perc >= _perc Then
            ' For example, "12 345A" is measured as "12345A", 5 out of 6 or 83.33 percent, which
            ' passes 75 but fails 90.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Returns if a string contains only digits once separators are removed
    ''' </summary>
    ''' <param name="_valnbr">value to verify</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function IsNumericDate(ByVal _valnbr As String) As Boolean

        ' The value is upper-cased first, so the O to 0 mapping also catches a lowercase o, and Z
        ' is read as 2. Dashes, slashes, dots and spaces are dropped.
        _valnbr = _valnbr.ToUpper
        _valnbr = _valnbr.Replace("-", "")
        _valnbr = _valnbr.Replace("/", "")
        _valnbr = _valnbr.Replace(".", "")
        '-C9409
        _valnbr = _valnbr.Replace(" ", "")
        _valnbr = _valnbr.Replace("O", "0")
        _valnbr = _valnbr.Replace("Z", "2")
        _valnbr = _valnbr.Trim()
        If _valnbr.Length = 0 Then
            Return False
        End If

        Dim numCounter As Integer = 0
        For intCounter = 0 To _valnbr.Length - 1
            If Char.IsDigit(_valnbr.Chars(intCounter)) Then
                numCounter += 1
            End If
        Next

        ' True only if every remaining character is a digit. "12-O5-2OO7" becomes "12052007" and
        ' passes, while "12 mei 2007" keeps letters and fails.
        If numCounter = _valnbr.Length Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Returns number of letters in the string.
    ''' </summary>
    ''' <param name="_valnbr"></param>
    ''' <returns></returns>
    Public Function HasLetters(ByVal _valnbr As String) As Integer
        ' Counts characters for which Char.IsLetter holds, accented letters included. Digits,
        ' spaces and punctuation add nothing.
        Dim numCounter As Integer = 0
        For intCounter = 0 To _valnbr.Length - 1
            If Char.IsLetter(_valnbr.Chars(intCounter)) AndAlso _
               Not _valnbr.Chars(intCounter) = "/" AndAlso _
               Not _valnbr.Chars(intCounter) = "." AndAlso _
               Not _valnbr.Chars(intCounter) = "-" Then
                numCounter += 1
            End If
        Next
        Return numCounter
    End Function

    ''' <summary>
    ''' Returns number of digits in the string.
    ''' </summary>
    ''' <param name="_valnbr"></param>
    ''' <returns></returns>
    Public Function HasDigits(ByVal _valnbr As String) As Integer
        ' Char.IsDigit also accepts decimal digits of other scripts, so the count is not limited
        ' to 0 to 9.
        Dim numCounter As Integer = 0
        For intCounter = 0 To _valnbr.Length - 1
            If Char.IsDigit(_valnbr.Chars(intCounter)) Then
                numCounter += 1
            End If
        Next
        Return numCounter
    End Function

    ''' <summary>
    ''' Estimates a keyword's length range from its words. Letter words add to a running length
    ''' iWordSpace. A word that is not letters sets iMaxLength to the running length, and if it is
    ''' the first word, its characters are counted up to the first digit. Both results come back by
    ''' reference, and iMinLength is never below 1.
    ''' </summary>
    Public Sub getKeywordLength(ByVal sVal As String, ByRef iMinLength As Integer, ByRef iMaxLength As Integer)
        ' Splitting on single spaces turns double spaces into empty words. An empty word fails
        ' IsLetters and is handled like a word that is not letters.
        Dim sWords() As String = sVal.Split(" ")
        Dim iWordSpace As Integer = 0
        Dim iPerc As Integer = 0

        iMaxLength = 0
        iMinLength = 0
        iWordSpace = 0
        For intCounter = 0 To sWords.Length - 1

            ' The letter threshold depends on word length: 75 percent below five characters, 80
            ' for five to nine, and 90 above nine.
            iPerc = 90
            If sWords(intCounter).Length < 5 Then
                iPerc = 75
            End If

            If sWords(intCounter).Length <= 9 AndAlso sWords(intCounter).Length >= 5 Then
                iPerc = 80
            End If

            ' A word that is not letters caps the maximum at the length gathered so far. For
            ' example, "Fact 2004" gives 4 from "Fact".
            If Not Me.IsLetters(sWords(intCounter), iPerc) Then
                If iMaxLength = sWords.Length OrElse iMaxLength < iWordSpace Then
                    iMaxLength = iWordSpace
                End If

                ' When the very first word is not letters, its characters are counted until the
                ' first one that IsNumeric fully accepts and that is not a dash. "Nr123" counts 2,
                ' while a dash is counted because IsNumeric accepts a lone "-".
                If intCounter = 0 Then
                    For iCount = 0 To sWords(intCounter).Length - 1
                        If Me.IsNumeric(sWords(intCounter).Chars(iCount).ToString, 100) Then
                            If sWords(intCounter).Chars(iCount).ToString <> "-" Then
                                Exit For
                            End If
                        End If
                        iWordSpace = iWordSpace + 1
                        iMaxLength = iWordSpace
                    Next
                End If

            Else
                ' A letter word adds its length to the running length, plus one for the space
                ' before it from the second word on.
                iWordSpace = iWordSpace + sWords(intCounter).Length

                If intCounter >= 1 Then
                    iWordSpace = iWordSpace + 1 'space
                End If

                If iMinLength > iWordSpace Then
                    iMinLength = iWordSpace
                End If
            End If
        Next

        ' A small maximum is raised to the full running length. For example, "Invoice Number"
        ' gives 7, then 7 + 6 + 1 = 14, so iMaxLength becomes 14.
        If iMaxLength < 5 Then
            If iMaxLength < iWordSpace Then
                iMaxLength = iWordSpace
            End If
        End If

        If iMinLength <> 0 Then
            If iMinLength > iWordSpace Then
                iMinLength = iWordSpace
            End If
        End If

        ' A minimum still at 0 is turned into 1, so callers always get a positive value.
        If iMinLength = 0 Then
            iMinLength = 1
        End If

    End Sub

    ''' <summary>
    ''' Collects candidate value lengths from the text for a kind of field, matched on the
    ''' lower-cased field name. It walks the text once, gathering runs that start with a digit (or a
    ''' sign for some kinds) and continue through allowed separators, and adds the run's trimmed
    ''' length when the run ends. Date and VAT fields also get the lengths of word triples, and a
    ''' text that is one mixed word adds its own length. Unknown field names reach only that last
    ''' check.
    ''' </summary>
    Public Function getFormatListLength(ByVal sFldName As String, ByVal sVal As String) As ArrayList
        Dim sWords() As String = sVal.Split(" ")
        Dim WordCnt As New ArrayList
        Dim bFirstDigitFound As Boolean = False
        Dim sText As String = ""

        For iX As Integer = 0 To sVal.Length - 1
            Select Case sFldName.ToLower
                ' For amount lists a run starts at a digit or a minus and continues through
                ' digits, dots, commas and spaces, plus % for percentage lists; any other
                ' character closes it. Each closing character adds an entry, so letters before any
                ' number add zero-length entries.
                Case "currency list", "numeric list", "percentage list"
                    If Not bFirstDigitFound Then
                        If Char.IsDigit(sVal.Chars(iX)) OrElse sVal.Chars(iX) = "-" Then
                            bFirstDigitFound = True
                            sText = sVal.Chars(iX).ToString
                            Continue For
                        End If
                    End If

                    If Char.IsDigit(sVal.Chars(iX)) OrElse sVal.Chars(iX) = "." OrElse sVal.Chars(iX) = "," OrElse sVal.Chars(iX) = " " Then
                        sText = sText & sVal.Chars(iX)
                    ElseIf sFldName.ToLower = "percentage list" AndAlso sVal.Chars(iX) = "%" Then
                        sText = sText & sVal.Chars(iX)
                    Else
                        ' For Each Word in the image is, return the character count.
                        WordCnt.Add(sText.Trim().Length)

                        ' The currency length is worked out from the whole text, not from the run.
                        ' For example, "1 234,56 EUR" in a currency list closes its run at E and
                        ' adds 8 and then 8 + 2 = 10, and U and R then add 0 and 2 each.
                        Dim currencyLen As Integer = Me.AddCurrencyLength(sFldName, sVal)

                        If currencyLen <> 0 Then
                            ' Add the number of chars of the amount
                            ' plus the length of the currency symbol.
                            ' For example: 1 234,56 EUR -> length -> 10 + 3 = 13
                            WordCnt.Add(sText.Trim().Length + currencyLen)
                        End If

                        sText = ""
                        bFirstDigitFound = False
                    End If
                ' A date run starts at a digit and continues through digits, dots, dashes,
                ' slashes, pipes and spaces.
                Case "invoice date"
                    If Not bFirstDigitFound AndAlso Char.IsDigit(sVal.Chars(iX)) Then
                        bFirstDigitFound = True
                        sText = sVal.Chars(iX).ToString
                    ElseIf Char.IsDigit(sVal.Chars(iX)) OrElse sVal.Chars(iX) = "." OrElse sVal.Chars(iX) = "-" OrElse sVal.Chars(iX) = "/" OrElse sVal.Chars(iX) = "|" OrElse sVal.Chars(iX) = " " Then
                        sText = sText & sVal.Chars(iX)
                    Else
                        '09/09/2005
                        If sText.Trim().Length >= 6 AndAlso sText.Trim().Length <= 12 Then
                            ' A date run is kept only if it is 6 to 12 characters long after
                            ' trimming. "09/09/2005" adds 10, and letters before a date add
                            ' nothing.
                            WordCnt.Add(sText.Trim().Length)
                        End If
                        sText = ""
                        bFirstDigitFound = False
                    End If
                ' For number fields a run starts at a digit, a plus sign or an opening bracket and
                ' continues through digits, dots, dashes, brackets, slashes and spaces. Any other
                ' character, including letters before the number, adds the current trimmed length,
                ' which may be 0.
                Case "invoice number", "invoice po number", "order number", "customer number", "vat number", "phone/fax number", "account number"
                    If Not bFirstDigitFound Then
                        If Char.IsDigit(sVal.Chars(iX)) OrElse sVal.Chars(iX) = "+" OrElse sVal.Chars(iX) = "(" Then
                            bFirstDigitFound = True
                            sText = sVal.Chars(iX).ToString
                            Continue For
                        End If
                    End If

                    If Char.IsDigit(sVal.Chars(iX)) OrElse sVal.Chars(iX) = "." OrElse sVal.Chars(iX) = "-" OrElse sVal.Chars(iX) = "(" OrElse sVal.Chars(iX) = ")" OrElse sVal.Chars(iX) = "/" OrElse sVal.Chars(iX) = " " Then
                        sText = sText & sVal.Chars(iX)
                    Else
                        WordCnt.Add(sText.Trim().Length)
                        sText = ""
                        bFirstDigitFound = False
                    End If
            End Select
        Next
        ' A run still open at the end of the text is added here if it is not empty; this applies
        ' to every kind of field.
        If sText.Trim().Length > 0 Then
            WordCnt.Add(sText.Trim().Length)
        End If
        Select Case sFldName.ToLower
            ' For dates and VAT numbers, word triples are measured as well, counting the two
            ' spaces. A letter word followed by numbers of up to 3 and up to 4 characters, such as
            ' "july 25 2005", adds 4 + 2 + 4 + 2 = 12.
            Case "invoice date", "vat number"
                Dim j As Integer = 0
                Do While j < sWords.Length
                    If Me.IsLetters(sWords(j), 90) = True Then
                        ' The loop stops when fewer than two words follow, so j + 2 stays inside
                        ' the array.
                        If j + 2 >= sWords.Length Then
                            Exit Do
                        End If
                        If Me.IsNumeric(sWords(j + 1), 90) = True AndAlso sWords(j + 1).Length <= 3 _
                            AndAlso Me.IsNumeric(sWords(j + 2), 90) = True AndAlso sWords(j + 2).Length <= 4 Then
                            Dim rwTotalLength As Integer = sWords(j).Length + sWords(j + 1).Length + sWords(j + 2).Length + 2
                            WordCnt.Add(rwTotalLength)
                            ' After a match, j skips the two words it used, on top of the usual
                            ' step below.
                            j = 2 + j
                        End If
                    End If
                    j += 1
                Loop

                Dim i As Integer = 0
                Do While i < sWords.Length
                    ' The second pattern is a number of up to 2 characters, then a letter word of
                    ' up to 10 and a number of up to 4, such as "25 july 2005", which also adds
                    ' 12.
                    If (Me.IsNumeric(sWords(i), 90) = True AndAlso sWords(i).Length <= 2) Then
                        If i + 2 >= sWords.Length Then
                            Exit Do
                        End If

                        If Me.IsLetters(sWords(i + 1), 90) = True AndAlso sWords(i + 1).Length <= 10 _
                            AndAlso Me.IsNumeric(sWords(i + 2), 90) = True AndAlso sWords(i + 2).Length <= 4 Then
                            Dim rwTotalLength As Integer = sWords(i).Length + sWords(i + 1).Length + sWords(i + 2).Length + 2
                            WordCnt.Add(rwTotalLength)
                            i = 2 + i
                        End If
                    End If
                    i = i + 1
                Loop
        End Select

        '****Invoicedate 11 - 03 - 2005 *****************************************
        'How to Handle:Invoicedate in Ocr value 1 1 - 0 3 - 2 0 0 5 and Sample keyword2b Date
        'Sample Date Format (DD InvoiceDate - MM - YYYY )

        Dim _words() As String = sVal.Split(" ")
        ' A text that is a single word and is neither 90 percent numeric nor 90 percent letters,
        ' such as "A25-B", adds its full length of 5.
        If _words.Length = 1 AndAlso _
            Not Me.IsNumeric(_words(0), 90) AndAlso _
            Not Me.IsLetters(_words(0), 90) Then
            WordCnt.Add(_words(0).Length)
        End If

        Return WordCnt
    End Function

    ' Add the character length of the currency..
    Private Function AddCurrencyLength(ByVal sFldName As String, ByVal sVal As String) As Integer

        ' Only currency lists get an extra length. Other field names return Nothing, which for an
        ' Integer is 0.
        If Not sFldName.ToLower = "currency list" Then
            Return Nothing
        End If

        ' Get the length of the currencey presented in the value.

        Dim result As Integer = Nothing
        Dim currencyValue As String = sVal.ToLower

        ' The codes are checked in a fixed order, and the first one found in the lower-cased text
        ' decides. So a text holding both "eur" and "usd" gets the eur value, and a text with none
        ' of them gets 0.
        If currencyValue.IndexOf("dkk") <> -1 Then
            result = 6
        ElseIf currencyValue.IndexOf("czk") <> -1 Then
            result = 5
        ElseIf currencyValue.IndexOf("chf") <> -1 Then
            result = 4
        ElseIf currencyValue.IndexOf("eur") <> -1 Then
            result = 2
        ElseIf currencyValue.IndexOf("gbp") <> -1 Then
            result = 4
        ElseIf currencyValue.IndexOf("$") <> -1 Then
            result = 2
        ElseIf currencyValue.IndexOf("usd") <> -1 Then
            result = 2
        ElseIf currencyValue.IndexOf("sek") <> -1 Then
            result = 3
        ElseIf currencyValue.IndexOf("nok") <> -1 Then
            result = 3
        End If

        Return result

    End Function

    ''' <summary>
    ''' docWordCount added to check the Text relevancy 
    ''' get the Document word count
    ''' </summary>
    ''' <param name="sVal">Text in the Recognized Area</param>
    ''' <returns>Word Count</returns>
    ''' <remarks>Added to unique DC from V4.3.6.</remarks>
    Public Function getWordCount(ByVal sVal As String) As Integer

        ' Empty or whitespace-only text has zero words.
        If sVal.Trim.Length = 0 Then
            Return 0
        End If

        ' Splits on single spaces and skips the empty pieces that repeated spaces produce, so "a
        ' b" gives three pieces but a count of 2. Tabs are not separators.
        Dim vocr() As String = sVal.Trim.Split(" ")
        Dim iCnt As Integer = 0

        iCnt = 0
        For iNum As Integer = 0 To vocr.Length - 1
            If vocr(iNum).ToString <> "" Then
                iCnt = iCnt + 1
            End If
        Next

        Return iCnt
    End Function

    ''' <summary>
    ''' Purpose    :   docWordCount added to check the Text relevancy
    ''' </summary>
    ''' <param name="sVal">Text in the Recognized Area</param>
    ''' <returns>True when the text has fewer than 17 words</returns>
    ''' <remarks>Added to check unique DC from V4.3.6.</remarks>
    Public Function IsRelevantText(ByVal sVal As String) As Boolean

        If sVal.Trim.Length = 0 Then
            Return False
        End If

        ' Relevance means fewer than 17 words, so 16 words pass and 17 fail. Blank text is never
        ' relevant.
        If Me.getWordCount(sVal) < 17 Then
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Added to implement signature Keyword matching.
    ''' Have a Keyword Letter check for Each Keyword.
    ''' </summary>
    ''' <param name="sVal">The Recognized Text</param>
    ''' <returns>ArrayList of Words with the first letter</returns>
    ''' <remarks>If the Ocr Value of a Keyword igonoring everything except the first character of the following 1, 2, 3 words.</remarks>
    Public Function getFirstLetterWords(ByVal sVal As String) As ArrayList
        ' A list is always returned, and it is empty for blank input.
        Dim fLetterList As New ArrayList
        If sVal.Trim.Length = 0 Then
            Return fLetterList
        End If
        Dim vocr() As String = sVal.Trim.Split(" ")
        Dim val As String

        For intCounter = 0 To vocr.Length - 1
            val = vocr(intCounter).ToString
            ' Only words longer than two characters contribute, and each gives its first character
            ' as written. For example, "Factuur nr 123" gives F and 1.
            If val.Length > 2 Then
                fLetterList.Add(val.ToString.Substring(0, 1))
            End If
        Next

        Return fLetterList

    End Function

    ''' <summary>
    ''' Works like IsCurrency, but requires the number of characters after the decimal separator to
    ''' equal iNbrDec instead of exactly two. A percent sign or a failed IsNumeric test rejects the
    ''' value at once. Currency codes and spaces are then stripped, and at least four characters
    ''' must remain.
    ''' </summary>
    Public Function IsCurrencySpecial(ByVal _valnbr As String, ByVal _perc As Integer, ByVal iNbrDec As Integer) As Boolean


        If _valnbr.IndexOf("%") <> -1 Then
            Return False
        End If

        If Not Me.IsNumeric(_valnbr, _perc) Then
            Return False
        End If

        _valnbr = _valnbr.Replace("EURO", "")
        _valnbr = _valnbr.Replace("ELIR", "")
        _valnbr = _valnbr.Replace("EUR", "")
        _valnbr = _valnbr.Replace("USD", "")
        _valnbr = _valnbr.Replace("EU", "")
        _valnbr = _valnbr.Replace("€", "")
        _valnbr = _valnbr.Replace(" ", "")

        If _valnbr.Length < 4 Then
            Return False
        End If

        'check for decimal separator
        Dim iPos1 As Integer
        Dim iPos2 As Integer
        Dim iPos As Integer
        ' The first dot is preferred as the separator, and the first comma is used only when there
        ' is no dot. For example, "1.234,5" takes the dot at index 1.
        iPos1 = _valnbr.IndexOf(".")
        iPos2 = _valnbr.IndexOf(",")
        iPos = iPos1
        If iPos = -1 Then
            iPos = iPos2
        End If

        If iPos = -1 Then
            Return False
        End If

        ' At least one character must follow the chosen separator.
        If _valnbr.Length - iPos < 2 Then
            Return False
        End If

        ' The count after the chosen separator, or after the first comma, must equal iNbrDec. For
        ' example, "1.234,56" with iNbrDec 2 passes through the comma, since 8 - 5 - 1 = 2,
        ' although the dot gives 6.
        If iNbrDec <> _valnbr.Length - iPos - 1 AndAlso iNbrDec <> _valnbr.Length - iPos2 - 1 Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Verify if numeric value contains currency symbol and cent decimals.
    ''' </summary>
    ''' <param name="_valnbr">Value to verify</param>
    ''' <param name="_perc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function IsCurrency(ByVal _valnbr As String, ByVal _perc As Integer) As Boolean

        ' A value containing a percent sign is never a currency.
        If _valnbr.IndexOf("%") <> -1 Then
            Return False
        End If

        If Not Me.IsNumeric(_valnbr, _perc) Then
            Return False
        End If

        _valnbr = _valnbr.Replace("EURO", "")
        _valnbr = _valnbr.Replace("ELIR", "") 'Recognized EUR in Turkish OCR as ELIR and is causes deposit reject problem
        _valnbr = _valnbr.Replace("EUR", "")
        _valnbr = _valnbr.Replace("USD", "")
        _valnbr = _valnbr.Replace("EU", "")
        _valnbr = _valnbr.Replace("€", "")
        _valnbr = _valnbr.Replace(" ", "")

        ' After codes and spaces are stripped, at least four characters must remain.
        If _valnbr.Length < 4 Then
            Return False
        End If

        ' The third character from the end must be a dot or a comma, which means exactly two
        ' digits after the separator. "12,50" and "9,99" pass, while "12,5" fails.
        If (_valnbr.Chars(_valnbr.Length - 3) <> "."c AndAlso _valnbr.Chars(_valnbr.Length - 3) <> ","c) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Verify if us invoice percentage value is a know percentage.
    ''' </summary>
    ''' <param name="sPerc">Keyword list of us invoice percentage.</param>
    ''' <param name="_valnbr">Value to verify.</param>
    ''' <returns></returns>
    Public Function IsInvoicePercentage(ByVal sPerc As ArrayList, ByVal _valnbr As String) As Boolean
        ' The value must be fully numeric under IsNumeric, at most five characters long once
        ' spaces are removed, parse as a decimal, and equal one of the known percentages.
        If Not Me.IsNumeric(_valnbr, 100) Then
            Return False
        End If

        _valnbr = _valnbr.Replace(" ", "")

        If _valnbr.Length > 5 Then
            Return False
        End If

        Dim iPerc As Decimal = 0.0
        ' Decimal.TryParse uses the current thread culture, so how "21,5" is read depends on the
        ' machine's settings.
        If Not Decimal.TryParse(_valnbr, iPerc) Then
            Return False
        End If

        If Not Me.IsInvoiceKnownPercentage(sPerc, iPerc) Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Verify if value string represents a date.
    ''' </summary>
    ''' <param name="sDate">Value to verify.</param>
    ''' <returns></returns>
    Public Function IsDate(ByVal sDate As String) As Boolean
        ' Without a culture, nl-NL is used as the document culture, so the Dutch fallback inside
        ' IsDate repeats the same check.
        Dim culture As New CultureInfo("nl-NL")  'Default Document Language .Nederland
        Return Me.IsDate(sDate, culture, False)
    End Function

    ''' <summary>
    ''' Verify if value string represents a date.
    ''' </summary>
    ''' <param name="sDate">Value to verify.</param>
    ''' <returns></returns>
    Public Function IsDate(ByVal sDate As String, ByVal bDebugMode As Boolean) As Boolean
        Dim culture As New CultureInfo("nl-NL")  'Default Document Language .Nederland
        Return Me.IsDate(sDate, culture, bDebugMode)
    End Function

    ''' <summary>
    ''' Verify if value string represents a date.
    ''' </summary>
    ''' <param name="sDate">Value to verify.</param>
    ''' <param name="culture">Cultureinfo of current document.</param>
    ''' <returns></returns>
    Public Function IsDate(ByVal sDate As String, ByVal culture As CultureInfo) As Boolean
        Return Me.IsDate(sDate, culture, False)
    End Function


    ''' <summary>
    ''' Verify if value string represents a date.
    ''' </summary>
    ''' <param name="sDate">Value to verify.</param>
    ''' <param name="culture">Cultureinfo of current document.</param>
    ''' <returns></returns>
    Public Function IsDate(ByVal sDate As String, ByVal culture As CultureInfo, ByVal bDebugMode As Boolean) As Boolean

        ' The date is accepted if it parses in the document culture, or otherwise in nl-NL, en-US
        ' and fr-FR, in that order. Each attempt applies the same date range, so the first culture
        ' that produces an in-range date wins.
        If Me.IsDateCorrect(sDate, culture, bDebugMode) Then
            Return True
        End If

        'Default Document Language .Nederland
        Dim Nederland As New CultureInfo("nl-NL")

        'Check Netherland date patern.
        If Me.IsDateCorrect(sDate, Nederland, bDebugMode) Then
            Return True
        End If

        'Check US date patern.
        If Me.IsDateCorrect(sDate, New CultureInfo("en-US"), bDebugMode) Then
            Return True
        End If

        'Check FR date patern.
        If Me.IsDateCorrect(sDate, New CultureInfo("fr-FR"), bDebugMode) Then
            Return True
        End If

        '-Return false if doesn't match any of the formats
        Return False

    End Function

    ''' <summary>
    ''' Checks only the given culture, without the fallback cultures that IsDate adds, and always
    ''' applies the recent-date range.
    ''' </summary>
    Public Function CheckDate(ByVal sDate As String, ByVal culture As CultureInfo) As Boolean
        Return Me.IsDateCorrect(sDate, culture, False)
    End Function

    ''' <summary>
    ''' Verify if value string represents a date.
    ''' </summary>
    ''' <param name="sDate">Value to verify</param>
    ''' <param name="culture">Cultureinfo of current document.</param>
    ''' <param name="bDebugMode">Accept any date after 1900 instead of the recent range only.</param>
    ''' <returns>Flag that indicates if value can be converted to a date.</returns>
    Private Function IsDateCorrect(ByVal sDate As String, ByVal culture As CultureInfo, ByVal bDebugMode As Boolean) As Boolean
        ' OcrDate keeps the input with its spaces removed, taken before the separator changes
        ' below, for the second and third attempts.
        Dim dtDate As Date = New Date()
        Dim OcrDate As String = sDate.Replace(" ", "")    'check date with space also
        ' The en dash, character &H2013, is turned into a hyphen before the separator rules.
        sDate = sDate.Replace(Convert.ToChar(&H2013), "-") ' Replace unicode dash with '-' to verify date
        ' -C9754: Invoice Date is rejected as Wednesday, July 25,years. 
        If sDate.IndexOf("-") = -1 AndAlso sDate.IndexOf("/") = -1 AndAlso sDate.IndexOf(".") <> -1 Then
            ' Dots become slashes only when there is no dash or slash, so "25.07.2007" becomes
            ' "25/07/2007".
            sDate = sDate.Replace(".", "/")
        End If
        If sDate.IndexOf(",") = -1 AndAlso sDate.IndexOf("|") = -1 AndAlso sDate.IndexOf("-") <> -1 Then
            ' Dashes become slashes unless a comma or a pipe is present, so "25-07-2007" is parsed
            ' as "25/07/2007", while a long written form with a comma keeps its dashes.
            sDate = sDate.Replace("-", "/")
        End If
        '--------------------------------------

        'Try to convert to date
        If Date.TryParse(sDate.ToString.Trim, culture.DateTimeFormat, Globalization.DateTimeStyles.AssumeLocal, dtDate) Then
            ' Parsing alone is not enough. Normally the date must be later than ten years ago and
            ' no later than six months after today, so the result changes with the clock. In debug
            ' mode any year after 1900 is accepted.
            If bDebugMode Then
                If dtDate.Year > 1900 Then Return True
            Else
                '-Build range dates.
                If (dtDate <= Date.Now.Date.AddMonths(6) AndAlso dtDate > Date.Now.AddYears(-10)) Then
                    Return True
                End If
            End If
        End If

        'Check if the date issue happens, e.g 05 10 - 2 0 0 7 , 05 - 10 - 2 0 0 7
        sDate = Me.CleanUpToDateFormat(OcrDate)

        'Try to convert to date
        If Date.TryParse(sDate.ToString.Trim, culture.DateTimeFormat, Globalization.DateTimeStyles.AssumeLocal, dtDate) Then
            ' The second attempt parses the spaceless input after CleanUpToDateFormat has put
            ' spaces back between digit groups and letter groups. It applies the same range rule.
            If bDebugMode Then
                If dtDate.Year > 1900 Then Return True
            Else
                '-Build range dates.
                If (dtDate <= Date.Now.Date.AddMonths(6) AndAlso dtDate > Date.Now.AddYears(-10)) Then
                    Return True
                End If
            End If
        End If

        ' Reverse the parts of a date written as "dd-mm-yyyy" to "yyyy-mm-dd"

        Try
            ' The third attempt reverses three dash-separated parts of the spaceless input, so
            ' "25-07-2007" becomes "2007-07-25". With any other number of parts, sDate keeps the
            ' CleanUpToDateFormat result and that value is tried again.
            If OcrDate.Split(New Char() {"-"}).Length = 3 Then
                sDate = OcrDate.Split(New Char() {"-"})(2) + "-" + OcrDate.Split(New Char() {"-"})(1) + "-" + OcrDate.Split(New Char() {"-"})(0)
            End If
        Catch
            ' On an exception the date text becomes empty, which TryParse rejects.
            sDate = ""
        End Try

        'Try to convert to date
        If Date.TryParse(sDate.ToString.Trim, culture.DateTimeFormat, Globalization.DateTimeStyles.AssumeLocal, dtDate) Then
            If bDebugMode Then
                If dtDate.Year > 1900 Then Return True
            Else
                '-Build range dates.
                If (dtDate <= Date.Now.Date.AddMonths(6) AndAlso dtDate > Date.Now.AddYears(-10)) Then
                    Return True
                End If
            End If
        End If

        '-Return false if doesn't match any of the formats
        Return False

    End Function

    ''' <summary>
    ''' This function separates groups of digits from other characters with a space, keeping dashes, dots and slashes.
    ''' </summary>
    ''' <param name="getWord">Value to clean up</param>
    ''' <returns> String </returns>
    ''' <remarks></remarks>
    Public Function CleanUpToDateFormat(ByVal getWord As String) As String
        ' Inserts a space wherever the text switches between a digit and a non-digit, except when
        ' the new character is a dash, dot or slash (codes 45 to 47). "05oct2007" gives "05 oct
        ' 2007", and "05-10" gives "05- 10", because the digit after the dash still starts a new
        ' group.
        Dim cleanWord As String = ""
        Dim getChar As String = ""
        ' Starting as if the previous character were a digit means that a leading non-digit
        ' already gets a space before it, so "oct5" becomes " oct 5".
        Dim checkLastCharNumber As Boolean = True
        Dim checkCurrentCharNumber As Boolean = True

        For i As Integer = 0 To getWord.Length - 1
            getChar = getWord.Substring(i, 1)

            ' Characters outside ASCII encode as "?" in ChangeToAscII, so they count as
            ' non-digits.
            If Me.ChangeToAscII(getChar) <= 57 AndAlso Me.ChangeToAscII(getChar) >= 48 Then  'Checking for integer number. Character between 0 to 9.
                checkCurrentCharNumber = True
            Else
                checkCurrentCharNumber = False
            End If

            If checkLastCharNumber.Equals(checkCurrentCharNumber) Then
                cleanWord += getChar
            Else
                If Me.ChangeToAscII(getChar) <= 47 AndAlso Me.ChangeToAscII(getChar) >= 45 Then
                    cleanWord += getChar
                Else
                    cleanWord += " " + getChar
                End If
            End If
            checkLastCharNumber = checkCurrentCharNumber
        Next

        Return cleanWord

    End Function

    ''' <summary>
    ''' This function will change the character to the ASCII value.
    ''' </summary>
    ''' <param name="character">Value to change to ASCII value</param>
    ''' <returns> Integer </returns>
    ''' <remarks></remarks>
    Public Function ChangeToAscII(ByVal character As String) As Integer
        ' Only single-character strings are accepted; anything else raises an exception with an
        ' empty message. CleanUpToDateFormat passes one character at a time.
        If character.Length = 1 Then
            Dim encode As New ASCIIEncoding()
            ' The first byte is the character's ASCII code, so "7" gives 55. A character outside
            ' ASCII gives 63, the code of the replacement question mark.
            Return encode.GetBytes(character)(0)
        Else
            Throw New Exception("")
        End If
    End Function

    ''' <summary>
    ''' Moves a leading four-digit year to the end. With the US language "2012-12-14" becomes
    ''' "12-14-2012" (month-day-year), and otherwise it becomes "14-12-2012". Eight-character
    ''' Swedish values are handled below, and any other input is returned unchanged.
    ''' </summary>
    Public Function ReverseDate(ByVal obLanguage As Defines.DocumentLanguage, ByVal _date As String) As String
        ReverseDate = ""
        If _date.Length = 10 AndAlso Char.IsDigit(_date.Chars(0)) AndAlso Char.IsDigit(_date.Chars(1)) AndAlso _
           Char.IsDigit(_date.Chars(2)) AndAlso Char.IsDigit(_date.Chars(3)) AndAlso _
           Not Char.IsDigit(_date.Chars(4)) Then 'check if year first 2012-12-14 to 14-12-2012

            If obLanguage = Defines.DocumentLanguage.dlUnitedStates Then
                ReverseDate = _date.Substring(5, 2) & "-" & _date.Substring(8, 2) & "-" & _date.Substring(0, 4)
            Else
                ReverseDate = _date.Substring(8, 2) & "-" & _date.Substring(5, 2) & "-" & _date.Substring(0, 4)
            End If
        ElseIf _date.Length = 8 AndAlso obLanguage = Defines.DocumentLanguage.dlSweden Then
            If obLanguage = Defines.DocumentLanguage.dlUnitedStates Then
                ReverseDate = _date.Substring(3, 2) & "-" & _date.Substring(6, 2) & "-" & _date.Substring(0, 2)
            Else
                ' An eight-character Swedish value whose third character fails IsNumeric is
                ' reversed, so "12/12/14" or "12.12.14" gives "14-12-12". With a digit or a dash
                ' at that position the result stays empty, since IsNumeric accepts a lone dash.
                If Not IsNumeric(_date.Chars(2).ToString(), 100) Then
                    ReverseDate = _date.Substring(6, 2) & "-" & _date.Substring(3, 2) & "-" & _date.Substring(0, 2)
                End If
            End If

        Else
            ReverseDate = _date
        End If
        Return ReverseDate
    End Function

    ''' <summary>
    ''' Verify if the value contains a known percentage value
    ''' </summary>
    ''' <param name="sPerc">Array of known percentages</param>
    ''' <param name="iPerc">Value to verify</param>
    ''' <returns></returns>
    Public Function IsInvoiceKnownPercentage(ByVal sPerc As ArrayList, ByVal iPerc As Decimal) As Boolean

        ' Each list entry is parsed with Decimal.Parse in the current culture and compared by
        ' value, so "21" and "21.00" both match 21. An entry that fails to parse ends the search
        ' with False, even if a later entry would match.
        Try
            For Index As Integer = 0 To sPerc.Count - 1
                If Decimal.Parse(sPerc(Index).ToString()) = iPerc Then Return True
            Next
        Catch
            Return False
        End Try

        'No percentage found
        Return False
    End Function

    ''' <summary>
    ''' Counts commas, dots, brackets, dashes, slashes and backslashes, and returns 1 when there are
    ''' none. So "12.05.2007" gives 2, "2007" gives 1, and the result is never zero.
    ''' </summary>
    Public Function getNumberOfCharDel(ByVal sText As String) As Integer
        Dim iSepChar As Integer = 0
        For intCounter = 0 To sText.Length - 1
            If sText.Chars(intCounter) = "," OrElse _
               sText.Chars(intCounter) = "." OrElse _
               sText.Chars(intCounter) = "(" OrElse _
               sText.Chars(intCounter) = ")" OrElse _
               sText.Chars(intCounter) = "-" OrElse _
               sText.Chars(intCounter) = "/" OrElse _
               sText.Chars(intCounter) = "\"c Then
                iSepChar += 1
            End If
        Next

        If iSepChar <> 0 Then
            Return iSepChar
        End If

        Return 1
    End Function

    ''' <summary>
    ''' Returns the width of the widest character rectangle in the word, with a floor of 14. Tab
    ''' characters are left out of the comparison.
    ''' </summary>
    Public Function getMaxCharWidth(ByVal obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord) As Integer
        Dim iLen As Integer = 14
        For Each obChar As PELMEVEL.OcrResults.OcrEngineRecognizedCharacter In obWord.Characters
            If obChar.RecognizedRectangle.Width > iLen AndAlso obChar.RecognizedText <> Convert.ToChar(9).ToString() Then
                iLen = obChar.RecognizedRectangle.Width
            End If
        Next

        Return iLen
    End Function

    ''' <summary>
    ''' Get the word,character index based on x-coordinate
    ''' </summary>
    ''' <param name="obWords">Word collection</param>
    ''' <param name="iX">x-coordinate</param>
    ''' <param name="iWordIndex">Word index</param>
    ''' <param name="iCharIndex">Char index</param>
    ''' <param name="sFldName">Field name</param>
    ''' <param name="obLine">Recognized line</param>
    ''' <returns>True if able to find</returns>
    ''' <remarks>Added to fix +A25 - Investering Reserves</remarks>
    Public Function getCharWordIndex(ByVal obWords As OcrEngineRecognizedWordCollection, ByVal iX As Integer, ByRef iWordIndex As Integer, ByRef iCharIndex As Integer, ByVal sFldName As String, ByVal obLine As OcrEngineRecognizedLine) As Boolean

        ' Returns the first character, going through the words in order, whose left edge lies in a
        ' window around iX, from six times that word's widest character to the left to fifteen
        ' times to the right. Both indices come back by reference. For example, with a width of 14
        ' and iX of 500 the window runs from 416 to 710.
        If obWords.Count = 0 Then
            Return False
        End If
        Dim iCharWidth As Integer = Me.getMaxCharWidth(obWords(0))
        For iWrd As Integer = 0 To obWords.Count - 1
            iCharWidth = Me.getMaxCharWidth(obWords(iWrd))
            For iChr As Integer = 0 To obWords(iWrd).Characters.Count - 1
                If obWords(iWrd).Characters(iChr).RecognizedRectangle.X >= iX - (iCharWidth * 6) Then '-C37248
                    If obWords(iWrd).Characters(iChr).RecognizedRectangle.X <= iX + (iCharWidth * 15) Then
                        iWordIndex = iWrd
                        iCharIndex = iChr
                        Return True
                    End If
                End If
            Next
            ' If nothing matched up to the last word and the field is an invoice date, a fallback
            ' applies. It takes the last word of obLine whose left edge equals iX; if that word is
            ' obLine's last word, the last word here is returned at character 0.
            If iWrd = obWords.Count - 1 Then
                If sFldName.ToLower = "invoice date" Then
                    Dim iIndx As Integer = 0
                    For icnt As Integer = 0 To obLine.Words.Count - 1
                        If obLine.Words(icnt).RecognizedRectangle.X = iX Then
                            iIndx = icnt
                        End If
                    Next
                    ' An iX that matches no word leaves iIndx at 0, which passes only for a line
                    ' of one word.
                    If iIndx = obLine.Words.Count - 1 Then
                        iWordIndex = iWrd
                        iCharIndex = 0
                        Return True
                    End If
                End If
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Maps the document language to a culture, with unknown and unlisted languages falling back to
    ''' en-US. A new CultureInfo is created on every call. bUserOverride decides whether the user's
    ''' overridden regional settings apply when that culture is the current system one.
    ''' </summary>
    Public Function GetCultureInfo(ByVal lang As PELMEVEL.Wrapper.Defines.DocumentLanguage, ByVal bUserOverride As Boolean) As CultureInfo

        Select Case lang
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlUnitedStates
                Return New CultureInfo("en-US", bUserOverride)
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlUnknown
                Return New CultureInfo("en-US", bUserOverride)
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlUnitedKingdom
                Return New CultureInfo("en-GB", bUserOverride)
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlNetherlands
                Return New CultureInfo("nl-NL", bUserOverride)
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlFrance
                Return New CultureInfo("fr-FR", bUserOverride)
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlGermany
                Return New CultureInfo("de-DE", bUserOverride)
            Case PELMEVEL.Wrapper.Defines.DocumentLanguage.dlSweden
                Return New CultureInfo("sv-SE", bUserOverride)
            Case Else
                Return New CultureInfo("en-US", bUserOverride)
        End Select
    End Function

#Region "Decimal type"

    ''' <summary>
    ''' Looks at the characters two to five places from the end, nearest first, and the first dot or
    ''' comma found decides; the last character and index 0 are never examined. "12,50" finds the
    ''' comma at length - 3 and gives Comma, "1.234" finds the dot at length - 4 and gives Dot, and
    ''' "1,234567" gives Dot because the comma is too far left.
    ''' </summary>
    Public Function GetDecimalType(ByVal sValue As String) As OcrDocumentDecimalType

        Dim documentDecimalType As OcrDocumentDecimalType = OcrDocumentDecimalType.Dot

        Try
            Dim valueLen As Integer = sValue.Length
            ' Values shorter than three characters, values with no separator in range, and any
            ' exception all give Dot.
            If valueLen < 3 Then Return documentDecimalType

            Dim res As String

            If valueLen - 2 > 0 Then
                res = sValue.Substring(valueLen - 2, 1)
                documentDecimalType = Me._getDecimalType(res)
                If documentDecimalType <> OcrDocumentDecimalType.Unknown Then Return documentDecimalType
            End If

            If valueLen - 3 > 0 Then
                res = sValue.Substring(valueLen - 3, 1)
                documentDecimalType = Me._getDecimalType(res)
                If documentDecimalType <> OcrDocumentDecimalType.Unknown Then Return documentDecimalType
            End If
            If valueLen - 4 > 0 Then
                res = sValue.Substring(valueLen - 4, 1)
                documentDecimalType = Me._getDecimalType(res)
                If documentDecimalType <> OcrDocumentDecimalType.Unknown Then Return documentDecimalType
            End If
            If valueLen - 5 > 0 Then
                res = sValue.Substring(valueLen - 5, 1)
                documentDecimalType = Me._getDecimalType(res)
                If documentDecimalType <> OcrDocumentDecimalType.Unknown Then Return documentDecimalType
            End If

        Catch
        End Try

        ' Set Dot by default.
        Return OcrDocumentDecimalType.Dot
    End Function

    ''' <summary>
    ''' Maps a one-character string to Dot or Comma and anything else to Unknown, which tells
    ''' GetDecimalType to look one position further left.
    ''' </summary>
    Private Function _getDecimalType(ByVal sDecimal As String) As OcrDocumentDecimalType
        ' Return Dot
        If sDecimal = "." Then
            Return OcrDocumentDecimalType.Dot
        ElseIf sDecimal = "," Then
            Return OcrDocumentDecimalType.Comma
        End If
        Return OcrDocumentDecimalType.Unknown
    End Function

#End Region

    ''' <summary>
    ''' Converts through GetDecimalValue, then cuts the decimal's text at the first dot and then at
    ''' the first comma, and hands the integer part to DbUtil.GetValueInt. So 12.75 gives 12, with
    ''' no rounding, and any exception gives 0.
    ''' </summary>
    Public Function GetIntValue(ByVal sVal As String) As Integer
        Try
            Dim sRes As Decimal
            sRes = Me.GetDecimalValue(sVal)
            Dim i As Integer
            Dim sIntPart As String = sRes.ToString()
            ' Decimal.ToString uses the current culture, so both a dot and a comma are tried as
            ' the cut point.
            i = sIntPart.IndexOf(".")

            '-Get int part
            If i > 0 Then
                sIntPart = sIntPart.Substring(0, i)
            End If
            i = sIntPart.IndexOf(",")
            If i > 0 Then
                sIntPart = sIntPart.Substring(0, i)
            End If

            Dim dbutil As New DbUtil()
            Return dbutil.GetValueInt(sIntPart.ToLower.Replace("o", "0").Replace(" ", ""))

        Catch
            Return 0
        End Try

    End Function

    ''' <summary>
    ''' Removes spaces and reads o as 0, then chooses a culture from GetDecimalType: en-US with dot
    ''' decimals when the result is Dot, otherwise nl-NL with comma decimals. The conversion itself
    ''' is done by DbUtil.GetValueDecimal with that culture, and any exception returns 0.
    ''' </summary>
    Public Function GetDecimalValue(ByVal sVal As String) As Decimal
        Try
            sVal = sVal.ToLower.Replace(" ", "").Replace("o", "0")
            Dim documentDecimalType As OcrDocumentDecimalType = Me.GetDecimalType(sVal)

            ' Only the currency separators are set here. The other number settings come from the
            ' culture as created.
            Dim culture As New CultureInfo("nl-NL")
            culture.NumberFormat.CurrencyDecimalSeparator = ","
            culture.NumberFormat.CurrencyGroupSeparator = "."

            If documentDecimalType = OcrDocumentDecimalType.Dot Then
                culture = New CultureInfo("en-US")
                culture.NumberFormat.CurrencyDecimalSeparator = "."
                culture.NumberFormat.CurrencyGroupSeparator = ","
            End If


            Dim dbutil As New DbUtil()
            Return dbutil.GetValueDecimal(sVal, culture)
        Catch
            Return 0 'Invoice total too big
        End Try
    End Function

    ''' <summary>
    ''' Removes "af" and "by" anywhere in the lower-cased text. If no separator is left, the first
    ''' pair of neighbouring fully numeric words is joined with a comma. For example, "af 1234 56"
    ''' becomes " 1234 56" and then "1234,56".
    ''' </summary>
    Public Function GetbankDecimalValue(ByVal sVal As String) As Decimal
        Dim i As Integer
        Dim sWords() As String
        Dim dec As Decimal

        Try
            sVal = sVal.ToLower.Replace("af", "").Replace("by", "")
            ''-Check another invalid case
            If sVal.IndexOf(".") < 0 AndAlso sVal.IndexOf(",") < 0 Then
                sWords = sVal.Split(" ")
                For i = 0 To sWords.Length - 2
                    If Me.IsNumeric(sWords(i), 100) AndAlso Me.IsNumeric(sWords(i + 1), 100) Then
                        sVal = sWords(i) & "," & sWords(i + 1)
                        Exit For
                    End If
                Next
            End If

            ' Spaces are removed and o becomes 0 again before GetDecimalValue. Any exception on
            ' the way yields 0.
            sVal = sVal.ToLower.Replace(" ", "").Replace("o", "0")
            dec = Me.GetDecimalValue(sVal)
        Catch
            dec = 0
        End Try

        Return dec
    End Function

    ''' <summary>
    ''' Purpose: Some unwanted characters are detected when OCR read date.
    ''' </summary>
    ''' <param name="sVal">Recognized date value.</param>
    ''' <returns>sVal</returns>
    ''' <remarks></remarks>
    Public Function GetbankDateValue(ByVal sVal As String) As String
        ' Joins dashes to their neighbours and, when a dash is present, cuts a date window around
        ' it. Without a dash the value comes back with only the dash spacing fixed, and after an
        ' exception it comes back as far as it was changed.
        Try : sVal = sVal.Replace(" -", "-").Replace("- ", "-")
            If sVal.IndexOf("-") > -1 Then
                '-Remove unwanted characters from date only if the sVal contains 2 or more "-"

                If sVal.IndexOf("-") = sVal.LastIndexOf("-") Then
                    ' With exactly one dash, spaces are removed and five characters starting two
                    ' before the dash are kept, so "18 - 02 3 2006" becomes "18-02".
                    sVal = sVal.Replace(" ", "")
                    'Recognized date 18 - 02 3 2006
                    'changed check from >= 3 to >= 2
                    If sVal.IndexOf("-") >= 2 AndAlso sVal.Length >= sVal.IndexOf("-") + 2 Then
                        sVal = sVal.Substring(sVal.IndexOf("-") - 2, 5).ToString
                    End If
                Else
                    ' With two or more dashes, the window runs from two characters before the
                    ' first dash to four after the last, so "x18-02-2006y" gives "18-02-2006". If
                    ' fewer characters exist, Substring throws and the spaceless value is
                    ' returned.
                    sVal = sVal.Replace(" ", "")
                    sVal = sVal.Substring(sVal.IndexOf("-") - 2, sVal.LastIndexOf("-") - sVal.IndexOf("-") + 7).ToString
                End If
            End If
            Return sVal
        Catch
            Return sVal
        End Try
    End Function

    Public Function HasVATCode(ByVal sValue As String) As Boolean

        Dim _result As Boolean = False

        ' Only a single character can be a VAT code. An empty string falls through to the Select
        ' and returns False.
        If sValue.Length > 1 Then
            Return _result
        End If

        Select Case sValue.ToUpper
            ' Digits 1 to 4 and letters A to D, in either case, count as codes.
            Case "1", "2", "3", "4", "A", "B", "C", "D"
                _result = True
            Case Else
        End Select

        Return _result
    End Function

#Region "KeyWords"

    ''' <summary>
    ''' Verify if text contains the string of characters.
    ''' </summary>
    ''' <param name="obWord">Word to search</param>
    ''' <param name="sText">Text to find</param>
    ''' <param name="iPerc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function ContainsTextInWord(ByVal obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord, ByVal sText As String, ByVal iPerc As Double) As Boolean
        Dim iWordLastCharCnt As Integer = 0 'not needed
        Dim rc As New System.Drawing.Rectangle()

        ' An exact search with tolerance 0 is tried first, and only then one that allows iPerc
        ' percent of the keyword to differ. The matched rectangle is not passed back by this
        ' overload.
        Dim ret As Boolean = Me._containsTextInWord(obWord, sText, 0, False, rc, iWordLastCharCnt)
        If Not ret Then
            ret = Me._containsTextInWord(obWord, sText, iPerc, False, rc, iWordLastCharCnt)
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Same two-step search as the overload above, but the matched rectangle is passed back through
    ''' rc. After a failed search, rc holds whatever _containsTextInWord left in it.
    ''' </summary>
    Public Function ContainsTextInWord(ByVal obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle) As Boolean
        Dim iWordLastCharCnt As Integer 'not needed
        Dim ret As Boolean = Me._containsTextInWord(obWord, sText, 0, False, rc, iWordLastCharCnt)
        If Not ret Then
            ret = Me._containsTextInWord(obWord, sText, iPerc, False, rc, iWordLastCharCnt)
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Returns the value that follows the text in the same word or in the next word.
    ''' </summary>
    ''' <param name="obWords">Words collection.</param>
    ''' <param name="iCurWord">Word index.</param>
    ''' <param name="sText">Text to find</param>
    ''' <param name="iPerc">Percentage level acceptance</param>
    ''' <param name="rc">Rectangle of the found value</param>
    ''' <param name="iFndWord">Index of the word holding the found value</param>
    ''' <param name="sFldName">Field name</param>
    ''' <returns></returns>
    Public Function ContainsTextInNextWord(ByVal obWords As PELMEVEL.OcrResults.OcrEngineRecognizedWordCollection, ByVal iCurWord As Integer, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle, ByRef iFndWord As Integer, ByVal sFldName As String) As String
        ' After sText is found in word iCurWord (exact first, then with tolerance), reads the
        ' value that follows: the characters after the match in the same word, then the whole next
        ' word. Characters are joined across spaces narrower than two character widths, and a wide
        ' gap ends the value. rc and iFndWord say where the value was found, and for some number
        ' fields the word after a short next word is also tried; an empty string means nothing was
        ' found.
        Dim iWordLastCharCnt As Integer = 0
        rc = New System.Drawing.Rectangle()
        Dim iLastX As Integer = 0
        Dim iLastSpaceCnt As Integer = 0
        Dim sSpace As String = ""
        If iCurWord >= obWords.Count Then
            Return ""
        End If

        Dim bFound As Boolean = Me._containsTextInWord(obWords(iCurWord), sText, 0, False, rc, iWordLastCharCnt)
        If Not bFound Then
            bFound = Me._containsTextInWord(obWords(iCurWord), sText, iPerc, False, rc, iWordLastCharCnt)
        End If

        If bFound Then
            ' Reading starts one character past the last matched one, or at 0 when the keyword is
            ' empty. iLastWord is exclusive, so at most the current word and the next one are
            ' scanned.
            Dim iChStart As Integer = iWordLastCharCnt + 1
            Dim iLastWord As Integer = If(iCurWord + 1 < obWords.Count, iCurWord + 2, obWords.Count)
            If sText = "" Then
                iChStart = 0
            End If

            For iWrd As Integer = iCurWord To iLastWord - 1
                iFndWord = iWrd
                rc = obWords(iWrd).RecognizedRectangle
                Dim iChWidth As Integer = Me.getMaxCharWidth(obWords(iWrd))
                ' Date and VAT fields use a character width of at least 16 for the gap tests, so a
                ' space counts as narrow up to 32 units.
                If sFldName.ToLower = "vat number" OrElse sFldName.ToLower = "invoice date" OrElse sFldName.ToLower = "document date" Then
                    If iChWidth <= 16 Then
                        iChWidth = 16
                    End If
                End If

                Dim iWordSpace As String = ""
                Dim bFirstSpace As Boolean = True
                Dim oCurWord As OcrEngineRecognizedWord = obWords(iWrd)
                For iChr As Integer = iChStart To oCurWord.Characters.Count - 1
                    ' Stop at a wide gap between two characters.
                    If iWordSpace.Length > 2 AndAlso iChr > 0 Then
                        ' A gap is measured from the previous character's left edge to this
                        ' character's right edge, so it includes both widths. Once more than two
                        ' characters are gathered, a gap above five widths ends the value; with a
                        ' width of 16, that is anything over 80.
                        Dim iCharGap As Integer = oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X
                        If iCharGap > iChWidth * 5 Then
                            rc.Width = oCurWord.Characters(iChr - 1).RecognizedRectangle.X + oCurWord.Characters(iChr - 1).RecognizedRectangle.Width - rc.X
                            Return iWordSpace
                        End If
                    End If

                    ' A blank character joins the value when it lies within two widths of the
                    ' previous one. This applies only after more than one character is gathered,
                    ' or at any time for date fields. Otherwise the blank returns a value longer
                    ' than two characters, or drops the partial run so that gathering restarts.
                    If oCurWord.Characters(iChr).RecognizedText.Trim = "" Then
                        If iWordSpace.Length > 1 OrElse sFldName.ToLower = "invoice date" OrElse sFldName.ToLower = "document date" Then
                            ' At index 0 there is no previous character to measure from, so a
                            ' blank there never joins the value.
                            If iChr <> 0 Then
                                Dim iSpaceGap As Integer = oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X
                                If iSpaceGap <= iChWidth * 2 Then
                                    iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                                    Continue For
                                End If
                            End If
                        End If
                        If iWordSpace.Length > 2 Then
                            rc.Width = oCurWord.Characters(iChr - 1).RecognizedRectangle.X + oCurWord.Characters(iChr - 1).RecognizedRectangle.Width - rc.X
                            Return iWordSpace
                        End If
                        bFirstSpace = True
                        iWordSpace = ""
                    Else
                        ' rc.X follows the start of the current run and is set again after each
                        ' dropped run.
                        If bFirstSpace Then
                            rc.X = oCurWord.Characters(iChr).RecognizedRectangle.X
                            bFirstSpace = False
                        End If

                        If oCurWord.Characters(iChr).RecognizedText.Equals("") Then
                            iLastSpaceCnt = iChr - iLastX
                        Else
                            iLastX = iChr
                        End If

                        If iLastSpaceCnt <= 2 Then
                            ' sSpace gathers non-blank characters across dropped runs and replaces
                            ' the current run when it grows longer. For example, "12", a wide
                            ' blank, then "3": the run restarts at "3", but sSpace holds "123",
                            ' which takes its place.
                            sSpace = sSpace & oCurWord.Characters(iChr).RecognizedText
                        End If
                        iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText

                        ' A run made only of dashes is discarded. sSpace is cleared as well in
                        ' that case, unless the field is Deposit.
                        Dim sNoDash As String = iWordSpace.Replace("-", "")
                        If sNoDash.Equals("") Then
                            iWordSpace = ""
                        End If
                        If sFldName <> "Deposit" AndAlso sSpace.Replace("-", "").Length = 0 Then
                            sSpace = ""
                        End If

                        'cleanup
                        sSpace = sSpace.Replace(":", "")
                        If sSpace.Length > iWordSpace.Length Then
                            iWordSpace = sSpace
                        End If
                    End If
                Next

                ' A value made only of spaces and dots counts as nothing.
                If iWordSpace.Replace(" ", "").Replace(".", "") = "" Then
                    sSpace = ""
                    iWordSpace = sSpace
                End If

                ' At the end of a word two characters are enough, while inside a word a blank ends
                ' a value only once it has more than two. rc then extends to the word's last
                ' character.
                If iWordSpace.Length >= 2 Then
                    Dim iX As Integer = oCurWord.Characters.Count - 1
                    rc.Width = oCurWord.Characters(iX).RecognizedRectangle.X + oCurWord.Characters(iX).RecognizedRectangle.Width - rc.X
                    Return iWordSpace
                End If

                If sFldName.ToLower = "invoice number" OrElse sFldName.ToLower = "order number" OrElse sFldName.ToLower = "customer number" Then
                    If iWordSpace.Length >= 2 Then
                        Dim iLastChr As Integer = oCurWord.Characters.Count - 1
                        rc.Width = oCurWord.Characters(iLastChr).RecognizedRectangle.X + oCurWord.Characters(iLastChr).RecognizedRectangle.Width - rc.X
                        If iWordSpace.Trim.ToLower = "t3" Then
                            iWordSpace = ""
                        End If
                        Return iWordSpace
                    End If
                End If

                ' For an invoice date a single digit is accepted, such as a lone "5" after the
                ' keyword.
                If sFldName.ToLower = "invoice date" AndAlso iWordSpace.Length = 1 AndAlso Me.IsNumeric(iWordSpace, 100) Then
                    Return iWordSpace
                End If

                ' Words after the first are read from their first character.
                iChStart = 0
            Next

            ' The value may stand in the word after a short word.
            If sFldName.ToLower = "invoice number" OrElse sFldName.ToLower = "order number" OrElse sFldName.ToLower = "customer number" Then
                ' For invoice, order and customer numbers, when the next word is at most two
                ' characters long, the word after it is read as well, from its first character.
                If iLastWord < obWords.Count AndAlso obWords(iCurWord + 1).RecognizedText.Length <= 2 Then
                    Dim iNextWrd As Integer = iLastWord
                    iFndWord = iNextWrd
                    rc = obWords(iNextWrd).RecognizedRectangle
                    Dim iNextChWidth As Integer = Me.getMaxCharWidth(obWords(iNextWrd))
                    Dim sNextWord As String = ""
                    Dim bNextFirstSpace As Boolean = True
                    Dim oNextWord As OcrEngineRecognizedWord = obWords(iNextWrd)

                    For iChr As Integer = iChStart To oNextWord.Characters.Count - 1
                        ' Blank characters are skipped in this loop, so the characters of that
                        ' word are joined without spaces, and only the wide-gap test can end the
                        ' value early.
                        If Not (oNextWord.Characters(iChr).RecognizedText.Trim = "") Then
                            If sNextWord.Length > 2 AndAlso iChr > 0 Then
                                Dim iNextGap As Integer = oNextWord.Characters(iChr).RecognizedRectangle.X + oNextWord.Characters(iChr).RecognizedRectangle.Width - oNextWord.Characters(iChr - 1).RecognizedRectangle.X
                                If iNextGap > iNextChWidth * 5 Then
                                    rc.Width = oNextWord.Characters(iChr - 1).RecognizedRectangle.X + oNextWord.Characters(iChr - 1).RecognizedRectangle.Width - rc.X
                                    Return sNextWord
                                End If
                            End If

                            If oNextWord.Characters(iChr).RecognizedText.Trim = "" Then
                                If sNextWord.Length > 1 Then
                                    Dim iNextSpaceGap As Integer = oNextWord.Characters(iChr).RecognizedRectangle.X + oNextWord.Characters(iChr).RecognizedRectangle.Width - oNextWord.Characters(iChr - 1).RecognizedRectangle.X
                                    If iNextSpaceGap < iNextChWidth * 2 Then
                                        sNextWord = sNextWord & oNextWord.Characters(iChr).RecognizedText
                                        Continue For
                                    End If
                                End If
                                If sNextWord.Length > 2 Then
                                    rc.Width = oNextWord.Characters(iChr - 1).RecognizedRectangle.X + oNextWord.Characters(iChr - 1).RecognizedRectangle.Width - rc.X
                                    Return sNextWord
                                End If
                                bNextFirstSpace = True
                                sNextWord = ""
                            Else
                                If bNextFirstSpace Then
                                    rc.X = oNextWord.Characters(iChr).RecognizedRectangle.X
                                    bNextFirstSpace = False
                                End If
                                sNextWord = sNextWord & oNextWord.Characters(iChr).RecognizedText
                            End If
                        End If
                    Next

                    ' This fallback needs more than two characters, whereas two are enough in the
                    ' main loop.
                    If sNextWord.Length > 2 Then
                        Dim iNextLastChr As Integer = oNextWord.Characters.Count - 1
                        rc.Width = oNextWord.Characters(iNextLastChr).RecognizedRectangle.X + oNextWord.Characters(iNextLastChr).RecognizedRectangle.Width - rc.X
                        Return sNextWord
                    End If
                End If
            End If
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Verify exist next word in next line and same horizontal position (aprox)
    ''' </summary>
    ''' <param name="obLines">Lines collection.</param>
    ''' <param name="iCurLine">Line index.</param>
    ''' <param name="sText">Text to find</param>
    ''' <param name="iPerc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function ContainsTextInNextLineWord(ByVal obLines As PELMEVEL.OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle, ByVal sFldName As String) As String
        ' After sText is matched in word iCurWord of line iCurLine, looks for the value nearby.
        ' First it tries a word of the next line starting up to one keyword width past the
        ' keyword's right edge, then a word of the previous line within 1.6 widths; each is tried
        ' only when that line is vertically close. Otherwise it reads characters of the next line
        ' from a position lined up with the keyword through getCharWordIndex. rc receives the
        ' value's rectangle, and an empty string means nothing was found.
        Dim iWordLastCharCnt As Integer = 0
        rc = New System.Drawing.Rectangle()
        Dim iLastX As Integer = 0
        Dim iLastSpaceCnt As Integer = 0
        Dim sSpace As String = ""
        ' A next line is required, so the last line never yields a value.
        If iCurLine + 1 >= obLines.Count Then
            Return ""
        End If

        Dim bFound As Boolean = Me._containsTextInWord(obLines(iCurLine).Words(iCurWord), sText, 0, False, rc, iWordLastCharCnt)
        If Not bFound Then
            bFound = Me._containsTextInWord(obLines(iCurLine).Words(iCurWord), sText, iPerc, False, rc, iWordLastCharCnt)
        End If

        If bFound Then
            Dim iCharIndex As Integer = 0
            Dim iWordIndex As Integer = 0

            ''F0241 - added code
            ' Export- A00 01408 - Change the code so that the cursor will not move To the Next line even If the PO number Is Not present In the current line

            Dim nextWordValue As String = ""

            ' The next line counts as close when its top is at most 0.8 of the current line's
            ' height below; with a height of 30 that allows 24.
            If obLines(iCurLine + 1).RecognizedRectangle.Y - obLines(iCurLine).RecognizedRectangle.Y <= obLines(iCurLine).RecognizedRectangle.Height * 0.8 Then
                'Loop the Words in next Line
                For _cn As Integer = 0 To obLines(iCurLine + 1).Words.Count - 1

                    ' For example, a keyword at X 100 with width 80 accepts a next-line word that
                    ' starts strictly between 180 and 260.
                    If obLines(iCurLine + 1).Words.Item(_cn).RecognizedRectangle.X > _
                        obLines(iCurLine).Words(iCurWord).RecognizedRectangle.X + obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width _
                        AndAlso obLines(iCurLine + 1).Words.Item(_cn).RecognizedRectangle.X < _
                        obLines(iCurLine).Words(iCurWord).RecognizedRectangle.X + obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width * 2 Then

                        nextWordValue = obLines(iCurLine + 1).Words(_cn).RecognizedText
                        rc = obLines(iCurLine + 1).Words(_cn).RecognizedRectangle
                        Return nextWordValue
                    End If

                Next
            End If

            'E142-begin 02282008
            ' Check Previous Line.
            If iCurLine > 1 Then

                ' Only lines from index 2 on look at the line above, and only when the two line
                ' tops are within 0.8 of the current line's height.
                If obLines(iCurLine).RecognizedRectangle.Y - obLines(iCurLine - 1).RecognizedRectangle.Y <= obLines(iCurLine).RecognizedRectangle.Height * 0.8 Then

                    For _cnt As Integer = 0 To obLines(iCurLine - 1).Words.Count - 1

                        ' The window for the previous line is wider: a keyword at X 100 with width
                        ' 80 accepts a start strictly between 180 and 308.
                        If obLines(iCurLine - 1).Words.Item(_cnt).RecognizedRectangle.X > _
                            obLines(iCurLine).Words(iCurWord).RecognizedRectangle.X + obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width _
                            AndAlso obLines(iCurLine - 1).Words.Item(_cnt).RecognizedRectangle.X < _
                            obLines(iCurLine).Words(iCurWord).RecognizedRectangle.X + obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width * 2.6 Then


                            nextWordValue = obLines(iCurLine - 1).Words(_cnt).RecognizedText
                            rc = obLines(iCurLine - 1).Words(_cnt).RecognizedRectangle
                            Return nextWordValue
                        End If

                    Next
                End If
            End If
            'end-F0241
            If Not Me.getCharWordIndex(obLines(iCurLine + 1).Words, rc.X, iWordIndex, iCharIndex, sFldName, obLines(iCurLine)) Then
                ' rc still holds the keyword's match rectangle from _containsTextInWord, so its X
                ' anchors the search in the next line.
                Return ""
            End If

            ' Reading starts at the lined-up character, and later words start at 0.
            Dim iChStart As Integer = iCharIndex
            For iWrd As Integer = iWordIndex To obLines(iCurLine + 1).Words.Count - 1
                rc = obLines(iCurLine + 1).Words(iWrd).RecognizedRectangle

                ' Only words whose top lies within one word height of the line's top are read.
                If Math.Abs(rc.Y - obLines(iCurLine + 1).RecognizedRectangle.Y) <= rc.Height Then

                    If sFldName = "Deposit" Then
                        ' A word is read only when its left edge is less than 150 (Deposit) or 220
                        ' (other fields) past the keyword's right edge. The first word beyond that
                        ' limit stops the search.
                        If rc.X - obLines(iCurLine).Words(iCurWord).RecognizedRectangle.X - obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width < 150 Then
                            GoTo _Cont
                        End If
                    Else
                        If rc.X - obLines(iCurLine).Words(iCurWord).RecognizedRectangle.X - obLines(iCurLine).Words(iCurWord).RecognizedRectangle.Width < 220 Then
                            GoTo _Cont
                        End If
                    End If

                    'if values seperated more than the limit then exit loop
                    Exit For
_Cont:
                    ' Characters are gathered much as in ContainsTextInNextWord, with a character
                    ' width of at least 16 for VAT numbers and invoice dates.
                    Dim iWordSpace As String = ""
                    Dim bFirstSpace As Boolean = True
                    Dim oCurWord As OcrEngineRecognizedWord = obLines(iCurLine + 1).Words(iWrd)
                    Dim iChWidth As Integer = Me.getMaxCharWidth(oCurWord)

                    If sFldName.ToLower = "vat number" OrElse sFldName.ToLower = "invoice date" Then
                        If iChWidth <= 16 Then
                            iChWidth = 16
                        End If
                    End If

                    For iChr As Integer = iChStart To obLines(iCurLine + 1).Words(iWrd).Characters.Count - 1
                        ' Tab characters are ignored altogether.
                        If obLines(iCurLine + 1).Words(iWrd).Characters(iChr).RecognizedText <> Chr(9) Then
                            If obLines(iCurLine + 1).Words(iWrd).Characters(iChr).RecognizedText.Trim = "" Then
                                ' Once at least one character is gathered, a blank within two
                                ' widths of the previous character joins the value.
                                If iWordSpace.Length >= 1 Then
                                    If oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X <= iChWidth * 2 Then
                                        iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                                        Continue For
                                    End If
                                End If
                                ' The value is longer than two characters here. A blank whose text
                                ' is exactly empty is absorbed while the count of such blanks in
                                ' this call is at most two. On the third, the value is returned
                                ' for most fields; for invoice and customer numbers the spaces are
                                ' dropped and the value is rejected if it contains "tel" or
                                ' "onss". Every other case falls through and clears the run.
                                If iWordSpace.Length > 2 Then
                                    rc.Width = oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - rc.X
                                    If oCurWord.Characters(iChr).RecognizedText.Equals("") Then
                                        iLastSpaceCnt = iLastSpaceCnt + 1
                                        If iLastSpaceCnt <= 2 Then
                                            sSpace = sSpace & oCurWord.Characters(iChr).RecognizedText
                                            iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                                            Continue For
                                        Else
                                            If sFldName.ToLower = "invoice number" OrElse sFldName.ToLower = "customer number" Then
                                                iWordSpace = iWordSpace.Replace(" ", "")
                                                If iWordSpace.Trim.ToLower.Contains("tel") OrElse iWordSpace.Trim.ToLower.Contains("onss") Then
                                                    Return ""
                                                End If
                                            Else
                                                Return iWordSpace
                                            End If
                                        End If
                                    End If
                                End If

                                bFirstSpace = True
                                iWordSpace = ""
                            Else
                                If bFirstSpace Then
                                    rc.X = oCurWord.Characters(iChr).RecognizedRectangle.X
                                    bFirstSpace = False
                                End If

                                ' sSpace gathers every non-blank character read in this call,
                                ' without colons, and replaces the run when it grows longer.
                                ' iLastX records the word that gave the latest character.
                                sSpace = sSpace & oCurWord.Characters(iChr).RecognizedText
                                iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText

                                'cleanup
                                sSpace = sSpace.Replace(":", "")
                                If sSpace.Length > iWordSpace.Length Then
                                    iWordSpace = sSpace
                                End If
                                iLastX = iWrd
                            End If
                        End If

                    Next
                    ' With more than one word on the line, iLastX is the index of the last word
                    ' that contributed a character, or 0 if none did.
                    If obLines(iCurLine + 1).Words.Count > 1 Then

                        Dim _wordnext As String = obLines(iCurLine + 1).Words(iLastX).RecognizedText.Replace(" ", "")

                        ' If the gathered value is a proper part of that word's spaceless,
                        ' lower-cased text, the following word is returned whole instead. When
                        ' iLastX is 0, the lined-up start word is used when its index is larger.
                        If _wordnext.ToLower.Trim.IndexOf(iWordSpace) <> -1 AndAlso Not _wordnext.ToLower.Trim.Equals(iWordSpace) Then
                            If iLastX = 0 Then
                                If iWordIndex > iLastX Then
                                    iLastX = iWordIndex
                                End If
                            End If
                            If iLastX + 1 < obLines(iCurLine + 1).Words.Count Then
                                iWordSpace = obLines(iCurLine + 1).Words(iLastX + 1).RecognizedText
                                rc = obLines(iCurLine + 1).Words(iLastX + 1).RecognizedRectangle
                                Return iWordSpace
                            End If
                        End If
                        ' This exact comparison is case-sensitive, unlike the containment test
                        ' above.
                        If _wordnext.Equals(iWordSpace) Then
                            Return iWordSpace
                        End If
                    End If


                    ' An invoice date shorter than six characters is skipped here and the next
                    ' word is tried; other values need more than two characters.
                    If iWordSpace.Length > 2 Then
                        If sFldName.ToLower = "invoice date" AndAlso iWordSpace.Length < 6 Then
                        Else
                            Dim iX As Integer = oCurWord.Characters.Count - 1
                            rc.Width = oCurWord.Characters(iX).RecognizedRectangle.X + oCurWord.Characters(iX).RecognizedRectangle.Width - rc.X
                            'begin-C9186 - Invoice Approval, the invoice number is not being recognized properly
                            If iCurWord > 0 Then ''F0016
                                ' If the value starts left of the right edge of the word before
                                ' the keyword and holds exactly one space, the part before the
                                ' space is dropped and the leading space kept, so "AB 1234"
                                ' becomes " 1234".
                                If rc.X < obLines(iCurLine).Words(iCurWord - 1).RecognizedRectangle.X + obLines(iCurLine).Words(iCurWord - 1).RecognizedRectangle.Width Then
                                    If iWordSpace.Split(" ").Length = 2 Then
                                        iWordSpace = iWordSpace.Substring(iWordSpace.IndexOf(" "))
                                    End If
                                End If
                            End If

                            ''If a date is being detected for Invoice Number, don't proceed
                            If sFldName.ToLower = "invoice number" OrElse sFldName.ToLower = "customer number" Then
                                ' Invoice and customer numbers that IsDate accepts as a recent
                                ' date are rejected. Otherwise their spaces are removed before the
                                ' tel and onss test.
                                If Me.IsDate(iWordSpace) Then Return ""
                                iWordSpace = iWordSpace.Replace(" ", "")
                                If iWordSpace.Trim.ToLower.Contains("tel") OrElse iWordSpace.Trim.ToLower.Contains("onss") Then
                                    Return ""
                                End If
                            End If

                            Return iWordSpace
                            'end-C9186 - Invoice Approval, the invoice number is not being recognized properly
                        End If
                    End If

                    ' Words after the first are read from their first character.
                    iChStart = 0

                End If
            Next
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Reads the value two lines below the keyword, lined up with the keyword's X through
    ''' getCharWordIndex. It needs at least two lines after iCurLine and adds rules for "nieuw
    ''' saldo" and for short values that lie left of the keyword.
    ''' </summary>
    Public Function ContainsTextInNextLineWordOfNextLine(ByVal obLines As PELMEVEL.OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle) As String
        Dim iWordLastCharCnt As Integer = 0
        rc = New System.Drawing.Rectangle()
        If iCurLine + 2 >= obLines.Count Then
            Return ""
        End If

        Dim bFound As Boolean = Me._containsTextInWord(obLines(iCurLine).Words(iCurWord), sText, 0, False, rc, iWordLastCharCnt)
        If Not bFound Then
            bFound = Me._containsTextInWord(obLines(iCurLine).Words(iCurWord), sText, iPerc, False, rc, iWordLastCharCnt)
        End If

        ' _rect keeps the keyword's rectangle, because rc is overwritten for each word below.
        Dim _rect As System.Drawing.Rectangle = rc

        If bFound Then
            Dim iCharIndex As Integer = 0
            Dim iWordIndex As Integer = 0
            ' An empty field name is passed, so the invoice-date fallback in getCharWordIndex does
            ' not apply.
            If Not Me.getCharWordIndex(obLines(iCurLine + 2).Words, rc.X, iWordIndex, iCharIndex, "", obLines(iCurLine)) Then
                Return ""
            End If

            Dim iChStart As Integer = iCharIndex
            For iWrd As Integer = iWordIndex To obLines(iCurLine + 2).Words.Count - 1
                rc = obLines(iCurLine + 2).Words(iWrd).RecognizedRectangle

                'Payment Reference

                Dim iWordSpace As String = ""
                Dim bFirstSpace As Boolean = True
                Dim oCurWord As OcrEngineRecognizedWord = obLines(iCurLine + 2).Words(iWrd)
                Dim iChWidth As Integer = Me.getMaxCharWidth(oCurWord)
                For iChr As Integer = iChStart To obLines(iCurLine + 2).Words(iWrd).Characters.Count - 1
                    If obLines(iCurLine + 2).Words(iWrd).Characters(iChr).RecognizedText.Trim = "" Then
                        If iWordSpace.Length >= 1 Then
                            ' Once a character is gathered, a blank joins the value when it is
                            ' strictly within two widths of the previous one. Otherwise a value
                            ' longer than two characters ends, and a shorter run restarts.
                            If oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X < iChWidth * 2 Then
                                iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                                Continue For
                            End If
                        End If
                        If iWordSpace.Length > 2 Then
                            rc.Width = oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - rc.X
                            Return iWordSpace
                        End If
                        bFirstSpace = True
                        iWordSpace = ""
                    Else
                        If bFirstSpace Then
                            rc.X = oCurWord.Characters(iChr).RecognizedRectangle.X
                            bFirstSpace = False
                        End If
                        iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                    End If
                Next
                If iWordSpace.Length > 2 Then
                    Dim iX As Integer = oCurWord.Characters.Count - 1
                    rc.Width = oCurWord.Characters(iX).RecognizedRectangle.X + oCurWord.Characters(iX).RecognizedRectangle.Width - rc.X
                    ' For the keyword "nieuw saldo", a value containing "bit" is replaced by the
                    ' next word's text, and rc.X moves to that word's first character.
                    If iWordSpace.IndexOf("bit") <> -1 AndAlso sText = "nieuw saldo" Then
                        If obLines(iCurLine + 2).Words.Count > iWrd + 1 Then
                            iWordSpace = obLines(iCurLine + 2).Words(iWrd + 1).RecognizedText
                            rc.X = obLines(iCurLine + 2).Words(iWrd + 1).Characters(0).RecognizedRectangle.X
                        End If
                    End If
                    ' A value under four characters that ends left of the keyword is skipped when
                    ' the keyword's right edge reaches past the start of the word after the
                    ' lined-up one, and the search moves on.
                    If iWordSpace.Length < 4 AndAlso rc.X + rc.Width < _rect.X AndAlso
                        iWordIndex + 1 < obLines(iCurLine + 2).Words.Count Then
                        If _rect.X + _rect.Width > obLines(iCurLine + 2).Words(iWordIndex + 1).RecognizedRectangle.X Then
                            iChStart = 0
                            Continue For
                        End If
                    End If
                    Return iWordSpace
                Else
                    iChStart = 0
                End If
            Next
        End If
        Return ""

    End Function

    ''' <summary>
    ''' Same scheme as ContainsTextInNextLineWordOfNextLine, but three lines below the keyword, so
    ''' three lines must follow iCurLine.
    ''' </summary>
    Public Function ContainsTextInNextLineWordOfNextNextLine(ByVal obLines As PELMEVEL.OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle) As String
        Dim iWordLastCharCnt As Integer = 0
        rc = New System.Drawing.Rectangle()
        If iCurLine + 3 >= obLines.Count Then
            Return ""
        End If

        Dim bFound As Boolean = Me._containsTextInWord(obLines(iCurLine).Words(iCurWord), sText, 0, False, rc, iWordLastCharCnt)
        If Not bFound Then
            bFound = Me._containsTextInWord(obLines(iCurLine).Words(iCurWord), sText, iPerc, False, rc, iWordLastCharCnt)
        End If

        ' _rect keeps the keyword's rectangle for the short-value test, because rc changes for
        ' each word.
        Dim _rect As System.Drawing.Rectangle = rc

        If bFound Then
            Dim iCharIndex As Integer = 0
            Dim iWordIndex As Integer = 0
            ' The field name is empty here too, so getCharWordIndex never uses its invoice-date
            ' fallback.
            If Not Me.getCharWordIndex(obLines(iCurLine + 3).Words, rc.X, iWordIndex, iCharIndex, "", obLines(iCurLine)) Then
                Return ""
            End If

            Dim iChStart As Integer = iCharIndex
            For iWrd As Integer = iWordIndex To obLines(iCurLine + 3).Words.Count - 1
                rc = obLines(iCurLine + 3).Words(iWrd).RecognizedRectangle

                'Payment Reference

                Dim iWordSpace As String = ""
                Dim bFirstSpace As Boolean = True
                Dim oCurWord As OcrEngineRecognizedWord = obLines(iCurLine + 3).Words(iWrd)
                Dim iChWidth As Integer = Me.getMaxCharWidth(oCurWord)
                For iChr As Integer = iChStart To obLines(iCurLine + 3).Words(iWrd).Characters.Count - 1
                    If obLines(iCurLine + 3).Words(iWrd).Characters(iChr).RecognizedText.Trim = "" Then
                        If iWordSpace.Length >= 1 Then
                            If oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X < iChWidth * 2 Then
                                iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                                Continue For
                            End If
                        End If
                        If iWordSpace.Length > 2 Then
                            rc.Width = oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - rc.X
                            Return iWordSpace
                        End If
                        bFirstSpace = True
                        iWordSpace = ""
                    Else
                        If bFirstSpace Then
                            rc.X = oCurWord.Characters(iChr).RecognizedRectangle.X
                            bFirstSpace = False
                        End If
                        iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                    End If
                Next
                If iWordSpace.Length > 2 Then
                    Dim iX As Integer = oCurWord.Characters.Count - 1
                    rc.Width = oCurWord.Characters(iX).RecognizedRectangle.X + oCurWord.Characters(iX).RecognizedRectangle.Width - rc.X
                    ' The "nieuw saldo" rule and the short-value rule below work as in the method
                    ' for two lines below.
                    If iWordSpace.IndexOf("bit") <> -1 AndAlso sText = "nieuw saldo" Then
                        If obLines(iCurLine + 3).Words.Count > iWrd + 1 Then
                            iWordSpace = obLines(iCurLine + 3).Words(iWrd + 1).RecognizedText
                            rc.X = obLines(iCurLine + 3).Words(iWrd + 1).Characters(0).RecognizedRectangle.X
                        End If
                    End If
                    If iWordSpace.Length < 4 AndAlso rc.X + rc.Width < _rect.X AndAlso
                        iWordIndex + 1 < obLines(iCurLine + 3).Words.Count Then
                        If _rect.X + _rect.Width > obLines(iCurLine + 3).Words(iWordIndex + 1).RecognizedRectangle.X Then
                            iChStart = 0
                            Continue For
                        End If
                    End If
                    Return iWordSpace
                Else
                    iChStart = 0
                End If

            Next
        End If
        Return ""

    End Function

    ' Returns current marked line value.
    Public Function ContainsTextInMarkedLine(ByVal obLines As PELMEVEL.OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle) As String

        ' Reads the first value longer than two characters in line iCurLine itself. No keyword is
        ' matched, and sText matters only for the "nieuw saldo" rule.
        rc = New System.Drawing.Rectangle()

        If iCurLine >= obLines.Count Then
            Return ""
        End If

        ' Any exception inside the scan yields an empty string.
        Try

            Dim iCharIndex As Integer = 0
            Dim iWordIndex As Integer = 0

            ' rc was just reset, so getCharWordIndex lines up on X 0 and picks the first character
            ' whose left edge is at most fifteen character widths from X 0.
            If Not Me.getCharWordIndex(obLines(iCurLine).Words, rc.X, iWordIndex, iCharIndex, "", obLines(iCurLine)) Then
                Return ""
            End If

            Dim iChStart As Integer = iCharIndex
            For iWrd As Integer = iWordIndex To obLines(iCurLine).Words.Count - 1
                rc = obLines(iCurLine).Words(iWrd).RecognizedRectangle
                Dim iWordSpace As String = ""
                Dim bFirstSpace As Boolean = True
                Dim oCurWord As OcrEngineRecognizedWord = obLines(iCurLine).Words(iWrd)
                Dim iChWidth As Integer = Me.getMaxCharWidth(oCurWord)
                For iChr As Integer = iChStart To obLines(iCurLine).Words(iWrd).Characters.Count - 1
                    If obLines(iCurLine).Words(iWrd).Characters(iChr).RecognizedText.Trim = "" Then
                        ' Here a blank joins the value only after two or more characters, and a
                        ' value needs more than two characters.
                        If iWordSpace.Length > 1 Then
                            If oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X < iChWidth * 2 Then
                                iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                                Continue For
                            End If
                        End If
                        If iWordSpace.Length > 2 Then
                            rc.Width = oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - rc.X
                            Return iWordSpace
                        End If
                        bFirstSpace = True
                        iWordSpace = ""
                    Else
                        If bFirstSpace Then
                            rc.X = oCurWord.Characters(iChr).RecognizedRectangle.X
                            bFirstSpace = False
                        End If
                        iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                    End If
                Next
                If iWordSpace.Length > 2 Then
                    Dim iX As Integer = oCurWord.Characters.Count - 1
                    rc.Width = oCurWord.Characters(iX).RecognizedRectangle.X + oCurWord.Characters(iX).RecognizedRectangle.Width - rc.X
                    If iWordSpace.IndexOf("bit") <> -1 AndAlso sText = "nieuw saldo" Then
                        If obLines(iCurLine).Words.Count > iWrd + 1 Then
                            iWordSpace = obLines(iCurLine).Words(iWrd + 1).RecognizedText
                            rc.X = obLines(iCurLine).Words(iWrd + 1).Characters(0).RecognizedRectangle.X
                        End If
                    End If
                    Return iWordSpace
                Else
                    iChStart = 0
                End If
            Next
        Catch
        End Try

        Return ""
    End Function

    ''' <summary>
    ''' Returns the value found in the previous line at the given horizontal position.
    ''' </summary>
    ''' <param name="obLines">Recognized lines.</param>
    ''' <param name="iCurLine">Actual line index where the function need to search</param>
    ''' <param name="iCurWord">Actual word index where the function need to search</param>
    ''' <param name="iWordX">x-coordinate of the word</param>
    ''' <param name="iPerc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function ContainsTextInPrevLineWord(ByVal obLines As PELMEVEL.OcrResults.OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal iWordX As Integer, ByVal iPerc As Double) As String

        ' Reads the line above iCurLine, starting from the character that getCharWordIndex finds
        ' near iWordX, and returns the first value longer than two characters. No keyword is
        ' matched and no rectangle is returned.
        If iCurLine - 1 < 0 Then
            Return ""
        End If

        Dim iCharIndex As Integer = 0
        Dim iWordIndex As Integer = 0
        ' The line below is passed as obLine, so an invoice-date fallback would compare against
        ' that line's words, but the field name is empty.
        If Not Me.getCharWordIndex(obLines(iCurLine - 1).Words, iWordX, iWordIndex, iCharIndex, "", obLines(iCurLine)) Then
            Return ""
        End If

        Dim iChStart As Integer = iCharIndex

        For iWrd As Integer = iWordIndex To obLines(iCurLine - 1).Words.Count - 1
            Dim iWordSpace As String = ""
            Dim bFirstSpace As Boolean = True
            Dim oCurWord As OcrEngineRecognizedWord = obLines(iCurLine - 1).Words(iWrd)
            Dim iChWidth As Integer = Me.getMaxCharWidth(oCurWord)
            For iChr As Integer = iChStart To obLines(iCurLine - 1).Words(iWrd).Characters.Count - 1
                If obLines(iCurLine - 1).Words(iWrd).Characters(iChr).RecognizedText.Trim = "" Then
                    If iWordSpace.Length > 1 Then
                        If oCurWord.Characters(iChr).RecognizedRectangle.X + oCurWord.Characters(iChr).RecognizedRectangle.Width - oCurWord.Characters(iChr - 1).RecognizedRectangle.X < iChWidth * 2 Then
                            iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                            Continue For
                        End If
                    End If
                    If iWordSpace.Length > 2 Then
                        Return iWordSpace
                    End If
                    bFirstSpace = True
                    iWordSpace = ""
                Else

                    If bFirstSpace Then
                        bFirstSpace = False
                    End If
                    iWordSpace = iWordSpace & oCurWord.Characters(iChr).RecognizedText
                End If
            Next
            If iWordSpace.Length > 2 Then
                Return iWordSpace
            Else
                iChStart = 0
            End If

        Next

        Return ""
    End Function

    ''' <summary>
    ''' Verify if text contains a currency string of characters
    ''' </summary>
    ''' <param name="obWord">Word to find</param>
    ''' <param name="sText">Text to find</param>
    ''' <param name="iPerc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function ContainsCurrencyInWord(ByVal obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord, ByVal sText As String, ByVal iPerc As Double) As Boolean
        ' Same two-step search as ContainsTextInWord, with the currency rule on. A keyword whose
        ' first character is a letter must match at the word's start, so "eur" is found in
        ' "eur12,50" but not in "12,50eur".
        Dim iWordLastCharCnt As Integer = 0
        Dim rc As New System.Drawing.Rectangle()

        Dim ret As Boolean = Me._containsTextInWord(obWord, sText, 0, True, rc, iWordLastCharCnt)
        If Not ret Then
            ret = Me._containsTextInWord(obWord, sText, iPerc, True, rc, iWordLastCharCnt)
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Currency search as above that also passes the matched rectangle back through rc.
    ''' </summary>
    Public Function ContainsCurrencyInWord(ByVal obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord, ByVal sText As String, ByVal iPerc As Double, ByRef rc As System.Drawing.Rectangle) As Boolean
        Dim iWordLastCharCnt As Integer = 0
        Dim ret As Boolean = Me._containsTextInWord(obWord, sText, 0, True, rc, iWordLastCharCnt)
        If Not ret Then
            ret = Me._containsTextInWord(obWord, sText, iPerc, True, rc, iWordLastCharCnt)
        End If

        Return ret
    End Function

    Private Function _containsTextInWord(ByVal obWord As PELMEVEL.OcrResults.OcrEngineRecognizedWord, ByVal sText As String, ByVal iPerc As Double, ByVal bCurrency As Boolean, ByRef rc As System.Drawing.Rectangle, ByRef iWordLastCharCnt As Integer) As Boolean

        ' Slides the keyword over the word's characters. At each start position it compares them
        ' one by one and allows up to iPerc percent of the keyword length as mismatches, none for
        ' keywords of five characters or fewer. On success, rc runs from the start character to
        ' the end position and iWordLastCharCnt holds the last matched index. A word exactly equal
        ' to the keyword succeeds as a last resort.
        Dim sFormText As String = ""
        Dim sObwordText As String = obWord.RecognizedText.ToLower()

        ' A word shorter than the keyword cannot contain it.
        If sObwordText.Length < sText.Length Then
            Return False
        End If

        sText = sText.ToLower()
        Dim bRet As Boolean = False

        '' " 1 x x x x x x x". Don't substract characters from keyword.
        Dim iPercCharCnt As Integer = Convert.ToInt32(sText.Length * (iPerc / 100))

        ' For example, a 12-character keyword at 20 percent allows Convert.ToInt32(2.4) = 2
        ' mismatches. Convert.ToInt32 rounds half to even, so 2.5 would also give 2.
        If sText.Length <= 5 Then
            iPercCharCnt = 0
        End If

        Dim _rec As New System.Drawing.Rectangle()
        iWordLastCharCnt = 0
        For iCh As Integer = 0 To obWord.Characters.Count - 1
            Dim iCurCharIndex As Integer = 0
            Dim iMaxCharRem As Integer = iPercCharCnt
            ' Without tolerance, the word cleaned by CleanupField as text must contain the keyword
            ' before an attempt is made, so misreads such as | for l are repaired for this check
            ' only. The check does not depend on the start position.
            If iPercCharCnt = 0 Then
                bRet = False
                Dim sWordVal As String = Me.CleanupField(sObwordText, OcrResults.OcrEngineResultFieldDataType.ftString)
                If sWordVal.ToLower.IndexOf(sText) = -1 Then
                    Continue For
                End If
            End If

            bRet = True
            Dim bFirstChar As Boolean = True
            Dim bFirstSpace As Boolean = False
            rc = New System.Drawing.Rectangle()
            iWordLastCharCnt = 0
            ' The loop runs one step past the keyword's last character so that the end rectangle
            ' can be taken from the character after the match.
            For iChrInd As Integer = 0 To sText.Length
                ' Running off the end of the word succeeds only if the whole keyword was used up,
                ' and then the word's last character closes rc.
                If iCh + iCurCharIndex >= obWord.Characters.Count Then
                    If iChrInd >= sText.Length Then
                        _rec = obWord.Characters(iCh + iCurCharIndex - 1).RecognizedRectangle
                        Exit For
                    Else
                        sFormText = ""
                        bRet = False
                        Exit For
                    End If
                End If

                If iChrInd >= sText.Length Then
                    _rec = obWord.Characters(iCh + iCurCharIndex).RecognizedRectangle
                    Exit For
                End If

                ' After a matched space, one further space in the word is skipped by advancing
                ' iCh, so a double space counts once.
                If obWord.Characters(iCh + iCurCharIndex).RecognizedText = " " AndAlso bFirstSpace Then
                    If iCh + iCurCharIndex + 1 < obWord.Characters.Count Then
                        iCh += 1
                    Else
                        bFirstSpace = False
                    End If
                Else
                    bFirstSpace = False
                End If

                Dim _txt As Char
                ' An empty character text compares as a space.
                If obWord.Characters(iCh + iCurCharIndex).RecognizedText <> "" Then
                    _txt = Convert.ToChar(obWord.Characters(iCh + iCurCharIndex).RecognizedText.ToLower)
                Else
                    _txt = " "c
                End If

                If sText.Chars(iChrInd) = _txt Then
                    If _txt = " " Then
                        bFirstSpace = True
                    End If
                    sFormText = sFormText & sText.Chars(iChrInd)
                    iWordLastCharCnt = iCh + iCurCharIndex

                    ' rc starts at the start position iCh, even when the first keyword characters
                    ' were counted as mismatches.
                    If bFirstChar Then
                        rc = obWord.Characters(iCh).RecognizedRectangle
                        bFirstChar = False
                        ' With the currency rule, a first matched character that is a letter or 0
                        ' and is not at index 0 of the word rejects this start.
                        If iCh + iCurCharIndex > 0 AndAlso bCurrency AndAlso (Me.IsLetters(obWord.Characters(iCh + iCurCharIndex).RecognizedText.ToLower, 100) _
                                OrElse obWord.Characters(iCh + iCurCharIndex).RecognizedText.ToLower = "0") Then
                            sFormText = ""
                            bRet = False
                            Exit For
                        End If
                    End If
                Else
                    ' If the collected text is already as long as the whole word, the match ends
                    ' here and succeeds.
                    If sFormText.Length = sObwordText.Length Then
                        iWordLastCharCnt = iCh + iCurCharIndex
                        _rec = obWord.Characters(iCh + iCurCharIndex).RecognizedRectangle
                        Exit For
                    End If

                    ' Each mismatch uses one character of both the keyword and the word, so only
                    ' substitutions are tolerated, not extra or missing characters. A * marks the
                    ' mismatch, and once two characters are collected, consecutive misses share
                    ' one *.
                    If iMaxCharRem = 0 Then
                        sFormText = ""
                        bRet = False
                        Exit For
                    End If

                    If sFormText.Length > 1 Then
                        If sFormText.Chars(sFormText.Length - 1) <> "*" Then
                            sFormText = sFormText & "*"
                        End If
                    Else
                        sFormText = sFormText & "*"
                    End If

                    iMaxCharRem = iMaxCharRem - 1
                End If

                iCurCharIndex += 1
                If bRet = False Then
                    sFormText = ""
                    Exit For
                End If
            Next


            ' On success the end rectangle defaults to the word's last character. If the start
            ' character is more than twice as tall as the end one, rc takes the end's Y and
            ' height, and its width runs to the end's right edge.
            If bRet Then
                If _rec.IsEmpty Then
                    _rec = obWord.Characters(obWord.Characters.Count - 1).RecognizedRectangle
                End If

                If rc.Height > 2 * _rec.Height Then
                    rc.Y = _rec.Y
                    rc.Height = _rec.Height
                End If

                rc.Width = _rec.X + _rec.Width - rc.X
                Exit For
            End If
        Next

        ' If no sliding attempt succeeded, a word equal to the keyword still matches, with the
        ' word's own rectangle.
        If bRet = False AndAlso sText = sObwordText Then
            rc = obWord.RecognizedRectangle
            iWordLastCharCnt = obWord.Characters.Count
            bRet = True
        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Tries the formats in list order and returns on the first one that matches somewhere in
    ''' sText. In a format, 0 is a digit, @ is a letter, a quote is skipped, and any other character
    ''' must match itself or an @ in the text. Matches may start only at index 0 or after a space,
    ''' up to iPerc percent of the format may be mismatches marked with *, and some field names
    ''' first pre-check or rewrite the text. With bGrpOnly the matching format itself is returned.
    ''' </summary>
    Public Function ContainsFormatInLine(ByVal sFldName As String, ByVal sFormats As ArrayList, ByVal sText As String, ByVal iPerc As Integer, ByVal bGrpOnly As Boolean) As String

        Dim sFormText As String = ""
        Dim sFrm As String = ""
        Dim bRet As Boolean = False
        Dim bCurrency As Boolean = False
        Dim bFirstChar As Boolean = True
        Dim bNegativeSuffix As Boolean = False

        Dim currentText As String = sText
        sText = sText.ToLower

        Select Case sFldName.ToLower
            Case "invoice deliverynote", "invoice reference", "invoice reference2"
                ' Reference fields need at least four letters in the text.
                If Me.HasLetters(sText) < 4 Then ' had to be four
                    Return ""
                End If
            Case "invoice number", "invoice po number", "order number", "customer number", "payment reference", "invoice date", "invoice zipcode"
                ' Number, zipcode and date fields need at least three digits unless only the
                ' format group is wanted.
                If Not bGrpOnly AndAlso Me.HasDigits(sText) < 3 Then
                    Return ""
                End If
            Case "numeric list", "percentage list"
                'Make the difference between the invoice number and the other numeric fields
                sText = sText.Replace("tva", " ")
                ' VAT words and their misreadings are blanked so their letters cannot join a
                ' number; btw is removed without leaving a space.
                sText = sText.Replace("vat", " ")
                sText = sText.Replace("btw", "")
                sText = sText.Replace("biw", " ")
                sText = sText.Replace("1w", " ")
                If Me.HasDigits(sText) = 0 Then
                    Return ""
                End If
                ' A single leading space left by the replacements is dropped, so a number can
                ' match at index 0.
                If sText.Chars(0) = " "c Then
                    sText = sText.Substring(1)
                End If
                ' Amount fields switch on the currency checks on the first character and the
                ' character before it.
                bCurrency = True
            Case "currency list"
                If Me.HasDigits(sText) < 2 Then
                    Return ""
                End If
                bCurrency = True
            Case "rekeningnummer"
                ' Account numbers: "6o" is read as 60, " 't " as 4 and "14)" as 41, spaces are
                ' removed, and dashes and asterisks become dots before matching.
                sText = sText.Replace("6o", "60")
                sText = sText.Replace(" 't ", "4")
                sText = sText.Replace(" ", "")
                sText = sText.Replace("-", ".")
                sText = sText.Replace("*", ".")

                sText = sText.Replace("14)", "41")
            Case "bic"
                'E144 --Items like 8NCCCRCUG should be transformed automatically into BNCCCRCUG. This pattern is
                'recognized by the OCR engine - especially in relation to the 8N-B. Configured system should
                'automatically transform 8N to BN.
                currentText = currentText.Replace("8N", "BN")
                ' BIC values skip format matching entirely and return the text in its original
                ' case, with 8N read as BN.
                sFormText = currentText
                Return sFormText

            Case "vorig saldo", "nieuw saldo"
                '''The second 2 digits of the Credit(FR) are identified as ')' and Debit(FR) is identified as 't'
                sText = sText.Replace(" ", "") 'E147
                ' Balances: spaces are removed, "^-" is read as "4.", remaining dashes become
                ' dots, "1*" is read as 4 and "2i" as 2.
                sText = sText.Replace("^-", "4.")
                sText = sText.Replace("-", ".")

                '2 appeared at the last as 21
                sText = sText.Replace("1*", "4")
                sText = sText.Replace("2i", "2")


        End Select

        For iCount As Integer = 0 To sFormats.Count - 1
            sFrm = sFormats(iCount).ToString.ToLower
            bRet = False
            Dim iFullCharCnt As Integer = 0
            For intCounter = 0 To sFrm.Length - 1
                ' iFullCharCnt is the format length without quotes, and the text must be at least
                ' that long to be tried.
                If Not sFrm.Chars(intCounter) = "'"c Then iFullCharCnt += 1
            Next

            Dim iCharRem As Integer = 0


            If sText.Length >= iFullCharCnt Then
                bRet = True

                '-Set chars range acceptance.
                Dim iAcceptance As Integer = CInt(Math.Round(Convert.ToDecimal(iFullCharCnt * iPerc / 100), 0, MidpointRounding.AwayFromZero))

                'Invoice date format wrong in PXS document
                If sFldName.ToLower() = "invoice date" OrElse sFldName.ToLower() = "analytical number" Then
                    ' For invoice dates and analytical numbers, formats of up to 10 characters or
                    ' with at most four letters allow no mismatches. Otherwise the tolerance is
                    ' iPerc percent of iFullCharCnt, rounded half away from zero, so 10 characters
                    ' at 15 percent gives 2.
                    If sFrm.Length <= 10 OrElse Me.HasLetters(sFrm) <= 4 Then
                        iAcceptance = 0
                    End If
                End If

                For iChr = 0 To sText.Length - 1
                    iCharRem = 0
                    Dim allowableChars As Integer = iAcceptance
                    ' Match attempts start only at index 0 or right after a space.
                    If iChr > 0 Then
                        Dim isFirstLetterSpace As Boolean = (iChr >= 1 AndAlso sText.Chars(iChr - 1) = " "c)
                        If Not isFirstLetterSpace Then
                            Continue For
                        End If

                    End If

                    'Pre initialize value bRet
                    bRet = True

                    bNegativeSuffix = False
                    bFirstChar = True
                    For icf = 0 To sFrm.Length - 1
                        If iChr + iCharRem < sText.Length Then
                            Dim iChar As Char = sFrm.Chars(icf)
                            Dim _field As String
                            If bFirstChar Then
                                bFirstChar = False
                                'Ensure char before value is valid
                                If iChr + iCharRem > 0 Then
                                    ' For amount fields, a currency marker (€, $, KR, BEF, EUR,
                                    ' USD, EURO or KRONOR) anywhere before the start lets the
                                    ' match go ahead. Without one, further checks on the first
                                    ' character and the one before it can reject this start. Other
                                    ' fields reject a start preceded by a letter or digit.
                                    _field = sText.Chars(iChr + iCharRem - 1).ToString
                                    If bCurrency Then
                                        Dim bCur As Boolean = True
                                        Dim sSearchText As String = sText.Substring(0, iChr + iCharRem - 1).ToUpper
                                        If iChr + iCharRem < 0 OrElse (sSearchText.IndexOf("€") = -1 AndAlso sSearchText.IndexOf("$") = -1) Then
                                            If iChr + iCharRem < 1 OrElse sSearchText.IndexOf("KR") = -1 Then
                                                If iChr + iCharRem < 2 OrElse (sSearchText.IndexOf("BEF") = -1 AndAlso sSearchText.IndexOf("EUR") = -1 AndAlso sSearchText.IndexOf("USD") = -1) Then
                                                    If iChr + iCharRem < 3 OrElse sSearchText.IndexOf("EURO") = -1 Then
                                                        If iChr + iCharRem < 5 OrElse sSearchText.IndexOf("KRONOR") = -1 Then
                                                            bCur = False
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        End If

                                        If Not bCur Then
                                            If sFldName.ToLower = "currency list" Then
                                                _field = sText.Chars(iChr + iCharRem).ToString()
                                                If Me.IsLetters(_field, 100) Then
                                                    If Not _field = "-" Then
                                                        sFormText = ""
                                                        bRet = False
                                                        iCharRem = -1
                                                        Exit For
                                                    Else
                                                        bNegativeSuffix = True
                                                    End If
                                                End If
                                            Else
                                                If Not Me.IsLetters(_field, 100) AndAlso Not Char.IsDigit(sText.Chars(iChr + iCharRem).ToString) Then
                                                ElseIf Not _field = "-" Then
                                                    sFormText = ""
                                                    bRet = False
                                                    iCharRem = -1
                                                    Exit For
                                                Else
                                                    bNegativeSuffix = True
                                                End If
                                            End If
                                        End If
                                    Else
                                        If Me.IsLetters(_field, 100) OrElse Char.IsDigit(Convert.ToChar(_field)) Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If

                            ' A quote in the format uses up no text character and leaves tolerance
                            ' unchanged.
                            Select Case iChar
                                Case "'"c
                                    ' Quote in the format is skipped.

                                Case "0"c
                                    If Char.IsNumber(sText, iChr + iCharRem) Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    ElseIf sText.Chars(iChr + iCharRem) = "*"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    Else
                                        ' A mismatch after the full length was collected still
                                        ' succeeds. Otherwise, with tolerance left, it is written
                                        ' as *, except that for invoice dates the first two format
                                        ' positions copy the text character as read; with no
                                        ' tolerance left the attempt fails.
                                        If sFormText.Length = iFullCharCnt Then
                                            bRet = True
                                            Exit Select
                                        End If

                                        If allowableChars = 0 Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                        Else
                                            If sFormText.Length > 1 Then
                                                If Not sFormText.Chars(sFormText.Length - 1) = "*" Then
                                                    If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                        sFormText = sFormText & sText(iChr + iCharRem)

                                                    Else
                                                        sFormText = sFormText & "*"
                                                        allowableChars -= 1
                                                    End If

                                                End If
                                            Else
                                                If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                    sFormText = sFormText & sText(iChr + iCharRem)

                                                Else
                                                    sFormText = sFormText & "*"
                                                    allowableChars -= 1
                                                End If
                                            End If
                                        End If
                                    End If
                                    iCharRem += 1

                                Case "@"c
                                    If Char.IsLetter(sText, iChr + iCharRem) OrElse sText.Chars(iChr + iCharRem) = "@"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    ElseIf sText.Chars(iChr + iCharRem) = "*"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    Else
                                        If sFormText.Length = iFullCharCnt Then
                                            bRet = True
                                            Exit Select
                                        End If

                                        If allowableChars = 0 Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                        Else
                                            If sFormText.Length > 1 Then
                                                If Not sFormText.Chars(sFormText.Length - 1) = "*" Then
                                                    If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                        sFormText = sFormText & sText(iChr + iCharRem)

                                                    Else
                                                        sFormText = sFormText & "*"
                                                        allowableChars -= 1
                                                    End If
                                                End If
                                            Else
                                                If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                    sFormText = sFormText & sText(iChr + iCharRem)

                                                Else
                                                    sFormText = sFormText & "*"
                                                    allowableChars -= 1
                                                End If
                                            End If
                                        End If
                                    End If

                                    iCharRem += 1

                                Case Else
                                    If sText.Chars(iChr + iCharRem) = iChar OrElse sText.Chars(iChr + iCharRem) = "@"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    Else
                                        If sFormText.Length = iFullCharCnt Then
                                            bRet = True
                                            Exit Select
                                        End If

                                        If allowableChars = 0 Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                        Else
                                            If sFormText.Length > 1 Then
                                                If Not sFormText.Chars(sFormText.Length - 1) = "*" Then
                                                    If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                        sFormText = sFormText & sText(iChr + iCharRem)
                                                    Else
                                                        sFormText = sFormText & "*"
                                                    End If

                                                End If
                                            Else
                                                If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                    sFormText = sFormText & sText(iChr + iCharRem)
                                                Else
                                                    sFormText = sFormText & "*"
                                                End If
                                            End If
                                            ' Unlike the digit and letter cases, a literal
                                            ' mismatch always uses up tolerance, even when no new
                                            ' * is written because the previous character already
                                            ' is one.
                                            allowableChars -= 1
                                        End If
                                    End If

                                    iCharRem += 1
                            End Select
                        Else
                            ' Running out of text before the format ends succeeds only if the full
                            ' format length was already collected.
                            If sFormText.Length <> iFullCharCnt Then
                                sFormText = ""
                                bRet = False
                                Exit For
                            End If
                        End If

                        If bRet = False OrElse allowableChars < 0 Then
                            sFormText = ""
                            Exit For
                        End If
                    Next

                    If bRet Then
                        ' Zipcodes and account numbers must not run straight into another letter
                        ' or digit after the match.
                        If iChr + iCharRem < sText.Length AndAlso Not bGrpOnly AndAlso (sFldName.ToLower = "invoice zipcode" OrElse sFldName.ToLower = "account number") Then

                            Dim _ret As String = sText(iChr + iCharRem).ToString
                            If Char.IsLetterOrDigit(_ret, 0) Then
                                sFormText = ""
                                bRet = False
                            End If
                        End If
                        Exit For
                    End If
                Next

                ' With bGrpOnly the format string itself is returned, for example "0000 @@" rather
                ' than "1234 ab".
                If bRet Then
                    If bGrpOnly Then
                        sFormText = sFrm
                        Exit For
                    Else
                        Exit For
                    End If
                End If
            End If
        Next

        ' Post-processing applies only to matched text, not to a returned format.
        If Not bGrpOnly Then
            'Reject values that contains * but the length of characters found is less than the constraint given by the user. Ex: 1 * x x x 
            If sFormText.IndexOf("*") <> -1 AndAlso bRet Then
                'F0863-Disallow the wildcard on 1 or 2 value when numeric
                'removing the error recovery of *** when single or 2 numerics detected
                If sFormText.Replace("*", "") = "" OrElse sFormText.Replace("*", "").Length <= 5 Then
                    ' For example, "12*45" keeps only 4 real characters and is rejected.
                    sFormText = ""
                End If
            End If

            If bCurrency Then
                ' Amount values with a minus found at the start get a leading minus.
                If bNegativeSuffix Then
                    sFormText = "-" & sFormText
                End If
            End If

            'F0802 - sType param type added
            If sFldName.ToLower = "vorig saldo" OrElse sFldName.ToLower = "nieuw saldo" Then
                ' Balances longer than three characters lose every separator and get a dot before
                ' the last two digits, so "1.234,56" becomes "1234.56".
                If sFormText.Length > 3 Then
                    sFormText = sFormText.Replace(",", "").Replace(".", "")
                    sFormText = sFormText.Substring(0, sFormText.Length - 2) & "." & sFormText.Substring(sFormText.Length - 2, 2)
                End If
            End If

        End If


        ' Returns the matched text, the format when bGrpOnly is set, or an empty string when
        ' nothing matched.
        Return sFormText
    End Function

    ''' <summary>
    ''' Word version of ContainsFormatInLine, without the per-field rewriting. The text is
    ''' lower-cased and its spaces removed, a match may start at any position, and a start whose
    ''' first character is a letter is rejected unless it is the first character of the text.
    ''' </summary>
    Public Function ContainsFormatInWord(ByVal sFldName As String, ByVal sFormats As ArrayList, ByVal sText As String, ByVal iPerc As Integer) As String

        Dim sFormText As String = ""
        Dim sFrm As String = ""
        Dim bRet As Boolean = False
        Dim bCurrency As Boolean = False
        Dim bFirstChar As Boolean = True
        Dim bNegativeSuffix As Boolean = False

        sText = sText.ToLower
        sText = sText.Replace(" ", "")

        For iCount As Integer = 0 To sFormats.Count - 1
            sFrm = sFormats(iCount).ToString.ToLower
            bRet = False
            ' The text must be at least as long as the format without quotes, but the tolerance
            ' below is computed from the full format length, quotes included.
            If sText.Length >= sFrm.Replace("'", "").Length Then
                bRet = True

                '-Set chars range acceptance.
                Dim iAcceptance As Integer = CInt(Math.Round(Convert.ToDecimal(sFrm.Length * iPerc / 100), 0, MidpointRounding.AwayFromZero))

                'Invoice date format wrong in PXS document
                If sFldName.ToLower() = "invoice date" OrElse sFldName.ToLower() = "analytical number" Then
                    ' Same no-tolerance rule for short invoice-date and analytical-number formats
                    ' as in the line version.
                    If sFrm.Length <= 10 OrElse Me.HasLetters(sFrm) <= 4 Then
                        iAcceptance = 0
                    End If
                End If

                For iChr = 0 To sText.Length
                    Dim iCharRem As Integer = 0
                    Dim allowableChars As Integer = iAcceptance
                    bRet = True
                    bNegativeSuffix = False
                    bFirstChar = True
                    For icf = 0 To sFrm.Length - 1
                        If iChr + iCharRem < sText.Length Then
                            Dim iChar As Char = sFrm.Chars(icf)
                            If bFirstChar Then
                                bFirstChar = False
                                'Ensure char at value start is not a letter.
                                If iChr + iCharRem > 0 Then
                                    ' Here the start character itself is tested, not the character
                                    ' before it.
                                    Dim _field As String = sText.Chars(iChr + iCharRem).ToString
                                    If Me.IsLetters(_field, 100) Then
                                        sFormText = ""
                                        bRet = False
                                        iCharRem = -1
                                        Exit For
                                    End If
                                End If
                            End If

                            Select Case iChar
                                Case "'"c
                                    ' Quote in the format is skipped.

                                Case "0"c
                                    If Char.IsNumber(sText, iChr + iCharRem) Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    ElseIf sText.Chars(iChr + iCharRem) = "*"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    Else
                                        ' In this variant completion is measured against the full
                                        ' format length, quotes included.
                                        If sFormText.Length = sFrm.Length Then
                                            bRet = True
                                            Exit Select
                                        End If

                                        If allowableChars = 0 Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                        Else
                                            If sFormText.Length > 1 Then
                                                If Not sFormText.Chars(sFormText.Length - 1) = "*" Then
                                                    If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                        sFormText = sFormText & sText(iChr + iCharRem)
                                                    Else
                                                        sFormText = sFormText & "*"
                                                        allowableChars -= 1
                                                    End If

                                                End If
                                            Else
                                                If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                    sFormText = sFormText & sText(iChr + iCharRem)
                                                Else
                                                    sFormText = sFormText & "*"
                                                    allowableChars -= 1
                                                End If

                                            End If
                                        End If
                                    End If

                                    iCharRem += 1

                                Case "@"c

                                    If Char.IsLetter(sText, iChr + iCharRem) Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    ElseIf sText.Chars(iChr + iCharRem) = "*"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    Else
                                        If sFormText.Length = sFrm.Length Then
                                            bRet = True
                                            Exit Select
                                        End If

                                        If allowableChars = 0 Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                        Else
                                            If sFormText.Length > 1 Then
                                                If Not sFormText.Chars(sFormText.Length - 1) = "*" Then
                                                    If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                        sFormText = sFormText & sText(iChr + iCharRem)
                                                    Else
                                                        sFormText = sFormText & "*"
                                                        allowableChars -= 1
                                                    End If
                                                End If
                                            Else
                                                If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                    sFormText = sFormText & sText(iChr + iCharRem)
                                                Else
                                                    sFormText = sFormText & "*"
                                                    allowableChars -= 1
                                                End If
                                            End If
                                        End If
                                    End If

                                    iCharRem += 1

                                Case Else
                                    If sText.Chars(iChr + iCharRem) = iChar OrElse sText.Chars(iChr + iCharRem) = "@"c Then
                                        sFormText = sFormText & sText.Chars(iChr + iCharRem)
                                    Else
                                        If sFormText.Length = sFrm.Length Then
                                            bRet = True
                                            Exit Select
                                        End If

                                        If allowableChars = 0 Then
                                            sFormText = ""
                                            bRet = False
                                            iCharRem = -1
                                        Else
                                            If sFormText.Length > 1 Then
                                                If Not sFormText.Chars(sFormText.Length - 1) = "*" Then
                                                    If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                        sFormText = sFormText & sText(iChr + iCharRem)
                                                    Else
                                                        sFormText = sFormText & "*"
                                                    End If

                                                End If
                                            Else
                                                If sFldName.ToLower = "invoice date" AndAlso icf < 2 Then
                                                    sFormText = sFormText & sText(iChr + iCharRem)
                                                Else
                                                    sFormText = sFormText & "*"
                                                End If
                                            End If
                                            allowableChars -= 1
                                        End If
                                    End If

                                    iCharRem += 1
                            End Select
                        Else
                            ' Running out of text succeeds only if the format length without
                            ' quotes was already collected.
                            If sFormText.Length <> sFrm.Replace("'", "").Length Then
                                sFormText = ""
                                bRet = False
                                Exit For
                            End If
                        End If

                        If bRet = False OrElse allowableChars < 0 Then
                            sFormText = ""
                            Exit For
                        End If
                    Next

                    If bRet Then
                        Exit For
                    End If
                Next

                If bRet Then
                    Exit For
                End If
            End If
        Next

        ' Same rule as the line version: a wildcard match keeping five or fewer real characters is
        ' rejected.
        If sFormText.IndexOf("*") <> -1 Then
            If bRet Then
                ' Reject values with wildcards that keep 5 characters or less.
                If sFormText.Replace("*", "") = "" OrElse sFormText.Replace("*", "").Length <= 5 Then
                    sFormText = ""
                End If
            End If
        End If

        If bCurrency Then
            If bNegativeSuffix Then
                sFormText = "-" & sFormText
            End If
        End If

        Return sFormText
    End Function

    ''' <summary>
    ''' There're 2 issues to consider in this function. 1-Search Text  2-Search Text* 
    ''' 2-than just to be removing the def(extra-char) you can be using this variable minimumCharacterMatches by this you can be identifying that the recognized characters atleast should be minimumCharacterMatches and you'd move foreword detecting the value from the  ocr string
    ''' </summary>
    ''' <param name="sText">Text to verify.</param>
    ''' <param name="sKeyword">Keyword to find</param>
    ''' <param name="iPerc">Percentage level acceptance</param>
    ''' <returns></returns>
    Public Function ContainsKeywords(ByVal sText As String, ByVal sKeyword As String, ByVal iPerc As Integer) As Boolean
        ' An exact search with a tolerance of Nothing, which is 0 for the Double parameter, comes
        ' first, then one with iPerc percent. The count of correct characters is not returned.
        Dim iCorrectCharCnt As Integer = Nothing
        Dim ret As Boolean = False

        'Try to detect without extra character
        ret = Me._containsTextInWord(sText, sKeyword, Nothing, False, iCorrectCharCnt)

        If Not ret Then
            ret = Me._containsTextInWord(sText, sKeyword, iPerc, False, iCorrectCharCnt)
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Text version of the keyword matcher. It slides the keyword over the lower-cased line, allows
    ''' iPerc percent of substitutions for keywords longer than five characters, and counts matched
    ''' plus substituted characters in iCorrectCharCnt. A line equal to one of a fixed set of field
    ''' names never matches.
    ''' </summary>
    Public Function _containsTextInWord(ByVal sLineText As String, ByVal sText As String, ByVal iPerc As Double, ByVal bCurrency As Boolean, ByRef iCorrectCharCnt As Integer) As Boolean

        Dim sFormText As String = ""
        Dim sObwordText As String = sLineText.ToLower()
        sLineText = sObwordText

        ' A line that is exactly one of these field names, in their English form, or
        ' "faktuurnummer;" returns False before any matching.
        If sObwordText = Defines.ServiceTypeString.fdPoNumber.EnglishName OrElse sObwordText = Defines.ServiceTypeString.fdNumber.EnglishName OrElse _
           sObwordText = Defines.ServiceTypeString.fdBic.EnglishName OrElse sObwordText = Defines.ServiceTypeString.fdFaktuurNummer.EnglishName OrElse _
           sObwordText = Defines.ServiceTypeString.fdPaymentReference.EnglishName OrElse sObwordText = Defines.ServiceTypeString.fdDeliveryDate.EnglishName OrElse _
           sObwordText = Defines.ServiceTypeString.fdCustomerNumber.EnglishName OrElse sObwordText = Defines.ServiceTypeString.fdCreditNoteNumber.EnglishName OrElse _
           sObwordText = Defines.ServiceTypeString.fdFactuurNr.EnglishName OrElse sObwordText = Defines.ServiceTypeString.fdInvoiceDate.EnglishName OrElse _
           sObwordText = "faktuurnummer;" Then Return False

        If sObwordText.Length < sText.Length Then
            Return False
        End If

        sText = sText.ToLower()

        Dim bRet As Boolean = False
        '-Set chars range acceptance.
        Dim iPercCharCnt As Integer = Convert.ToInt32(sText.Length * (iPerc / 100))

        '-Disable remove char for small words
        If sText.Length <= 5 Then
            iPercCharCnt = 0
        End If

        'Get max deleted characters in keywords grater than 5
        If sText.Length = 6 AndAlso sText.Replace(" ", "").Length <= 5 Then
            ' A six-character keyword with a space, such as "vat nr", also allows no mismatches.
            iPercCharCnt = 0
        End If

        iCorrectCharCnt = 0

        '-Loop for characters in document
        For iCh As Integer = 0 To sLineText.Length - 1
            Dim iCurCharIndex As Integer = 0
            Dim iMaxCharRem As Integer = iPercCharCnt

            ' With no tolerance, the keyword must appear in the line as a plain substring, or this
            ' start is skipped. The check does not depend on the start position.
            If iPercCharCnt = 0 Then
                bRet = False
                If sLineText.IndexOf(sText) = -1 Then
                    Continue For
                End If
            End If

            '-Loop characters of searching text.
            bRet = True
            Dim bFirstChar As Boolean = True
            iCorrectCharCnt = 0
            ' Unlike the word version, no spaces are skipped and no rectangles are tracked.
            For iChrInd As Integer = 0 To sText.Length
                ' "~w- Kontoauszug vom 15.04.2005" 1x x x x x x x
                If iCh + iCurCharIndex >= sLineText.Length Then
                    If iChrInd >= sText.Length Then
                        Exit For
                    Else
                        sFormText = ""
                        bRet = False
                        Exit For
                    End If
                End If
                If iChrInd >= sText.Length Then
                    Exit For
                End If

                Dim _txt As Char = Convert.ToChar(sLineText.Chars(iCh + iCurCharIndex).ToString.ToLower)


                If sText.Chars(iChrInd) = _txt Then
                    sFormText = sFormText & sText.Chars(iChrInd)
                    iCorrectCharCnt = iCorrectCharCnt + 1

                    If bFirstChar Then
                        bFirstChar = False
                        ' The currency rule is the same as in the word version: a letter or 0 as
                        ' the first matched character rejects any start after index 0.
                        If iCh + iCurCharIndex > 0 AndAlso bCurrency AndAlso (Me.IsLetters(sLineText.Chars(iCh + iCurCharIndex).ToString.ToLower, 100) OrElse _
                                sLineText.Chars(iCh + iCurCharIndex).ToString.ToLower = "0") Then
                            sFormText = ""
                            bRet = False
                            Exit For
                        End If
                    End If
                Else
                    If sFormText.Length = sObwordText.Length Then
                        Exit For
                    End If
                    ' Each mismatch uses a character of both the line and the keyword and is
                    ' counted in iCorrectCharCnt too, so on success the count equals the number of
                    ' keyword characters compared.
                    If iMaxCharRem = 0 Then
                        sFormText = ""
                        bRet = False
                        Exit For
                    End If

                    If sFormText.Length > 1 Then
                        If sFormText.Chars(sFormText.Length - 1) <> "*" Then
                            sFormText = sFormText & "*"
                        End If
                    Else
                        sFormText = sFormText & "*"
                    End If

                    iMaxCharRem = iMaxCharRem - 1
                    iCorrectCharCnt = iCorrectCharCnt + 1 'modified
                End If

                iCurCharIndex += 1
                If bRet = False Then
                    sFormText = ""
                    Exit For
                End If
            Next


            ' The first start position that succeeds ends the search.
            If bRet Then
                Exit For
            End If
        Next

        Return bRet
    End Function

#End Region

End Class
End Namespace
