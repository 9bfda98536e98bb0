' Maintains named OCR result fields inside processing results, and judges whether a recognised
' word is a VAT percentage. The Add methods insert a field by name or overwrite an existing one.
' The Update and Set methods change only fields that already exist, except one SetAmountField
' overload that falls back to AddResultField. Numeric-typed fields (WholeNumber, Percentage,
' Currency) have their text normalised through GetDecimalValue on update. ExistsPercInWord screens
' one word through a chain of rejection filters and, for a zero value, looks at neighbouring lines
' through the two getKnownVATPerc overloads. CheckTotalLinesIsVert reads and resets the shared
' IsHorizontalPercList and VertTotalLinesCount state on OcrLibGlobals.
#Region " Imports "

Imports System.Drawing
Imports System.Collections.Generic

Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Engine
Imports PELMEVEL.Engine.Util
Imports PELMEVEL.InvoiceLib

#End Region
Namespace [Lib]

    Partial Public NotInheritable Class OcrFieldMgr
        Inherits OcrEngineFieldMgr

#Region " Public Subs "

        ''' <summary>
        ''' Shortest overload: it fills in page 0, an empty rectangle and a non-suspect flag, then
        ''' passes everything to the full overload, which inserts or overwrites the field.
        ''' </summary>
        Public Sub AddResultField(ByVal sFldName As String, _
                                  ByVal iFieldDataType As OcrEngineResultFieldDataType, _
                                  ByVal sValue As String, _
                                  ByVal iSuspectPercentage As Decimal, _
                                  ByRef obResults As OcrEngineProcessingResults)
            AddResultField(sFldName, _
                    0, _
                    iFieldDataType, _
                    sValue, _
                    New Rectangle, _
                    False, _
                    iSuspectPercentage, _
                    obResults)
        End Sub
        ''' <summary>
        ''' Same as the shortest overload, but keeps the caller's rectangle; page 0 and a
        ''' non-suspect flag are still filled in.
        ''' </summary>
        Public Sub AddResultField(ByVal sFldName As String, _
                                  ByVal iFieldDataType As OcrEngineResultFieldDataType, _
                                  ByVal sValue As String, _
                                  ByVal rcFld As Rectangle, _
                                  ByVal iSuspectPercentage As Decimal, _
                                  ByRef obResults As OcrEngineProcessingResults)
            AddResultField(sFldName, _
                    0, _
                    iFieldDataType, _
                    sValue, _
                    rcFld, _
                    False, _
                    iSuspectPercentage, _
                    obResults)
        End Sub
        ''' <summary>
        ''' Adds the page number to the previous overload; the suspect flag is still forced to
        ''' False.
        ''' </summary>
        Public Sub AddResultField(ByVal sFldName As String, _
                                   ByVal iPageNumber As Integer, _
                                   ByVal iFieldDataType As OcrEngineResultFieldDataType, _
                                   ByVal sValue As String, _
                                   ByVal rcFld As Rectangle, _
                                   ByVal iSuspectPercentage As Decimal, _
                                   ByRef obResults As OcrEngineProcessingResults)
            AddResultField(sFldName, _
                    iPageNumber, _
                    iFieldDataType, _
                    sValue, _
                    rcFld, _
                    False, _
                    iSuspectPercentage, _
                    obResults)
        End Sub
        ''' <summary>
        ''' Inserts or overwrites a field by name. sValue is stored exactly as given, with no
        ''' GetDecimalValue normalisation, unlike UpdateResultField. Repeated calls with the same
        ''' name rewrite one entry instead of adding a second one.
        ''' </summary>
        Public Sub AddResultField(ByVal sFldName As String, _
                                  ByVal iPageNumber As Integer, _
                                  ByVal iFieldDataType As OcrEngineResultFieldDataType, _
                                  ByVal sValue As String, _
                                  ByVal rcFld As Rectangle, _
                                  ByVal bIsSuspect As Boolean, _
                                  ByVal iSuspectPercentage As Decimal, _
                                  ByRef obResults As OcrEngineProcessingResults)
            Dim objResultField As OcrEngineResultField

            'Retrieve result field object from result fields collection.
            objResultField = _
                CType(obResults.Fields.Find(sFldName), OcrEngineResultField)

            ' An existing field has every property overwritten, including DataType. Later
            ' UpdateResultField and GetAmountField calls decide whether to treat the value as a
            ' number from this DataType.
            If objResultField IsNot Nothing Then
                objResultField.IsSuspect = bIsSuspect
                objResultField.PageNumber = iPageNumber
                objResultField.Name = sFldName
                objResultField.Value = sValue
                objResultField.DataType = iFieldDataType
                objResultField.OCRSuspectPercentage = iSuspectPercentage
                objResultField.ResultRectangle = rcFld
            Else
                'Result field doesn't exist yet.
                'Create new result field object...
                objResultField = New OcrEngineResultField
                objResultField.IsSuspect = bIsSuspect
                objResultField.PageNumber = iPageNumber
                objResultField.Name = sFldName
                objResultField.Value = sValue
                objResultField.DataType = iFieldDataType
                objResultField.OCRSuspectPercentage = iSuspectPercentage
                objResultField.ResultRectangle = rcFld
                'Add new result field object to result fields collection.
                obResults.Fields.Add(objResultField)
            End If
        End Sub

        ''' <summary>
        ''' Same insert-or-overwrite logic as AddResultField, but it works on document-level results
        ''' and marks the field as RecognizedByTemplate in both branches.
        ''' </summary>
        Public Sub AddDocResultField(ByVal sFldName As String, _
                                     ByVal iPageNumber As Integer, _
                                     ByVal iFieldDataType As OcrEngineResultFieldDataType, _
                                     ByVal sValue As String, _
                                     ByVal rcFld As Rectangle, _
                                     ByVal bIsSuspect As Boolean, _
                                     ByVal iSuspectPercentage As Decimal, _
                                     ByRef obResults As OcrEngineDocProcessingResults)
            Dim objResultField As OcrEngineResultField

            'Retrieve result field object from result fields collection.
            objResultField = _
                CType(obResults.Fields.Find(sFldName), OcrEngineResultField)

            If objResultField IsNot Nothing Then
                objResultField.IsSuspect = bIsSuspect
                objResultField.PageNumber = iPageNumber
                objResultField.Name = sFldName
                objResultField.Value = sValue
                objResultField.DataType = iFieldDataType
                objResultField.OCRSuspectPercentage = iSuspectPercentage
                objResultField.ResultRectangle = rcFld
                ' This flag is set whether the field is new or reused, so a field written here
                ' cannot keep a False value for it.
                objResultField.RecognizedByTemplate = True
            Else
                'Result field doesn't exist yet.
                'Create new result field object...
                objResultField = New OcrEngineResultField
                objResultField.IsSuspect = bIsSuspect
                objResultField.PageNumber = iPageNumber
                objResultField.Name = sFldName
                objResultField.Value = sValue
                objResultField.DataType = iFieldDataType
                objResultField.OCRSuspectPercentage = iSuspectPercentage
                objResultField.ResultRectangle = rcFld
                objResultField.RecognizedByTemplate = True
                'Add new result field object to result fields collection.
                obResults.Fields.Add(objResultField)
            End If
        End Sub

        ''' <summary>
        ''' Updates only a field that already exists. It passes page 0, an empty rectangle (so the
        ''' stored rectangle is kept) and a non-suspect flag.
        ''' </summary>
        Public Function UpdateResultField( _
                       ByVal sFldName As String, _
                       ByVal sValue As String, ByVal iSuspectPercentage As Decimal, _
                       ByRef obResults As OcrEngineProcessingResults) As Boolean
            Return UpdateResultField(sFldName, 0, sValue, New Rectangle, False, iSuspectPercentage, obResults)
        End Function

        ''' <summary>
        ''' Passing -1 as iPageNumber leaves the stored page unchanged. Any other value, including
        ''' 0, replaces it.
        ''' </summary>
        Public Function UpdateResultField( _
               ByVal sFldName As String, ByVal iPageNumber As Integer, _
               ByVal sValue As String, _
               ByVal iSuspectPercentage As Decimal, _
               ByRef obResults As OcrEngineProcessingResults) As Boolean
            Return UpdateResultField(sFldName, iPageNumber, sValue, New Rectangle, False, iSuspectPercentage, obResults)
        End Function

        Public Function UpdateResultField( _
                       ByVal sFldName As String, ByVal iPageNumber As Integer, _
                       ByVal sValue As String, _
                       ByVal rcFld As Rectangle, ByVal iSuspectPercentage As Decimal, _
                       ByRef obResults As OcrEngineProcessingResults) As Boolean

            Return UpdateResultField(sFldName, iPageNumber, sValue, rcFld, False, iSuspectPercentage, obResults)
        End Function

        ''' <summary>
        ''' Returns False and creates nothing when no field has this name, so callers that need the
        ''' field to exist should use AddResultField. The stored DataType, not the caller, decides
        ''' whether the value is normalised.
        ''' </summary>
        Public Function UpdateResultField( _
                       ByVal sFldName As String, ByVal iPageNumber As Integer, _
                       ByVal sValue As String, _
                       ByVal rcFld As Rectangle, ByVal bSuspect As Boolean, ByVal iSuspectPercentage As Decimal, _
                       ByRef obResults As OcrEngineProcessingResults) As Boolean
            Dim objResultField As OcrEngineResultField

            objResultField = CType(obResults.Fields.Find(sFldName), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                With objResultField
                    Select Case .DataType
                        Case OcrEngineResultFieldDataType.WholeNumber, _
                            OcrEngineResultFieldDataType.Percentage, _
                            OcrEngineResultFieldDataType.Currency
                            ' Numeric types store the string form of GetDecimalValue(sValue), so
                            ' the text kept is whatever that conversion produces, not the raw OCR
                            ' text.
                            .Value = GetDecimalValue(sValue).ToString
                            ' Rectangle.Contains on an empty Rectangle at (0,0) is True when rcFld
                            ' spans the origin. Example: the default (0,0,0,0) contains it, so the
                            ' old rectangle is kept; (100,200,50,20) does not, so it replaces the
                            ' stored one.
                            If Not rcFld.Contains(New Rectangle) Then .ResultRectangle = rcFld
                            If iPageNumber <> -1 Then .PageNumber = iPageNumber
                            .IsSuspect = bSuspect
                            .OCRSuspectPercentage = iSuspectPercentage
                        Case Else
                            .Value = sValue
                            If Not rcFld.Contains(New Rectangle) Then .ResultRectangle = rcFld
                            If iPageNumber <> -1 Then .PageNumber = iPageNumber
                            .IsSuspect = bSuspect
                            .OCRSuspectPercentage = iSuspectPercentage
                    End Select
                End With
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Removing a name that is not present does nothing.
        ''' </summary>
        Public Sub DeleteResultField(ByVal sFldName As String, ByRef obResults As OcrEngineProcessingResults)
            Dim objResultField As OcrEngineResultField

            objResultField = CType(obResults.Fields.Find(sFldName), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                obResults.Fields.Remove(objResultField)
            End If
        End Sub

        ''' <summary>
        ''' Replaces a numeric field's value with its absolute value. For example, if
        ''' GetDecimalValue yields -12.5, the text becomes the string of 12.5. Non-numeric fields
        ''' are left as they are, but True is still returned because the field exists.
        ''' </summary>
        Friend Function UpdateResultFieldABS(ByVal sFldName As String, _
                                            ByRef obResults As OcrEngineProcessingResults) As Boolean
            Dim objResultField As OcrEngineResultField

            objResultField = CType(obResults.Fields.Find(sFldName), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                With objResultField
                    Select Case .DataType
                        Case OcrEngineResultFieldDataType.WholeNumber, _
                             OcrEngineResultFieldDataType.Percentage, _
                             OcrEngineResultFieldDataType.Currency
                            .Value = Convert.ToString(Math.Abs(GetDecimalValue(.Value)))
                    End Select
                End With
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns Nothing when the name is absent, so callers must check before using the result.
        ''' </summary>
        Public Function GetResultField(ByVal sFldName As String, ByVal obResults As OcrEngineProcessingResults) As OcrEngineResultField
            Return CType(obResults.Fields.Find(sFldName), OcrEngineResultField)
        End Function

        ''' <summary>
        ''' An absent field and a field whose value is empty both give "", so callers cannot tell
        ''' the two apart.
        ''' </summary>
        Public Function GetResultFieldValue(ByVal sFldName As String, ByVal obResults As OcrEngineProcessingResults) As String
            Dim objResultField As OcrEngineResultField

            objResultField = CType(obResults.Fields.Find(sFldName), OcrEngineResultField)
            If Not objResultField Is Nothing Then
                Return objResultField.Value
            End If
            Return ""
        End Function

        ''' <summary>
        ''' Scans total-table rows in collection order and returns the Number of the first row whose
        ''' named field matches sFldValue as exact text. That row number, not a list index, is what
        ''' UpdateResultTotal passes to Rows.Find. Returns -1 when no row matches.
        ''' </summary>
        Friend Function GetResultTotalRow(ByVal sFldName As String, ByVal sFldValue As String, ByVal obResults As OcrEngineProcessingResults) As Integer
            Dim obRow As OcrEngineResultTableRow
            Dim obField As OcrEngineResultField

            For Each obRow In obResults.TotalTable.Rows
                obField = _
                    CType(obRow.Fields.Find(sFldName), OcrEngineResultField)
                If Not obField Is Nothing Then
                    If obField.Value = sFldValue Then
                        Return obRow.Number
                    End If
                End If
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Updates one field in the total-table row whose "VAT Percentage" text equals sVATPerc
        ''' exactly. Example: a row stored as "21" is not found with "21,00". The update rules match
        ''' UpdateResultField: numeric normalisation, keeping the rectangle when rcFld contains the
        ''' empty origin rectangle, and -1 keeping the page.
        ''' </summary>
        Friend Function UpdateResultTotal(ByVal sFldName As String, _
                           ByVal iPageNumber As Integer, ByVal sVATPerc As String, _
                           ByVal sValue As String, _
                           ByVal rcFld As Rectangle, ByVal bSuspect As Boolean, ByVal iSuspectPercentage As Decimal, _
                           ByRef obResults As OcrEngineProcessingResults) As Boolean

            Dim iRow As Integer
            Dim obRow As OcrEngineResultTableRow
            Dim objResultField As OcrEngineResultField


            ' Returns False when no row holds this percentage; nothing is created.
            iRow = GetResultTotalRow("VAT Percentage", sVATPerc, obResults)
            If iRow = -1 Then
                Return False
            End If

            ' Rows are found by their Number as returned by GetResultTotalRow. A missing row or a
            ' missing field in it also gives False.
            obRow = _
                CType(obResults.TotalTable.Rows.Find(iRow), OcrEngineResultTableRow)
            If obRow IsNot Nothing Then
                objResultField = _
                    CType(obRow.Fields.Find(sFldName), OcrEngineResultField)
                If objResultField IsNot Nothing Then
                    Select Case objResultField.DataType
                        Case OcrEngineResultFieldDataType.WholeNumber, _
                             OcrEngineResultFieldDataType.Percentage, _
                             OcrEngineResultFieldDataType.Currency
                            objResultField.Value = GetDecimalValue(sValue).ToString
                            If Not rcFld.Contains(New Rectangle) Then objResultField.ResultRectangle = rcFld
                            If iPageNumber <> -1 Then objResultField.PageNumber = iPageNumber
                            objResultField.IsSuspect = bSuspect
                            objResultField.OCRSuspectPercentage = iSuspectPercentage
                        Case Else
                            objResultField.Value = sValue
                            If Not rcFld.Contains(New Rectangle) Then objResultField.ResultRectangle = rcFld
                            If iPageNumber <> -1 Then objResultField.PageNumber = iPageNumber
                            objResultField.IsSuspect = bSuspect
                            objResultField.OCRSuspectPercentage = iSuspectPercentage
                    End Select
                    Return True
                End If
            End If
            Return False
        End Function

#End Region

#Region " Public Function  "

        ''' <summary>
        ''' Returns 0 when the field is absent. This is the same value a present field with a zero
        ''' percentage returns.
        ''' </summary>
        Friend Function GetAmountFieldOCRSuspectPercentage(ByVal obResults As OcrEngineProcessingResults, ByVal sfield As String) As Decimal
            Dim objResultField As OcrEngineResultField
            Dim iSuspectPerc As Decimal = 0

            'Retrieve result field object from result fields collection.
            objResultField = CType(obResults.Fields.Find(sfield), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                iSuspectPerc = objResultField.OCRSuspectPercentage
            End If
            Return iSuspectPerc

        End Function

        ''' <summary>
        ''' Returns page 0 when the field is absent. This is the same default the short
        ''' AddResultField overloads store.
        ''' </summary>
        Friend Function GetAmountFieldPageNumber(ByVal obResults As OcrEngineProcessingResults, ByVal sfield As String) As Integer
            Dim objResultField As OcrEngineResultField
            Dim iPageNumber As Integer = 0

            'Retrieve result field object from result fields collection.
            objResultField = CType(obResults.Fields.Find(sfield), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                iPageNumber = objResultField.PageNumber
            End If
            Return iPageNumber

        End Function

        ''' <summary>
        ''' Returns an empty Rectangle when the field is absent. Passing that into UpdateResultField
        ''' keeps the stored rectangle unchanged.
        ''' </summary>
        Friend Function GetAmountFieldRectangle(ByVal obResults As OcrEngineProcessingResults, ByVal sfield As String) As Rectangle
            Dim objResultField As OcrEngineResultField
            Dim rRect As New Rectangle

            'Retrieve result field object from result fields collection.
            objResultField = CType(obResults.Fields.Find(sfield), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                rRect = objResultField.ResultRectangle
            End If
            Return rRect

        End Function

        ''' <summary>
        ''' Convenience overload; the suspect flag and percentage are read into locals and thrown
        ''' away.
        ''' </summary>
        Friend Function GetAmountField(ByVal obResults As OcrEngineProcessingResults, ByVal sfield As String) As Decimal
            Dim bIsSuspect As Boolean = False
            Dim iSuspectPerc As Decimal = 0
            Return GetAmountField(obResults, sfield, bIsSuspect, iSuspectPerc)
        End Function

        ''' <summary>
        ''' Only numeric-typed fields give a value. For an absent or non-numeric field it returns 0
        ''' and leaves bIsSuspect and iSuspectPerc as the caller passed them, so callers should
        ''' initialise them.
        ''' </summary>
        Friend Function GetAmountField(ByVal obResults As OcrEngineProcessingResults, ByVal sfield As String, ByRef bIsSuspect As Boolean, ByRef iSuspectPerc As Decimal) As Decimal

            Dim objResultField As OcrEngineResultField

            'Retrieve result field object from result fields collection.
            objResultField = CType(obResults.Fields.Find(sfield), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                Select Case objResultField.DataType
                    Case OcrEngineResultFieldDataType.WholeNumber, _
                         OcrEngineResultFieldDataType.Currency, _
                         OcrEngineResultFieldDataType.Percentage
                        'Field is a whole number value...
                        bIsSuspect = objResultField.IsSuspect
                        iSuspectPerc = objResultField.OCRSuspectPercentage
                        Return GetDecimalValue(objResultField.Value)

                End Select
            End If
            'Result field doesn't exist or has no value yet.
            Return 0

        End Function

        ''' <summary>
        ''' Copies the value and suspect flag from sfield2 into sfield1. It does nothing unless both
        ''' exist. Rectangle, page and suspect percentage of sfield1 are kept.
        ''' </summary>
        Friend Sub SetAmountField(ByRef obResults As OcrEngineProcessingResults, ByVal sfield1 As String, ByVal sfield2 As String)

            Dim objResultField As OcrEngineResultField = _
                CType(obResults.Fields.Find(sfield1), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                Dim obSourceAmntFld As OcrEngineResultField = _
                    CType(obResults.Fields.Find(sfield2), OcrEngineResultField)
                If obSourceAmntFld IsNot Nothing Then
                    objResultField.Value = obSourceAmntFld.Value
                    objResultField.IsSuspect = obSourceAmntFld.IsSuspect
                End If
            End If
        End Sub

        ''' <summary>
        ''' Updates an existing numeric field in place; an existing non-numeric field is left
        ''' untouched. A missing field is created instead, with page 0, an empty rectangle and a
        ''' non-suspect flag, ignoring bSuspect. Its value is stored raw, without GetDecimalValue.
        ''' </summary>
        Friend Sub SetAmountField(ByRef obResults As OcrEngineProcessingResults, ByVal sfield As String, ByVal sValue As String, ByVal bSuspect As Boolean, ByVal iSuspectPercentage As Decimal)

            Dim objResultField As OcrEngineResultField

            'Retrieve result field object from result fields collection.
            objResultField = _
                CType(obResults.Fields.Find(sfield), OcrEngineResultField)
            If objResultField IsNot Nothing Then
                Select Case objResultField.DataType
                    Case OcrEngineResultFieldDataType.WholeNumber, _
                         OcrEngineResultFieldDataType.Currency, _
                         OcrEngineResultFieldDataType.Percentage
                        'Field is a whole number value...
                        objResultField.Value = GetDecimalValue(sValue).ToString
                        objResultField.IsSuspect = bSuspect
                        objResultField.OCRSuspectPercentage = iSuspectPercentage
                End Select
            Else
                'Result field doesn't exist or has no value yet.
                'Create new result field object...
                If sfield.IndexOf("VAT Percentage") <> -1 Then
                    ' A name containing "VAT Percentage" anywhere becomes WholeNumber; every other
                    ' missing name becomes Currency.
                    AddResultField(sfield, OcrEngineResultFieldDataType.WholeNumber, sValue, New Rectangle, iSuspectPercentage, obResults)
                Else
                    AddResultField(sfield, OcrEngineResultFieldDataType.Currency, sValue, New Rectangle, iSuspectPercentage, obResults)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Decides whether obWord is a VAT percentage by passing it through a chain of filters,
        ''' each of which can return False early. A surviving zero value needs a known non-zero VAT
        ''' percentage near it on adjacent lines or on the same line. On success fld holds the
        ''' percentage, the word's rectangle and the cleaned value.
        ''' </summary>
        Friend Function ExistsPercInWord(ByVal oGlobals As OcrLibGlobals, ByVal obWord As OcrEngineRecognizedWord, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurrLine As Integer, ByRef fld As CalcNumberField, ByVal VATPercentages As ArrayList) As Boolean

            ' blnIsNonNum stays True until the first digit character; iNumCount counts all digit
            ' characters in the word.
            Dim blnIsNonNum As Boolean = True
            Dim iNumCount As Integer = 0

            For Each ch As OcrEngineRecognizedCharacter In obWord.Characters
                If ch.RecognizedText <> "" Then
                    If blnIsNonNum AndAlso Char.IsDigit(Convert.ToChar(ch.RecognizedText)) Then
                        blnIsNonNum = False
                        iNumCount += 1
                    ElseIf Char.IsDigit(Convert.ToChar(ch.RecognizedText)) Then
                        iNumCount += 1
                    End If
                End If
            Next
            ' A word with characters but no digits is rejected unless it contains one of the Dutch
            ' VAT phrases, which are mapped to configured rates below.
            If obWord.Characters.Count <> 0 Then
                If blnIsNonNum AndAlso obWord.RecognizedText.ToLower.IndexOf("btw laag") = -1 AndAlso obWord.RecognizedText.ToLower.IndexOf("btw hoog") = -1 AndAlso obWord.RecognizedText.ToLower.IndexOf("btw nul") = -1 Then
                    Return False
                End If
            End If
            ' Long words with few digits are treated as text. Example: a 16-character word with 2
            ' digits is rejected; with 3 digits it continues.
            If obWord.RecognizedText.Length >= 15 AndAlso iNumCount <= 2 Then Return False

            Dim iPerc As Decimal
            Dim blnExistsPerc As Boolean = False
            ' The phrases map to fixed positions in VATPercentages: "btw hoog" to index 0, "btw
            ' laag" to 2 and "btw nul" to 3. The list therefore needs at least four entries when
            ' such a phrase appears.
            Dim sTmpWord As String = CleanupLine(oGlobals, "Percentage List", obWord.RecognizedText)
            If sTmpWord.IndexOf("btw laag") > -1 Then
                sTmpWord = VATPercentages(2).ToString
            ElseIf sTmpWord.IndexOf("btw hoog") > -1 Then
                sTmpWord = VATPercentages(0).ToString
            ElseIf sTmpWord.IndexOf("btw nul") > -1 Then
                sTmpWord = VATPercentages(3).ToString
            End If

            If sTmpWord.Length > 20 Then Return False
            If IsDateFormat(oGlobals, sTmpWord) Then Return False

            ' A plain number, once spaces are removed, is rejected when it has more than two
            ' space-separated parts or a value above 60.
            If IsNumeric(sTmpWord.Replace(" ", ""), 100) Then
                If sTmpWord.Split(" "c).Length > 2 Then Return False
                If GetDecimalValue(sTmpWord) > 60 Then Return False
            End If

            If HasFirmInfo(oGlobals, sTmpWord, True) Then Return False


            Dim sNumericMatch As String = ""

            ' Without a '%' sign, a currency match that contained a currency marker marks the word
            ' as an amount. Removing the markers shortens the match, so False is returned.
            ' Example: a match of "12,50 eur" is rejected. The numeric-list match is kept for the
            ' overlap test below.
            If sTmpWord.IndexOf("%"c) = -1 Then
                Dim checkNumList As String = ContainsFormat(oGlobals, sTmpWord, "Currency List", 0, Nothing, False)
                If checkNumList <> "" Then
                    Dim tmp As String = checkNumList
                    tmp = tmp.Replace("euro", "")
                    tmp = tmp.Replace("elir", "")
                    tmp = tmp.Replace("eur", "")
                    tmp = tmp.Replace("usd", "")
                    tmp = tmp.Replace("eu", "")
                    tmp = tmp.Replace("e", "")
                    tmp = tmp.Replace("€", "")
                    If tmp.Length < checkNumList.Length Then Return False
                End If

                sNumericMatch = ContainsFormat(oGlobals, sTmpWord, "Numeric List", 0, Nothing, False)
            End If

            sTmpWord = ContainsFormat(oGlobals, sTmpWord, "Percentage List", 0, Nothing, False)
            If sTmpWord = "" Then Return False
            ' Rejects a percentage match that is only part of a longer number. Example: numeric
            ' match "121,50" contains percentage match "21", so the word is an amount, not a rate.
            If sNumericMatch.Length > sTmpWord.Length Then
                If sNumericMatch.IndexOf(sTmpWord) <> -1 Then Return False
            End If

            ' Cuts off anything after the first '%'. Example: "21%x" becomes "21%". A lone "%" is
            ' left as it is.
            Dim ipercidx As Integer = sTmpWord.IndexOf("%"c)
            If sTmpWord.Length > 1 AndAlso ipercidx <> -1 Then
                sTmpWord = sTmpWord.Substring(0, ipercidx + 1)
            End If

            If IsNumeric(sTmpWord, 90) Then
                If sTmpWord.IndexOf("%") <> -1 Then
                    ' An explicit '%' sign accepts the word directly, without checking it against
                    ' the known VAT percentages.
                    sTmpWord = sTmpWord.Replace("%", "")
                    blnExistsPerc = True
                Else
                    Try
                        Dim tempstring As String = ""
                        ' Trailing zero decimals are stripped longest first. Example: "21,000"
                        ' becomes "21". Stripping ",00" first would leave "210".
                        sTmpWord = sTmpWord.Replace(",000", "").Replace(".000", "")
                        sTmpWord = sTmpWord.Replace(",00", "").Replace(".00", "")
                        sTmpWord = sTmpWord.Replace(",0", "").Replace(".0", "")

                        iPerc = GetDecimalValue(sTmpWord)
                        If Not IsCurrency(sTmpWord, 100) Then
                            If IsKnownPercentage(iPerc, VATPercentages) Then
                                ' A zero is accepted only when a known non-zero percentage (or a
                                ' VAT phrase on the line above) is found near it. iPerc is
                                ' overwritten by these lookups, but fld.Value is still built from
                                ' sTmpWord, so the stored value stays zero.
                                If iPerc = 0 Then
                                    ' Looks at the line above, using words horizontally close to
                                    ' this word's X position.
                                    If iCurrLine > 0 Then
                                        tempstring = getKnownVATPerc(obLines(iCurrLine - 1), obWord.RecognizedRectangle.X)
                                        If tempstring <> "" AndAlso IsNumeric(tempstring, 100) Then
                                            iPerc = GetDecimalValue(tempstring)
                                            If iPerc <> 0 Then
                                                If IsKnownPercentage(iPerc, VATPercentages) Then
                                                    blnExistsPerc = True
                                                End If
                                            End If
                                        End If
                                        If tempstring.ToLower.IndexOf("btw laag") > -1 OrElse tempstring.ToLower.IndexOf("btw hoog") > -1 Then
                                            blnExistsPerc = True
                                        End If
                                    End If
                                    ' Looks two lines up with the same horizontal window.
                                    If iCurrLine > 1 Then
                                        tempstring = getKnownVATPerc(obLines(iCurrLine - 2), obWord.RecognizedRectangle.X)
                                        If tempstring <> "" AndAlso IsNumeric(tempstring, 100) Then
                                            iPerc = GetDecimalValue(tempstring)
                                            If iPerc <> 0 Then
                                                If IsKnownPercentage(iPerc, VATPercentages) Then
                                                    blnExistsPerc = True
                                                End If
                                            End If
                                        End If
                                    End If
                                    ' Looks at the following line. The search of other words on
                                    ' the current line sits inside this block too, so it runs only
                                    ' when a following line exists.
                                    If iCurrLine < obLines.Count - 1 Then
                                        tempstring = getKnownVATPerc(obLines(iCurrLine + 1), obWord.RecognizedRectangle.X)
                                        If tempstring <> "" AndAlso IsNumeric(tempstring, 100) Then
                                            iPerc = GetDecimalValue(tempstring)
                                            If iPerc <> 0 Then
                                                If IsKnownPercentage(iPerc, VATPercentages) Then
                                                    blnExistsPerc = True
                                                End If
                                            End If
                                        End If
                                        ' Uses the other getKnownVATPerc overload: any other word
                                        ' on the current line that is a known non-zero VAT
                                        ' percentage.
                                        tempstring = getKnownVATPerc(obLines(iCurrLine), obWord, VATPercentages)
                                        If tempstring <> "" AndAlso IsNumeric(tempstring, 100) Then
                                            iPerc = GetDecimalValue(tempstring)
                                            If iPerc <> 0 Then
                                                If IsKnownPercentage(iPerc, VATPercentages) Then
                                                    blnExistsPerc = True
                                                End If
                                            End If
                                        End If
                                    End If
                                Else
                                    ' A known non-zero percentage is accepted without looking at
                                    ' neighbouring lines.
                                    blnExistsPerc = True
                                End If
                            End If
                        End If
                    Catch
                    End Try
                End If
            End If

            Dim odb As New PELMEVEL.InvoiceLib.OcrEngineDB
            ' The whole current line, lowercased, is tested against the "Percentage List"
            ' keywords, and a positive answer cancels the match.
            If blnExistsPerc AndAlso odb.NotKeywordExist(oGlobals, "Percentage List", obLines(iCurrLine).RecognizedText.ToLower, True, True) Then
                blnExistsPerc = False
            End If

            If blnExistsPerc Then
                ' A '.' in the word selects dot decimals and English cleanup; any other word is
                ' cleaned as Dutch with comma decimals.
                Dim tDecType As OcrDocumentDecimalType = OcrDocumentDecimalType.Comma
                If obWord.RecognizedText.IndexOf("."c) <> -1 Then tDecType = OcrDocumentDecimalType.Dot

                Dim tlang As DocumentLanguage = DocumentLanguage.Dutch
                If tDecType = OcrDocumentDecimalType.Dot Then tlang = DocumentLanguage.English

                ' fld is written before the final range check, so the caller's field is changed
                ' even when False is returned below.
                fld.FieldType = CalcNumberField.FldType.Percentage
                fld.Rectangle = obWord.RecognizedRectangle
                fld.Value = CleanupField(sTmpWord, OcrEngineResultFieldDataType.Percentage, tlang)

                Dim dPerc As Decimal
                If fld.Value <> "" AndAlso sTmpWord.Trim <> "-" Then
                    ' Trailing zero decimals are stripped again so the text converts to a plain
                    ' number. Only values from 0 to 100 inclusive are accepted; a lone "-" is
                    ' rejected.
                    dPerc = Convert.ToDecimal(fld.Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                    If 0 <= dPerc AndAlso dPerc <= 100 Then
                        Return True
                    End If
                End If
            End If

            Return False

        End Function

        ''' <summary>
        ''' Joins, without separators, the texts of words starting between iX minus two and iX plus
        ''' three character widths. The width is measured on the line's first word, so the line
        ''' needs at least one word. Example: iX=400 and width 20 give a window of 360–460. A word
        ''' at 350 is skipped, words at 380 and 430 are joined, and a word at 470 stops the scan.
        ''' </summary>
        Private Function getKnownVATPerc(ByVal obLine As OcrEngineRecognizedLine, ByVal iX As Integer) As String
            Dim iCharWidth As Integer = getMaxCharWidth(obLine.Words(0))
            Dim xbound As Integer = iX - 2 * iCharWidth
            If xbound < 0 Then xbound = 0
            Dim xubound As Integer = iX + 3 * iCharWidth
            If xubound < 0 Then xubound = 0
            Dim strperc As String = ""

            Dim word As OcrEngineRecognizedWord
            Dim wrect As Rectangle
            For wd As Integer = 0 To obLine.Words.Count - 1
                word = obLine.Words(wd)
                wrect = word.RecognizedRectangle

                ' Stopping at the first word past the upper bound assumes the words are ordered
                ' left to right.
                If wrect.X > xubound Then Exit For

                If word.RecognizedRectangle.X < xbound Then Continue For

                strperc += word.RecognizedText

            Next

            Return strperc

        End Function

        ''' <summary>
        ''' Returns the text of the first word on the line, other than obWord, that is numeric and a
        ''' known non-zero VAT percentage, or "" if there is none. Words are skipped by matching
        ''' text, so another word with the same text as obWord is skipped too.
        ''' </summary>
        Private Function getKnownVATPerc(ByVal obLine As OcrEngineRecognizedLine, ByVal obWord As OcrEngineRecognizedWord, ByVal VATPercentages As ArrayList) As String
            Dim iPerc As Decimal
            Dim sTempPerc As String = ""
            Dim word As OcrEngineRecognizedWord
            For wd As Integer = 0 To obLine.Words.Count - 1
                word = obLine.Words(wd)

                If word.RecognizedText = obWord.RecognizedText Then Continue For

                sTempPerc = word.RecognizedText
                If IsNumeric(sTempPerc, 100) Then
                    iPerc = GetDecimalValue(sTempPerc)
                    If iPerc <> 0 Then
                        If IsKnownPercentage(iPerc, VATPercentages) Then
                            Exit For
                        End If
                    End If
                End If
                ' Clearing the text here means that when the loop ends without a match, "" is
                ' returned instead of the last word's text.
                sTempPerc = ""
            Next
            Return sTempPerc
        End Function

        ''' <summary>
        ''' Runs only while IsHorizontalPercList is set. It walks the percentage fields on the page
        ''' whose number equals obPages.Count - 1, counting fields that share a row. A new row found
        ''' after a counted row that lay in the lower half of the page clears the flag and resets
        ''' VertTotalLinesCount.
        ''' </summary>
        Friend Sub CheckTotalLinesIsVert(ByRef oGlobals As OcrLibGlobals, ByVal obPages As OcrEngineDocumentPageCollection, ByVal sPerc As ArrayList, ByVal obLanguage As DocumentLanguage)
            If oGlobals.IsHorizontalPercList Then
                Dim obFields As New CalcNumberFieldCollection
                Dim freeform As New InvoiceFreeform(obLanguage)

                freeform.FillPercentageList(oGlobals, obFields, True)

                Dim pcYBefor As Integer = 0
                Dim pcYafter As Integer = 0

                For p As Integer = 0 To obFields.Count - 1
                    ' Only known rates equal to 0 or of at least 6 take part; other known rates
                    ' are ignored.
                    If obFields(p).PageNumber = obPages.Count - 1 Then
                        Dim irec As Decimal = Convert.ToDecimal(obFields(p).Value.Replace(",000", "").Replace(".000", "").Replace(",00", "").Replace(".00", "").Replace(",0", "").Replace(".0", ""))
                        If IsKnownPercentage(irec, sPerc) Then
                            If irec = 0 OrElse irec >= 6 Then
                                If pcYBefor - 10 < obFields(p).Rectangle.Y Then
                                    ' A field more than 10 pixels below the last Y starts a new
                                    ' row. Example: page height 1000 and fields at Y 600, 605 and
                                    ' 700. 600 starts a row, 605 counts 1 and sets pcYafter to
                                    ' 605, then 700 starts a new row. Since 605 >= 500, the flag
                                    ' is cleared and the method returns.
                                    If obFields(p).Rectangle.Y > pcYBefor + 10 Then
                                        If oGlobals.VertTotalLinesCount <> 0 Then
                                            oGlobals.IsHorizontalPercList = True
                                        End If
                                        If oGlobals.VertTotalLinesCount >= 1 Then
                                            If pcYafter >= obPages(obPages.Count - 1).RecognizedRectangle.Height \ 2 Then
                                                oGlobals.VertTotalLinesCount = 0
                                                oGlobals.IsHorizontalPercList = False
                                                Return
                                            Else
                                                ' The counted row lay in the upper half of the page,
                                                ' so the count restarts and scanning continues.
                                                oGlobals.VertTotalLinesCount = 0
                                            End If
                                        End If
                                        pcYBefor = obFields(p).Rectangle.Y
                                        Continue For
                                    End If
                                End If
                                ' Fields within 10 pixels of the last Y, or above it, are counted
                                ' as the same row, and their Y becomes the reference for the next
                                ' field.
                                oGlobals.VertTotalLinesCount += 1
                                pcYafter = obFields(p).Rectangle.Y
                                pcYBefor = obFields(p).Rectangle.Y
                            End If
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Counts percentage fields equal to sVal, either as identical text or as the same Decimal
        ''' after parsing. Example: "21" and "21.00" count as equal when both parse to the same
        ''' Decimal. Values that fail to parse are skipped.
        ''' </summary>
        Friend Function CheckPercExistTwice(ByVal sVal As String, ByVal obAmountList As CalcNumberFieldCollection) As Integer
            Dim count As Integer = 0
            For Each fld As CalcNumberField In obAmountList
                If fld.FieldType = CalcNumberField.FldType.Percentage Then
                    If fld.Value = sVal Then
                        count += 1
                    Else
                        Try
                            If Decimal.Parse(fld.Value) = Decimal.Parse(sVal) Then count += 1
                        Catch
                        End Try
                    End If
                End If
            Next

            Return count
        End Function

        ''' <summary>
        ''' Finds the first percentage field whose GetDecimalValue equals that of sVal and returns
        ''' its rectangle through rc. rc is left unchanged when nothing matches.
        ''' </summary>
        Friend Function CheckPercExist(ByVal sVal As String, ByVal obAmountList As CalcNumberFieldCollection, ByRef rc As Rectangle) As Boolean
            For Each fld As CalcNumberField In obAmountList
                If fld.FieldType = CalcNumberField.FldType.Percentage Then
                    If GetDecimalValue(fld.Value) = GetDecimalValue(sVal) Then
                        rc = fld.Rectangle
                        Return True
                    End If
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Thin wrapper that only swaps the argument order for IsInvoicePercentage.
        ''' </summary>
        Friend Function IsPercentage(ByVal _valnbr As String, ByVal sPerc As ArrayList) As Boolean
            Return IsInvoicePercentage(sPerc, _valnbr)
        End Function

        ''' <summary>
        ''' Thin wrapper that only swaps the argument order for IsInvoiceKnownPercentage.
        ''' ExistsPercInWord, getKnownVATPerc and CheckTotalLinesIsVert all test known rates through
        ''' it.
        ''' </summary>
        Friend Function IsKnownPercentage(ByVal iPerc As Decimal, ByVal sPerc As ArrayList) As Boolean
            Return IsInvoiceKnownPercentage(sPerc, iPerc)
        End Function

#End Region

    End Class

End Namespace
