' Converts OCR-recognized ADP wage pages into a list of ADPWageFields records. ConvertADPPages
' loads the column layout from XML and raises ConvWages so that a handler can supply the
' conversion table. For each page it then computes column boundaries, sorts every word of a line
' into a column by its left x, repairs the wage code columns with CorrectLNCColumnValue, and calls
' ProcessColumnData once for Debit and once for Credit. ProcessColumnData matches the code against
' the conversion table and raises InsertMissingLNCCode for codes it marks as missing. Department
' and period sit in instance fields that are filled only while they are empty, so later calls on
' the same instance keep the first values found.
Imports System.Collections.Generic
Imports System.Text.RegularExpressions
Imports PELMEVEL.Engine
Imports PELMEVEL.Lib
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.Engine.DocEngine.Classes

Namespace Wages
	Public Class Wages
		''' <summary>
		''' Supplies StartupPath for the layout file; which constructor was used decides the flag it
		''' is built with.
		''' </summary>
		Dim m_oLibGlobals As OcrLibGlobals
		''' <summary>
		''' Set once per ConvertADPPages call from the file path and passed to ProcessColumnData to
		''' pick the cumulative or plain amount slots.
		''' </summary>
		Private m_bIsCum As Boolean
		''' <summary>
		''' These three fields are shared with ProcessColumnData, which copies them into every
		''' record. Client number is overwritten on each page, while department and period are set
		''' only when they are still "".
		''' </summary>
		Private m_sClientNumber As String = ""
		Private m_sDepartment As String = ""
		Private m_sPeriod As String = ""

		Sub New()
			m_oLibGlobals = New OcrLibGlobals(False)
		End Sub
		Sub New(bUsedInWeb As Boolean)
			m_oLibGlobals = New OcrLibGlobals(bUsedInWeb)
		End Sub

		''' <summary>
		''' A handler must fill WagesEventArgs.WageConversionList; if it does not, table is Nothing
		''' and the DefaultView access throws out of ConvertADPPages.
		''' </summary>
		Public Event ConvWages As WagesEventHandler
		Public Event InsertMissingLNCCode As WagesEventHandler

		Protected Overridable Sub OnConvWages(e As WagesEventArgs)
			RaiseEvent ConvWages(Me, e)
		End Sub
		Protected Overridable Sub OnInsertMissingLNCCode(e As WagesEventArgs)
			RaiseEvent InsertMissingLNCCode(Me, e)
		End Sub

		''' <summary>
		''' The path is StartupPath with ᙵ.ᥒᙄ appended and no separator added here. The empty Catch
		''' turns any read or conversion failure into Nothing, which makes ConvertADPPages return
		''' Nothing.
		''' </summary>
		Private Function GetWagesKeyword() As WagesKeyword
			Dim sWagesKeywordFilename As String = m_oLibGlobals.StartupPath & ᙵ.ᥒᙄ
			Dim wagesKeyword As WagesKeyword = Nothing

			Try
				wagesKeyword = CType(PELMEVEL.Xml.XmlUtil.XmlToFromFile(sWagesKeywordFilename, GetType(WagesKeyword)), WagesKeyword)
			Catch

			End Try

			Return wagesKeyword
		End Function

		''' <summary>
		''' Returns Nothing when the layout cannot be loaded and otherwise an ArrayList of
		''' ADPWageFields, which may be empty. sPeriod and sClientNbr are assigned only after all
		''' pages are read.
		''' </summary>
		Public Function ConvertADPPages(sDossier As String, iIndustryType As Integer, documentPages As PELMEVEL.OcrResults.OcrEngineDocumentPageCollection, ByRef sPeriod As String, ByRef sClientNbr As String, filePath As String, ByRef errorCode As Integer) As ArrayList
			errorCode = -1
			Dim wagesKeyword As WagesKeyword = GetWagesKeyword()
			If wagesKeyword Is Nothing Then Return Nothing

			Dim xCoordinateForEachColumn As New Dictionary(Of Integer, Rectangle)
			Dim initialColPosArray As New ArrayList
			Dim correctColPosArray As New ArrayList
			Dim recognizedPage As PELMEVEL.OcrResults.OcrEngineDocumentPage = Nothing
			Dim wageFieldsCol As New ArrayList
			Dim wageFields As ADPWageFields = Nothing


			'Call the ConvWages event to get a DataView of wage conversion values
			Dim WageArgs As New WagesEventArgs(iIndustryType, "")
			OnConvWages(WageArgs)
			Dim view As DataView
			Dim table As DataTable = WageArgs.WageConversionList
			view = table.DefaultView
			' DataView.Find searches on the sort key, so this sort makes ProcessColumnData match
			' recognized codes against the NewNumber column.
			view.Sort = "NewNumber"

			Dim documentUtil As New DocumentUtil
			Dim columnValues(wagesKeyword.ColumnMapping.Length - 1) As String
			Dim recognisedLine As String = ""
			' Declared outside the page loop, so skipping carries across pages. A line reading
			' TOTAAL (case and spaces ignored) and the lines after it are skipped. The next line
			' containing "-----" clears the flag before the check below, so that line itself is
			' processed.
			Dim ignoreFollowingLines As Boolean = False

			' Are the amounts cumulative?
			m_bIsCum = IsCum(filePath)

			For iPageNbr As Integer = 0 To documentPages.Count - 1
				recognizedPage = documentPages(iPageNbr)
				' A blank page has no lines to read, and the column search below needs one.
				If recognizedPage.Lines.Count = 0 Then Continue For

                ' Boundaries are recomputed on every page because the layout can shift between
                ' pages.
                Dim xpos_column1 As Integer = documentUtil.GetXCoordinateOfFirstColumn(documentPages, wagesKeyword.StartRowIdentifier, iPageNbr, Nothing)

				Dim rightMostXCoordinate As Integer = documentUtil.FindRightMostXCoordinate(recognizedPage)
				' xCoordinate(i) is the left edge of column i, and the last column has no right
				' edge.
				Dim xCoordinate As Integer() = documentUtil.GetXCoordinateForEachColumn(xpos_column1, rightMostXCoordinate, wagesKeyword.ColumnProportionalSize)
                If recognizedPage.Lines(0).Words.Count > 0 Then
                    ' The client number is the run of leading digits in the page's first word.
                    ' "[0-9]*" can match empty, so a first word that starts with a letter gives
                    ' "". A first line with no words keeps the previous page's value.
                    m_sClientNumber = Regex.Match(DirectCast(recognizedPage.Lines(0).Words(0), OcrResults.OcrEngineRecognizedObject).RecognizedText, "[0-9]*", RegexOptions.Singleline).Value
                End If

                For iLineNbr As Integer = 0 To recognizedPage.Lines.Count - 1
                    recognisedLine = DirectCast(recognizedPage.Lines(iLineNbr), OcrResults.OcrEngineRecognizedObject).RecognizedText

					If recognisedLine.ToUpper.Replace(" ", "") = "TOTAAL" Then
                        ignoreFollowingLines = True
					ElseIf ignoreFollowingLines Then
						If documentUtil.IsKeywordFound(recognisedLine, "-----") Then ignoreFollowingLines = False
                    End If

                    If Not ignoreFollowingLines Then

                        ' The department is the word after the "AFD.NR" word, minus its first
                        ' character; e.g. ":0042" gives "0042". The period word is taken whole.
                        If m_sDepartment = "" Then m_sDepartment = GetNextValueFromKeyword("AFD.NR", 1, recognisedLine, recognizedPage.Lines(iLineNbr).Words)
                        If m_sPeriod = "" Then m_sPeriod = GetNextValueFromKeyword("EINDE LOONPERIODE", 0, recognisedLine, recognizedPage.Lines(iLineNbr).Words)
                        If Not documentUtil.IsKeywordFound(recognisedLine, wagesKeyword.IgnoredKeyword) Then
                            ReDim columnValues(xCoordinate.Length - 1)
                            For iWordNbr As Integer = 0 To recognizedPage.Lines(iLineNbr).Words.Count - 1
                                Dim recognisedWord As String = DirectCast(recognizedPage.Lines(iLineNbr).Words(iWordNbr), OcrResults.OcrEngineRecognizedObject).RecognizedText
                                Dim recognisedRect As System.Drawing.Rectangle = DirectCast(recognizedPage.Lines(iLineNbr).Words(iWordNbr), OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
                                ' A word goes to column i when xCoordinate(i) <= X <
                                ' xCoordinate(i+1), or to the last column when X is at or past its
                                ' edge. With boundaries {100, 250, 400}, X=260 goes to column 1,
                                ' X=500 to column 2, and X=90 is dropped. Every word is appended
                                ' with a leading space, which the later Trim calls remove.
                                For iCoordinate As Integer = 0 To xCoordinate.Length - 1
                                    If iCoordinate <= xCoordinate.Length - 2 Then
                                        If recognisedRect.X >= xCoordinate(iCoordinate) AndAlso recognisedRect.X < xCoordinate(iCoordinate + 1) Then
                                            columnValues(iCoordinate) &= " " & DirectCast(recognizedPage.Lines(iLineNbr).Words(iWordNbr), OcrResults.OcrEngineRecognizedObject).RecognizedText
                                            Exit For
                                        End If
                                    Else
                                        If iCoordinate = xCoordinate.Length - 1 AndAlso recognisedRect.X >= xCoordinate(iCoordinate) Then
                                            columnValues(iCoordinate) &= " " & DirectCast(recognizedPage.Lines(iLineNbr).Words(iWordNbr), OcrResults.OcrEngineRecognizedObject).RecognizedText
                                            Exit For
                                        End If
                                    End If
                                Next
                            Next

                            If Not documentUtil.CheckValuesIfNull(columnValues) Then
                                ' A failure anywhere in this block drops the rest of the line
                                ' silently. If the Credit step throws, the Debit record already
                                ' added stays in the list.
                                Try
                                    ' Column indexes 0–7 are fixed here, so a layout with fewer
                                    ' than eight columns throws and the Catch drops every such
                                    ' line.
                                    columnValues = CorrectLNCColumnValue(columnValues, 0, 1, 2, 3)
                                    columnValues = CorrectLNCColumnValue(columnValues, 4, 5, 6, 7)

                                    ' Debit?
                                    wageFields = ProcessColumnData("Debit", m_bIsCum, columnValues, filePath, wagesKeyword, view)
                                    If Not wageFields Is Nothing Then wageFieldsCol.Add(wageFields)
                                    wageFields = ProcessColumnData("Credit", m_bIsCum, columnValues, filePath, wagesKeyword, view)

                                    If Not wageFields Is Nothing Then wageFieldsCol.Add(wageFields)
                                Catch

                                End Try
                            End If
                        End If
                    End If
                Next
            Next
			sPeriod = m_sPeriod
			sClientNbr = m_sClientNumber
			Return wageFieldsCol

        End Function

		''' <summary>
		''' Changes the caller's array in place and returns the same reference. It acts only when
		''' the second column is Nothing and the first is not. A trimmed first value longer than
		''' four characters whose last four match ᙵ.ᥔᙄ has them moved to the second column; Replace
		''' removes every occurrence from the first column, not only the tail.
		''' </summary>
		Private Function CorrectLNCColumnValue(colValues As String(), firstColumn As Integer, secondColumn As Integer, thirdColumn As Integer, fourthColumn As Integer) As String()
			Dim sLNCCode = ""
			If colValues(secondColumn) Is Nothing AndAlso Not colValues(firstColumn) Is Nothing Then
				colValues(firstColumn) = colValues(firstColumn).Trim
				If colValues(firstColumn).Length > 4 Then
					sLNCCode = colValues(firstColumn).Substring(colValues(firstColumn).Length - 4)
					If Regex.Match(sLNCCode, ᙵ.ᥔᙄ).Success Then
						colValues(secondColumn) = sLNCCode
						colValues(firstColumn) = colValues(firstColumn).Replace(sLNCCode, "")
					Else
						' A third column that is Nothing throws here; a shorter one is taken whole.
						' Unlike the branch below, this branch leaves the code in the third
						' column.
						sLNCCode = colValues(thirdColumn).Trim
						sLNCCode = sLNCCode.TrimStart
						sLNCCode = sLNCCode.Substring(0, Math.Min(4, sLNCCode.Length))
                        colValues(secondColumn) = sLNCCode
                    End If
				Else
					' Reached when the trimmed first value has four characters or fewer; a Nothing
					' third column throws here too. Example: third " 4010 Salaris" gives a second
					' column of "4010" and a third of " Salaris".
					sLNCCode = colValues(thirdColumn).Trim
					sLNCCode = sLNCCode.TrimStart
					sLNCCode = sLNCCode.Substring(0, Math.Min(4, sLNCCode.Length))
					colValues(secondColumn) = sLNCCode
					colValues(thirdColumn) = colValues(thirdColumn).Trim.Replace(sLNCCode, "")
				End If
			End If

			Return colValues


        End Function

		''' <summary>
		''' code is "Debit" or "Credit" and is combined with suffixes to look up column indexes in
		''' ColumnMapping. Returns Nothing when no wage code can be found or the amount is zero.
		''' </summary>
		Private Function ProcessColumnData(code As String, isCum As Boolean, colValues As String(), filename As String, wagesKeyword As WagesKeyword, wageConversion As DataView) As ADPWageFields
			Dim wageFields As New ADPWageFields
            Dim documentUtil As New DocumentUtil
            Dim fieldMgr As New OcrFieldMgr
			Dim nbrValue As String = colValues(documentUtil.GetColumnPosition(code & ᙵ.ᥖᙄ, wagesKeyword.ColumnMapping))
			Dim amount As Decimal = 0
			Dim amountValue As String = colValues(documentUtil.GetColumnPosition(code & ᙵ.ya, wagesKeyword.ColumnMapping))


            If nbrValue Is Nothing AndAlso Not amountValue Is Nothing Then
                ' This tests the untrimmed length, and values carry a leading space, so a
                ' five-character amount (length 6) still passes, and Substring then takes the
                ' trimmed value whole.
                If amountValue.Length > 5 Then
                    nbrValue = amountValue.Trim.Substring(amountValue.Trim.Length - 5)
                Else
                    nbrValue = ""
                End If

                If Regex.Match(nbrValue, ᙵ.ᥚᙄ, RegexOptions.IgnorePatternWhitespace).Value = "" Then
                    Dim nbrPos As Integer = documentUtil.GetColumnPosition(code & ᙵ.ᥙᙄ, wagesKeyword.ColumnMapping)
                    Dim nbrStr As String = colValues(nbrPos)
                    If Not nbrStr Is Nothing AndAlso nbrStr <> "" Then
                        nbrStr = nbrStr.Trim()
                        ' A value shorter than four characters is taken whole.
                        nbrValue = nbrStr.Substring(0, Math.Min(4, nbrStr.Length))
                        If nbrStr.Length > 4 Then
                            colValues(nbrPos) = nbrStr.Substring(5)
                        Else
                            colValues(nbrPos) = ""
                        End If
                    End If
                End If
            End If

            If nbrValue Is Nothing Then Return Nothing

            ' Find returns -1 when NewNumber holds no such value; the trimmed text must equal the
            ' key exactly.
            Dim foundPos As Integer = wageConversion.Find(nbrValue.Trim)
            wageFields = New ADPWageFields
            wageFields.Department = m_sDepartment
            wageFields.ClientNumber = m_sClientNumber
            wageFields.Period = m_sPeriod
            If foundPos <> -1 Then
                wageFields.OldNumber = wageConversion(foundPos).Row(ᙵ.ᥞᙄ).ToString()
                wageFields.NewNumber = wageConversion(foundPos).Row(ᙵ.ᥠᙄ).ToString()
                wageFields.OldDescription = wageConversion(foundPos).Row(ᙵ.ᥢᙄ).ToString()
            Else
                wageFields.OldNumber = ᙵ.ᥤᙄ
                ' Appending "" turns a Nothing column into "" so Trim does not throw.
                wageFields.NewNumber = (colValues(documentUtil.GetColumnPosition(code & ᙵ.ᥦᙄ, wagesKeyword.ColumnMapping)) & "").Trim
                wageFields.OldDescription = ᙵ.ᥨᙄ
            End If
            wageFields.NewDescription = (colValues(documentUtil.GetColumnPosition(code & ᙵ.ᥪᙄ, wagesKeyword.ColumnMapping)) & "").Trim

            'A ADPWageFields object will be create for each transaction on the wages page. 
            'Populate the ADPWageFields.Amount attribute with the column Debet amount value
            Dim amountStr As String = colValues(documentUtil.GetColumnPosition(code & ᙵ.ᥬᙄ, wagesKeyword.ColumnMapping))
            amount = fieldMgr.GetDecimalValue(amountStr)

            ' In the ᙵ.ᥰᙄ case a negative amount goes into a credit slot as its absolute value.
            ' When code matches neither case, no amount slot is set even though amount is nonzero.
            Select Case code
                Case ᙵ.yc
                    If isCum Then wageFields.AmountCCum = amount Else wageFields.AmountC = amount
                Case ᙵ.ᥰᙄ
                    If amount < 0 Then
                        If isCum Then wageFields.AmountCCum = Math.Abs(amount) Else wageFields.AmountC = Math.Abs(amount)
                    Else
                        If isCum Then wageFields.AmountDCum = amount Else wageFields.AmountD = amount
                    End If
            End Select

            ' A zero amount discards the record here, before the InsertMissingLNCCode check, so
            ' the event does not fire for it.
            If amount = 0 Then Return Nothing

            ' The event receives the finished record and the file name.
            If wageFields.OldNumber = ᙵ.ᥲᙄ Then
                Dim nwargs As New WagesEventArgs(wageFields, filename)
                OnInsertMissingLNCCode(nwargs)
            End If

			Return wageFields

        End Function

        ''' <summary>
        ''' The keyword is used as a case-insensitive regular expression, so "." in "AFD.NR" matches
        ''' any character. The whole line must match first, then only the first matching word
        ''' counts, and the next word is returned from startCharPos. Otherwise "" is returned.
        ''' </summary>
        Private Function GetNextValueFromKeyword(keyword As String, startCharPos As Integer, recognizedLineText As String, recognizedWordCollection As PELMEVEL.OcrResults.OcrEngineRecognizedWordCollection) As String
            If Regex.Match(recognizedLineText, keyword, System.Text.RegularExpressions.RegexOptions.IgnoreCase).Value <> "" Then
                For iWordNbr As Integer = 0 To recognizedWordCollection.Count - 1
                    If Regex.Match(DirectCast(recognizedWordCollection(iWordNbr), OcrResults.OcrEngineRecognizedObject).RecognizedText, keyword, System.Text.RegularExpressions.RegexOptions.IgnoreCase).Value <> "" Then
                        Return DirectCast(recognizedWordCollection(iWordNbr + 1), OcrResults.OcrEngineRecognizedObject).RecognizedText.Substring(startCharPos)
                    End If
                Next
            End If

            Return ""
        End Function

        Private Function IsCum(filePath As String) As Boolean
            ' Keeps the text starting two characters after the last ᙵ.ᙂᙅ. If ᙵ.ᙂᙅ is absent,
            ' LastIndexOf gives -1 and only the first character is dropped.
            filePath = filePath.Substring(filePath.LastIndexOf(ᙵ.ᙂᙅ) + 2)
            Return filePath.Contains(ᙵ.ᙄᙅ)

        End Function

    End Class
End Namespace
