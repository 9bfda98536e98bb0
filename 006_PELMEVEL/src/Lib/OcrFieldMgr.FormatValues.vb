Imports System.Text

Imports PELMEVEL.OcrResults
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.Global.OCR

Namespace [Lib]
    Partial Public NotInheritable Class OcrFieldMgr : Inherits OcrEngineFieldMgr

#Region " Constants "
#End Region 'Constants

#Region " Methods "

#Region " Find Field Methods "

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	Cleans a text if its date
        ''' </summary>
        ''' <param name="sText">Smal: Input: What should be cleaned up</param>
        ''' <returns>Small: Returns: The Clean date</returns>
        ''' -----------------------------------------------------------------------------
        Private Function CleanupDate(ByVal obLanguage As DocumentLanguage, _
            ByVal sText As String) As String

            Dim sNewText As String
            Dim iCurPos As Integer
            Dim bDateSeparator As Boolean

            ' Everything after this sees lower-case text only, and the literal "z" and "o"
            ' replacements below depend on that.
            sText = sText.ToLower
            sText = sText.Replace(sO, sZERO)
            sText = sText.Replace(s_Dash, s_Slash)
            sText = sText.Replace(sBack_Slach, s_Slash)

            sText = sText.Replace(sV, sU)
            sText = sText.Replace(sCapW, sVV)
            sText = sText.Replace(sCapX, sW)
            sText = sText.Replace(sX, sY)
            sText = sText.Replace(sCapV, sVV)
            sText = sText.Replace(sMisread1, sCorrected1)
            sText = sText.Replace(sMisread2, sCorrected2)
            sText = sText.Replace(sMisread3, sCorrected3)
            sText = sText.Replace(sMisread4, sCorrected4)
            ' These characters are deleted rather than turned into separators, so text on either
            ' side of them is joined.
            sText = sText.Replace("(", "")
            sText = sText.Replace(",", "")
            sText = sText.Replace("'", "")
            sText = sText.Replace("~", "")
            sText = sText.Replace(":", "")
            sText = sText.Replace("*", "")
            sText = sText.Replace("_", "")
            sText = sText.Replace(s_Dot, "")
            sText = sText.Replace(",", "")
            sText = sText.Replace(s_SemiLn, s_Space)
            ' The z and o substitutions apply only when IsNumericDate accepts the text, so other
            ' text keeps those letters.
            If IsNumericDate(sText) Then
                sText = sText.Replace("z", s2)
                sText = sText.Replace("o", sZERO)
            End If

            sNewText = sText
            ' 75 is the threshold handed to IsNumeric. Text that fails it goes to the
            ' letter-tolerant branch at the end, which only repairs the first and last two
            ' characters.
            If IsNumeric(sNewText, 75) Then
                sNewText = sNewText.Replace("!", s_One)
                ' The length of the reordered text decides everything below. Nine characters may
                ' get a leading zero, and 8 or 10 characters get separator handling.
                sNewText = ReverseDate(obLanguage, sNewText)
                If sNewText.Length = 9 Then
                    ' A non-digit second character means a one-digit day, so "1/03/2019" becomes
                    ' "01/03/2019" and reaches length 10.
                    If Not Char.IsDigit(sNewText.Chars(1)) Then
                        sNewText = "0" & sNewText
                    ElseIf Not Char.IsDigit(sNewText.Chars(4)) AndAlso (Not Char.IsDigit(sNewText.Chars(1)) OrElse Not Char.IsDigit(sNewText.Chars(2)) OrElse System.Convert.ToInt32(sNewText.Substring(1, 2)) < 31) Then
                        ' Inserts sZERO after the third character, for a one-digit value that
                        ' follows the first separator.
                        sNewText = sNewText.Substring(0, 3) & sZERO & sNewText.Substring(3)
                    End If
                ElseIf sNewText.Length = 8 Then
                    If Not Char.IsDigit(sNewText.Chars(1)) AndAlso Not Char.IsDigit(sNewText.Chars(3)) Then
                        sNewText = sZERO & sNewText.Chars(0) & sSlash & sZERO & sNewText.Chars(2) & s_Dash & sNewText.Substring(4)
                    End If
                End If
                ' If the rebuilt text ends up neither 8 nor 6 characters long, this padded form is
                ' what gets returned.
                sText = sNewText
                ' The letter-to-digit map and the separator rebuild apply only to 10- or
                ' 8-character candidates.
                If sNewText.Length = 10 OrElse sNewText.Length = 8 Then
                    sNewText = sNewText.Replace(sg, s9)
                    sNewText = sNewText.Replace(sz, s2)
                    sNewText = sNewText.Replace(ss, s5)
                    sNewText = sNewText.Replace("o", sZERO)
                    sNewText = sNewText.Replace(si, s_One)
                    sNewText = sNewText.Replace(st, s_One)
                    Dim sb As New Text.StringBuilder
                    ' Positions 2 and 5 are where separators sit in a padded date. A digit there
                    ' is taken as a misread separator and replaced by "/", and that "/" is
                    ' stripped after the loop. For example, "0170312019" becomes "01032019".
                    For iCurPos = 0 To sNewText.Length - 1
                        bDateSeparator = True
                        If iCurPos = 2 Then
                            ' In 8-character text, a digit at position 2 is dropped only if
                            ' position 5 is a non-digit or "1". A plain "01032019" therefore
                            ' passes through unchanged.
                            If sNewText.Length = 8 Then
                                If Char.IsDigit(sNewText.Chars(2)) Then
                                    If Not Char.IsDigit(sNewText.Chars(5)) OrElse (sNewText.Chars(5) = "1"c) Then
                                        sb.Append("/")
                                        Continue For
                                    End If
                                End If
                            ElseIf sNewText.Length = 10 Then
                                If Char.IsDigit(sNewText.Chars(2)) Then
                                    sb.Append("/")
                                    Continue For
                                End If
                            End If
                        ElseIf iCurPos = 5 Then
                            ' This mirrors the position-2 rule. The digit at position 5 is dropped
                            ' only if position 2 is a non-digit or "1".
                            If sNewText.Length = 8 Then
                                If Char.IsDigit(sNewText.Chars(5)) Then
                                    If Not Char.IsDigit(sNewText.Chars(2)) OrElse (sNewText.Chars(2) = "1"c) Then
                                        sb.Append("/")
                                        Continue For
                                    End If
                                End If
                            ElseIf sNewText.Length = 10 Then
                                If Char.IsDigit(sNewText.Chars(5)) Then
                                    sb.Append("/")
                                    Continue For
                                End If
                            End If
                        End If
                        bDateSeparator = False
                        If Not bDateSeparator Then
                            sb.Append(sNewText.Chars(iCurPos))
                        End If
                    Next
                    sNewText = sb.ToString
                    ' Once all separators are removed, a full date has 8 characters and a
                    ' short-year date has 6, which is what the length tests below expect.
                    sNewText = sNewText.Replace(s_Slash, s_Empty)
                    sNewText = sNewText.Replace(s_Dash, s_Empty)
                    sNewText = sNewText.Replace(s_Dot, s_Empty)
                    sNewText = sNewText.Replace(s_Space, s_Empty)
                End If

                ' Any conversion error in here, such as a non-digit pair reaching Convert.ToInt32,
                ' sends the result to empty through the Catch.
                Try
                    Dim sYear As String
                    ' An 8-character result is treated as carrying a four-digit year at positions
                    ' 4 to 7.
                    If sNewText.Length = 8 Then
                        ' Datum bestaat uit 4 posities jaartal
                        sYear = sNewText.Substring(4, 4).Replace(sL, sI)
                        sYear = sYear.Replace(sT, sF)
                        If sNewText.Substring(4, 2) <> s0 Then
                            sText = sNewText.Substring(0, 2) & s_Dash & sNewText.Substring(2, 2) & s_Dash & sNewText.Substring(6, 2)
                        Else
                            sText = sNewText.Substring(0, 2) & s_Dash & sNewText.Substring(2, 2) & s_Dash & sYear
                        End If
                        ' If the character at position 4 is neither s9 nor s2, the
                        ' result is cleared.
                        If sNewText.Substring(4, 1) <> s9 AndAlso sNewText.Substring(4, 1) <> s2 Then
                            sText = s_Empty
                        End If
                        ' The result is cleared when either of the first two pairs is above 31.
                        If System.Convert.ToInt32(sNewText.Substring(0, 2)) > 31 OrElse System.Convert.ToInt32(sNewText.Substring(2, 2)) > 31 Then
                            sText = s_Empty
                        End If
                        ' The year has to fall between 2000 and the current year. An unparsable
                        ' year is ignored by the empty Catch, and the text built above is kept.
                        Try
                            Dim iYear As Integer = Int32.Parse(sYear)
                            If iYear < 2000 OrElse iYear > Date.Today.Year Then
                                sText = s_Empty
                            End If
                        Catch
                        End Try
                    ElseIf sNewText.Length = 6 Then
                        ' Six characters are read as three pairs, so "010319" becomes "01-03-19".
                        ' The same above-31 check follows.
                        sText = sNewText.Substring(0, 2) & s_Dash & sNewText.Substring(2, 2) & s_Dash & sNewText.Substring(4, 2)
                        If System.Convert.ToInt32(sNewText.Substring(0, 2)) > 31 OrElse System.Convert.ToInt32(sNewText.Substring(2, 2)) > 31 Then
                            sText = s_Empty
                        End If
                    End If
                    sText = sText.Replace(sO_i, "0")
                Catch
                    sText = s_Empty
                End Try
            Else
                ' Fewer than 6 characters cannot hold three two-character parts, so the text is
                ' rejected.
                If sText.Length < 6 Then
                    sText = s_Empty
                Else
                    Dim iNumber As Integer = 0
                    Dim sWork As String = sText.Trim
                    For i As Integer = 0 To sWork.Length - 1
                        If Char.IsDigit(sWork.Chars(i)) Then
                            iNumber += 1
                        End If
                    Next
                    ' Text with fewer than 3 digits is not treated as a date.
                    If iNumber < 3 Then
                        Return s_Empty
                    End If
                    ' Only the first two and last two characters get the letter-to-digit map. The
                    ' middle is kept exactly as read.
                    Dim sFirst As String = sText.Substring(0, 2)
                    sFirst = sFirst.Replace(sg, s9)
                    sFirst = sFirst.Replace(sz, s2)
                    sFirst = sFirst.Replace(ss, s5)
                    sFirst = sFirst.Replace("o", sZERO)
                    sFirst = sFirst.Replace(si, s_One)
                    sFirst = sFirst.Replace(st, s_One)
                    ' Length is at least 6 here, so both Substring calls stay in range.
                    Dim sMiddle As String = sText.Substring(2, sText.Length - 4)
                    Dim sLast As String = sText.Substring(sText.Length - 2, 2)
                    sLast = sLast.Replace(sg, s9)
                    sLast = sLast.Replace(sz, s2)
                    sLast = sLast.Replace(ss, s5)
                    sLast = sLast.Replace("o", sZERO)
                    sLast = sLast.Replace(si, s_One)
                    sLast = sLast.Replace(st, s_One)
                    sText = sFirst & sMiddle & sLast
                End If
            End If
            Return sText.Trim
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	Checks the Complete String if it contains the Defined Format for
        ''' </summary>
        ''' <param name="oGlobals">Small: Input: The Ocr Global Structure</param>
        ''' <param name="sText">Small: Input: The Text to be checked </param>
        ''' <param name="sFldName">Small: Input: The Field Name appender to be used to extract the Formats from the Collection</param>
        ''' <param name="iPerc">Small:Input:The percentage specifying the majority of the characters to be numbers</param>
        ''' <param name="obFirm">Small: Input: The Firm TO be used filter the format if bFirmSpecifc is True</param>
        ''' <param name="bFirmSpecific">Small: Input: Should we look for only Firm Specific Formats or Extract all the entries spcified in the Global Settings</param>
        ''' <returns>Small: Returns: The Value of the Format if Found else ""</returns>
        ''' -----------------------------------------------------------------------------
        Friend Function ContainsFormat(ByVal oGlobals As OcrLibGlobals, ByVal sText As String, _
                ByVal sFldName As String, ByVal iPerc As Integer, _
                ByVal obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean) As String

            ' A new OcrEngineDB is created on every call, and no state is kept between calls.
            Dim obOcrEngineDB As New OcrEngineDB
            Dim sFormats As New ArrayList
            Dim sSrchFmts As New ArrayList
            Dim sFormat As String = s_Empty
            ' When bFirmSpecific is False the global settings are searched. With a search group
            ' set, this becomes a keyword pass followed by a format pass.
            If Not bFirmSpecific Then
                If oGlobals.SearchGrpFormatDS IsNot Nothing Then
                    ' the user wants to use both line number based and non-keyword based search
                    ' first try to search only lines with keywords
                    sSrchFmts = obOcrEngineDB.GetSearchFormats(oGlobals, sFldName, sText, s_Empty, True)
                    For Each obFormat As String In sSrchFmts
                        sFormats.Add(obFormat)
                    Next
                    Dim sFndSrchTxt As String = ContainsFormatInLine(sFldName, sFormats, sText, iPerc, True)
                    ' The list is cleared so that keyword-pass entries do not mix with the formats
                    ' loaded for the second pass.
                    sFormats.Clear()
                    ' Without a keyword match, the group search returns empty and never tries
                    ' formats, unlike the path used when no search group is set.
                    If sFndSrchTxt <> s_Empty Then
                        ' a keyword was found so try to find the format
                        sSrchFmts = obOcrEngineDB.GetSearchFormats(oGlobals, sFldName, sText, sFndSrchTxt, False)
                        For Each obFormat As String In sSrchFmts
                            sFormats.Add(obFormat)
                        Next
                        sFormat = ContainsFormatInLine(sFldName, sFormats, sText, iPerc, False)
                    End If
                Else
                    ' the user doesnt want to use group based search
                    sSrchFmts = obOcrEngineDB.GetSearchFormats(oGlobals, sFldName, sText, s_Empty, False)
                    For Each obFormat As String In sSrchFmts
                        sFormats.Add(obFormat)
                    Next
                    sFormat = ContainsFormatInLine(sFldName, sFormats, sText, iPerc, False)
                End If
            Else
                ' Finding Keywords based only on Firm Specific Parameters
                sFormats = obOcrEngineDB.GetSearchFormats(obFirm, sFldName)
                ' Lets Check the Current Line for a Format
                sFormat = ContainsFormatInLine(sFldName, sFormats, sText, iPerc, False)
            End If
            Return sFormat
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	Finds the Occurance of the Keywords in the Totals search string list
        ''' </summary>
        ''' <param name="oGlobals">Small: Input: The Ocr Global Structure</param>
        ''' <param name="sText">Small: Input: The Text to be checked </param>
        ''' <param name="sFldName">Small: Input: The Field Name appender to be used to extract the Formats from the Collection</param>
        ''' <param name="iPerc">Small:Input:The percentage specifying the majority of the characters to be numbers</param>
        ''' <param name="obFirm">Small: Input: The Firm TO be used filter the format if bFirmSpecifc is True</param>
        ''' <param name="bFirmSpecific">Small: Input: Should we look for only Firm Specific Formats or Extract all the entries spcified in the Global Settings</param>
        ''' <returns>Small: Returns: The Value of the Format if Found else ""</returns>
        ''' -----------------------------------------------------------------------------
        Friend Function ContainsKeyWordFormat(ByVal oGlobals As OcrLibGlobals, ByVal sText As String, _
                ByVal sFldName As String, ByVal iPerc As Integer, _
                ByVal obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean) As String
            ' This is a straight pass-through, so keyword and format lookups behave identically
            ' here.
            Return ContainsFormat(oGlobals, sText, sFldName, iPerc, obFirm, bFirmSpecific)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	look for keyword in the lines above using the general global keywords
        ''' </summary>
        ''' <param name="oGlobals">Small: the global class to use</param>
        ''' <param name="obLanguage">Small: Input language</param>
        ''' <param name="obLines">Small: the OCr RecognizedLines</param>
        ''' <param name="iCurLine">Small: the Current Line to check above</param>
        ''' <param name="sFldName">Small: the fieldname you are checking for</param>
        ''' <param name="bSkipNotKeyword">Small: should the method skip a line not conatain NOTKEYWORDS</param>
        ''' <returns>Small: True is the keyword was found else false</returns>
        ''' -----------------------------------------------------------------------------
        Friend Function GetKeywordValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, _
                     ByVal iCurLine As Integer, ByVal sFldName As String, ByVal bSkipNotKeyword As Boolean) As Boolean
            ' The word position found is discarded. This overload always runs a keyword search on
            ' global keywords only, with no firm.
            Dim iFndWord As Integer = 0
            Dim bFirmSpecific As Boolean = False
            Dim obFirm As OcrFirmInfo = Nothing
            ' -1 is passed as the word index and False as the format flag, selecting a keyword
            ' search over the line.
            Return _getKeywordValue(oGlobals, obLanguage, obLines, iCurLine, -1, _
                        sFldName, bFirmSpecific, bSkipNotKeyword, False, obFirm, iFndWord)
        End Function
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	look for keyword in the lines above on a Firm specific basis
        ''' </summary>
        ''' <param name="oGlobals">Small: the global class to use</param>
        ''' <param name="obLanguage">Small: Input language</param>
        ''' <param name="obLines">Small: the OCr RecognizedLines</param>
        ''' <param name="iCurLine">Small: the Current Line to check above</param>
        ''' <param name="sFldName">Small: the fieldname you are checking for</param>
        ''' <param name="bFirmSpecific">Small: should the method use the general keywords too</param>
        ''' <param name="bSkipNotKeyword">Small: should the method skip a line not conatain NOTKEYWORDS</param>
        ''' <returns>Small: True is the keyword was found else false</returns>
        ''' -----------------------------------------------------------------------------
        Friend Function GetKeywordValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, _
                     ByVal iCurLine As Integer, ByVal sFldName As String, ByVal bFirmSpecific As Boolean, _
                     ByVal bSkipNotKeyword As Boolean, ByRef obFirm As OcrFirmInfo) As Boolean
            ' This is the same keyword search as the overload above, but the caller's firm choice
            ' is forwarded and the found word position is dropped.
            Dim iFndWord As Integer = 0
            Return _getKeywordValue(oGlobals, obLanguage, obLines, iCurLine, -1, _
                        sFldName, bFirmSpecific, bSkipNotKeyword, False, obFirm, iFndWord)
        End Function

        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	look for keyword in the lines above on a Firm specific basis
        ''' </summary>
        ''' <param name="oGlobals">Small: the global class to use</param>
        ''' <param name="obLanguage">Small: Input language</param>
        ''' <param name="obLines">Small: the OCr RecognizedLines</param>
        ''' <param name="iCurLine">Small: the Current Line to check above</param>
        ''' <param name="sFldName">Small: the fieldname you are checking for</param>
        ''' <param name="bFirmSpecific">Small: should the method use the general keywords too</param>
        ''' <param name="bSkipNotKeyword">Small: should the method skip a line not conatain NOTKEYWORDS</param>
        ''' <returns>Small: True is the keyword was found else false</returns>
        ''' -----------------------------------------------------------------------------
        Friend Function GetFormatValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, _
                     ByVal iCurLine As Integer, ByVal sFldName As String, ByVal bFirmSpecific As Boolean, _
                     ByVal bSkipNotKeyword As Boolean, ByRef obFirm As OcrFirmInfo) As Boolean
            Dim iFndWord As Integer = 0
            ' True as the format flag is the only difference from the matching GetKeywordValue
            ' overload.
            Return _getKeywordValue(oGlobals, obLanguage, obLines, iCurLine, -1, _
                        sFldName, bFirmSpecific, bSkipNotKeyword, True, obFirm, iFndWord)
        End Function
        ''' -----------------------------------------------------------------------------
        ''' <summary>
        ''' 	look for keyword in the current search words on a specific word
        ''' </summary>
        ''' <param name="oGlobals">Small: the global class to use</param>
        ''' <param name="obLanguage">Small: Input language</param>
        ''' <param name="obLines">Small: the OCr RecognizedLines</param>
        ''' <param name="iCurLine">Small: the Current Line to check above</param>
        ''' <param name="iCurWord">Small: the Current Word to check above</param>
        ''' <param name="sFldName">Small: the fieldname you are checking for</param>
        ''' <param name="bFirmSpecific">Small: should the method use the general keywords too</param>
        ''' <param name="bSkipNotKeyword">Small: should the method skip a line not conatain NOTKEYWORDS</param>
        ''' <returns>Small: True is the keyword was found else false</returns>
        ''' -----------------------------------------------------------------------------
        Friend Function GetFormatValue(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, _
                     ByVal iCurLine As Integer, ByVal iCurWord As Integer, ByVal sFldName As String, ByVal bFirmSpecific As Boolean, _
                     ByVal bSkipNotKeyword As Boolean, ByRef obFirm As OcrFirmInfo, ByRef iFndWord As Integer) As Boolean
            ' This is the only overload that forwards a caller's word index and hands the found
            ' word position back through iFndWord.
            Return _getKeywordValue(oGlobals, obLanguage, obLines, iCurLine, iCurWord, _
                        sFldName, bFirmSpecific, bSkipNotKeyword, True, obFirm, iFndWord)
        End Function
#End Region ' Find Field Methods

#End Region 'Methods

    End Class
End Namespace
