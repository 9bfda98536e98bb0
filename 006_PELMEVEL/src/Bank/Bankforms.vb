' Turns the OCR results of a scanned bank statement into an XML document and can write it to disk,
' build an archive PDF and upload files to SharePoint. ConvertToXML drives the work. It loads a
' per-bank keyword profile from XML files in a folder named after the bank and reads the header
' fields once from the first page. Then, for each page, it finds the table's first and last lines,
' derives column x-boundaries from proportional widths, builds one rectangle per transaction row,
' and routes every recognized character into a column and a row. Column text is parsed by column
' name into BankStatementLine objects keyed by a running row index across pages, and these are
' serialized together with the header. The bank profile, the OCR character-conversion table and
' the row offsets are passed between the methods rather than kept as fields.
Imports System.DateTime
Imports System.Drawing
Imports System.IO
Imports System.Xml
Imports System.Reflection
Imports System.Globalization
Imports PELMEVEL.Xml
Imports PELMEVEL.Engine.DocEngine.Classes
Imports PELMEVEL.OcrResults
Imports PELMEVEL.DocumentLib
Imports PELMEVEL.Lib
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.Image
Imports PELMEVEL.Util
Imports PELMEVEL.Engine.SharePoint
Imports PELMEVEL.PELMEVELCommonClasses
Imports PELMEVEL.Engine
Imports System.Text
Imports System.Text.RegularExpressions
Namespace Bank
''' <summary>
''' Declares no fields, so each public call works only from its arguments and the files it reads,
''' and one instance can serve repeated calls.
''' </summary>
Friend Class Bankforms

#Region " Methods "

#Region " Public "

    ''' <summary>
    ''' Returns the untrimmed XML from ConvertToXML and writes nothing to disk, unlike
    ''' CreateOutputFile.
    ''' </summary>
    Public Function CreateOutputXML(ByVal oGlobals As OcrLibGlobals, ByVal procResults As OcrEngineDocProcessingResults, ByVal iScanDocType As Integer) As String
        Return ConvertToXML(oGlobals, procResults, iScanDocType)
    End Function

    ''' <summary>
    ''' Writes only the XML file, with no PDF and no SharePoint upload; because the document name is
    ''' empty, the file is named after the bank description followed by "_.xml".
    ''' </summary>
    Public Sub CreateOutputFile(ByVal oGlobals As OcrLibGlobals, ByVal procResults As OcrEngineDocProcessingResults, ByVal sOutputPath As String, ByVal iScanDocType As Integer)
        CreateOutputFile(oGlobals, procResults, sOutputPath, "", False, "", False, 0, iScanDocType)
    End Sub

    ''' <summary>
    ''' Writes the XML to sOutputPath, optionally first building an archive PDF, and then optionally
    ''' uploads files to SharePoint; every path is built by joining sOutputPath and the file name
    ''' with "/".
    ''' </summary>
    Public Sub CreateOutputFile(ByVal oGlobals As OcrLibGlobals, ByVal procResults As OcrEngineDocProcessingResults, ByVal sOutputPath As String, ByVal sDocName As String, ByVal bCreateIndex As Boolean, ByVal sURL As String, ByVal IsSharePoint As Boolean, ByVal ExportFileType As Integer, ByVal iScanDocType As Integer)
        Dim XML As String = ConvertToXML(oGlobals, procResults, iScanDocType), pageNoEnd As Integer = XML.Length - 1
        ' Walks back from the end to find the last non-NUL character so trailing NULs are cut: for
        ' "abc" plus two NULs (length 5), indexes 4 and 3 are NUL and index 2 is 'c', so
        ' Substring(0, 3) gives "abc"; an empty string skips the loop and Substring(0, 0) returns
        ' it unchanged.
        For cnt As Integer = XML.Length - 1 To 1 Step -1
            If XML(cnt) <> CChar(ChrW(0)) Then
                pageNoEnd = cnt
                Exit For
            End If
        Next
        XML = XML.Substring(0, pageNoEnd + 1)
        ' The PDF is built from each page's image file, in page order, and is named sDocName.pdf.
        If bCreateIndex Then
            Dim imageFiles As New ArrayList
            For Each page As DocumentLib.DocumentPage In procResults.DocumentPages
                imageFiles.Add(page.ImageFilePath)
            Next
            ' The image engine is created with the shared license key and disposed as soon as the
            ' PDF is written.
            Dim obIE As New ImageEngine(OcrLibGlobals.g_sLicenseKey)
            obIE.CreateArchivePDF(imageFiles, procResults.DocumentPages, (sOutputPath & "/" & sDocName & ".pdf"))
            obIE.Dispose()
        End If
        ' The XML file name is prefixed with the bank description; for an unknown scan type the
        ' description is Nothing, which concatenates as empty, giving "_" plus the document name.
        Dim writer As TextWriter = New StreamWriter(sOutputPath & "/" & GetBankDescription(iScanDocType) & "_" & sDocName & ".xml")
        writer.Write(XML)
        writer.Close()
        If IsSharePoint Then
            ' sURL carries '#'-separated upload parameters that are passed in the order 0, 1, 4,
            ' 2, 3, so it needs at least five parts or indexing throws.
            Dim sAttributes As String = sURL : Dim arrAttributes As String() = sAttributes.Split("#"c)
            Dim shareEngine As New SharePointEngine
            ' With an index, only the PDF is uploaded; otherwise the image (.tif when
            ' ExportFileType is 0, .pdf for any other value) is uploaded and then the .xml named
            ' from sDocName.
            If bCreateIndex Then
                shareEngine.UploadFile(arrAttributes(0), arrAttributes(1), arrAttributes(4), arrAttributes(2), arrAttributes(3), (sOutputPath & "/" & sDocName & ".pdf"), Nothing)
            Else
                If ExportFileType = 0 Then
                    shareEngine.UploadFile(arrAttributes(0), arrAttributes(1), arrAttributes(4), arrAttributes(2), arrAttributes(3), (sOutputPath & "/" & sDocName & ".tif"), Nothing)
                Else
                    shareEngine.UploadFile(arrAttributes(0), arrAttributes(1), arrAttributes(4), arrAttributes(2), arrAttributes(3), (sOutputPath & "/" & sDocName & ".pdf"), Nothing)
                End If
                shareEngine.UploadFile(arrAttributes(0), arrAttributes(1), arrAttributes(4), arrAttributes(2), arrAttributes(3), (sOutputPath & "/" & sDocName & ".xml"), Nothing)
            End If
        End If
    End Sub  'CreateOutputFile

#End Region

#Region " Private "
    ''' <summary>
    ''' Maps the scan type to the bank's description constant, which names the profile folder, the
    ''' output XML file and BankStatement.BankName; any unmatched value returns Nothing.
    ''' </summary>
    Private Function GetBankDescription(ByVal iScanDocType As Integer) As String
        Dim bankDescription As String = Nothing
        Select Case iScanDocType
            Case BankDocType.ABNAMRO
                bankDescription = ABNAMRO
            Case BankDocType.ING
                bankDescription = ING
            Case BankDocType.Rabo
                bankDescription = Rabo
            Case BankDocType.BNPPARIBAS
                bankDescription = BNPPARIBAS
            Case BankDocType.SocGen
                bankDescription = SociétéGénérale
            Case BankDocType.Bpost
                bankDescription = Bpost
            Case BankDocType.CBC
                bankDescription = CBC
            Case BankDocType.BelfiusBank
                bankDescription = Belfius
            Case BankDocType.ING_COM
                bankDescription = ING_Commercial
            Case BankDocType.KBC
                bankDescription = KBC
        End Select
        Return bankDescription
    End Function
    ''' <summary>
    ''' Returns the Debit and Credit column indexes when the profile has separate columns, otherwise
    ''' a one-element array holding the combined amount column index.
    ''' </summary>
    Private Function GetAmountLocation(ByVal bankingKeyword As BankingKeyword) As Integer()
        Dim amountLocation As Integer() = New Integer(0) {}
        Dim documentUtil As New DocumentUtil
        If (bankingKeyword.SeparateColumnForDebitCredit) Then
            amountLocation = New Integer(1) {}
            amountLocation(0) = documentUtil.GetColumnPosition(Debit, bankingKeyword.ColumnMapping)
            amountLocation(1) = documentUtil.GetColumnPosition(Credit, bankingKeyword.ColumnMapping)
        Else
            amountLocation(0) = documentUtil.GetColumnPosition(Amount_Debit_Credit, bankingKeyword.ColumnMapping)
        End If
        Return amountLocation
    End Function
    ''' <summary>
    ''' Parses one column cell of a table line into bankStatementLine, choosing the rule from the
    ''' upper-cased mapping name; a Nothing cell is ignored. On repeated calls for the same line
    ''' object, the description grows, the amount keeps its first non-zero value and the date is
    ''' replaced.
    ''' </summary>
    Private Sub ProcessBankStatementLine(ByVal columnName As String, ByVal value As String, ByVal bankStatement As BankStatement, ByVal bankStatementLine As BankStatementLine, ByVal bankingKeyword As BankingKeyword, ByVal recognizedText As String, ByVal ocrCharacterConversion As OCRCharacterConversion)
        If (value Is Nothing) Then Return
        Dim documentUtil As New DocumentUtil
        Dim dbUtil As New DbUtil
        Dim value1 As Decimal
        Dim value2 As Decimal
        Select Case (columnName.ToUpper)
            Case TRANSACTIONDATE
                ' A cell that already matches the date pattern is parsed as is; otherwise spaces
                ' are removed and OCR misreads corrected, and a result that matches
                ' dayBankStatement is skipped, so the line keeps whatever date it had.
                If Regex.Match(value, datePattern).Success Then
                    bankStatementLine.TransactionDate = GetTransactionDate(value, bankingKeyword, bankStatement)
                Else
                    value = value.Replace(" ", "")
                    value = dbUtil.CorrectNumericValue(ocrCharacterConversion, value)
                    If Regex.Match(value, dayBankStatement, RegexOptions.IgnorePatternWhitespace Or RegexOptions.IgnoreCase).Success Then
                        Return
                    Else
                        bankStatementLine.TransactionDate = GetTransactionDate(value, bankingKeyword, bankStatement)
                    End If
                End If
            Case DESCRIPTION
                ' Each fragment is appended after a space, so the stored description starts with a
                ' space and fragments are separated by single spaces.
                bankStatementLine.Description &= (" " & value)
            Case Amount_Debit_Credit
                ' For a combined amount column, the credit/debit decision searches for CreditCode
                ' either in the cell itself (when AmountSignLocation is MASC) or in the whole line
                ' text; with no AmountSignLocation, the search runs on an empty string.
                If (bankStatementLine.Amount = 0) Then
                    Dim currentText As String = ""
                    If Not bankingKeyword.AmountSignLocation Is Nothing Then
                        If bankingKeyword.AmountSignLocation.ToUpper = MASC Then
                            currentText = value
                        Else
                            currentText = recognizedText
                        End If
                    End If
                    value = dbUtil.CorrectNumericValue(ocrCharacterConversion, value)
                    ' Unlike the separate Debit and Credit columns, the converted value is stored
                    ' without Math.Abs, so any sign it carries is kept.
                    bankStatementLine.Amount = documentUtil.ConvertToDecimalNumber(value)
                    If (documentUtil.IsKeywordFound(currentText, bankingKeyword.CreditCode)) Then
                        bankStatementLine.IsCredit = True
                    Else
                        bankStatementLine.IsDebit = True
                    End If

                End If
            Case Debit
                If (bankStatementLine.Amount = 0) Then
                    value = dbUtil.CorrectNumericValue(ocrCharacterConversion, value)
                    ' The absolute value is taken and zero is ignored, so a blank or zero debit
                    ' cell leaves the amount at 0 for the credit column to fill: with a debit of 0
                    ' and a credit converting to 12.50, only the credit branch sets Amount = 12.50
                    ' and IsCredit.
                    value1 = Math.Abs(documentUtil.ConvertToDecimalNumber(value))
                    If (value1 > 0D) Then
                        bankStatementLine.Amount = value1
                        bankStatementLine.IsDebit = True
                    End If
                End If
            Case Credit
                If (bankStatementLine.Amount = 0) Then
                    value = dbUtil.CorrectNumericValue(ocrCharacterConversion, value)
                    value2 = Math.Abs(documentUtil.ConvertToDecimalNumber(value))
                    If (value2 > 0D) Then
                        bankStatementLine.Amount = value2
                        bankStatementLine.IsCredit = True
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Keeps only the digits and regroups them as 2-2-4: "12345678" becomes "12-34-5678" and any
    ''' digits after the eighth are dropped. With fewer than eight digits, indexing throws and the
    ''' Catch handles six digits as 2-2-2 ("123456" becomes "12-34-56"); every other count returns
    ''' "".
    ''' </summary>
    Private Function RemoveUnneccesaryCharactersFromDate(ByVal dateValue As String) As String
        Dim rawData() As Char = dateValue.ToCharArray
        Dim month As New StringBuilder
        For Each currentLetter As Char In rawData
            If (Char.IsNumber(currentLetter)) Then
                month.Append(currentLetter)
            End If
        Next
        rawData = month.ToString.ToCharArray
        Dim result As New StringBuilder
        Try
            result.Append(rawData(0).ToString & rawData(1).ToString & "-").Append(rawData(2).ToString & rawData(3).ToString & "-").Append(rawData(4).ToString & rawData(5).ToString & rawData(6).ToString & rawData(7).ToString)
        Catch
            result = New StringBuilder
            If (rawData.Length = 6) Then
                result.Append(rawData(0).ToString & rawData(1).ToString & "-").Append(rawData(2).ToString & rawData(3).ToString & "-").Append(rawData(4).ToString & rawData(5).ToString)
            End If
        End Try
        Return result.ToString
    End Function
    ''' <summary>
    ''' Resolves a transaction date through a chain of fallbacks, ending with the statement's own
    ''' date when every parse fails, so an unreadable cell still yields a date; an unset
    ''' DateOfStatement gives the default Date.
    ''' </summary>
    Private Function GetTransactionDate(ByVal currentText As String, ByVal bankingKeyword As BankingKeyword, ByVal bankStatement As BankStatement) As Date
        ' Assigning Nothing to a DateTime gives its default value (midnight on the minimum date),
        ' not a null.
        Dim result As DateTime = Nothing
        Dim currentDate As New Date
        Dim dateValue As String = ""
        If (bankingKeyword.GetYearFromDateOfStatement) Then
            Dim dateOfStatement As Date = bankStatement.DateOfStatement
            ' When the profile takes the year from the statement, the cell text has its spaces
            ' removed and gets "-" plus the statement's year in yearFormat appended, so
            ' TransactionDateFormat must describe that combined form.
            dateValue = currentText.Replace(" ", "") & "-" & String.Format(yearFormat, bankStatement.DateOfStatement)
            Try
                result = Date.ParseExact(dateValue, bankingKeyword.TransactionDateFormat, CultureInfo.InvariantCulture)
            Catch
                Try
                    ' This second attempt uses DateTime.Parse with the current culture instead of
                    ' the profile's exact format.
                    result = DateTime.Parse(dateValue)
                Catch
                    ' The last reparse reduces the text to digits in 2-2-4 or 2-2-2 groups, so it
                    ' can only succeed when TransactionDateFormat matches that dashed shape.
                    dateValue = RemoveUnneccesaryCharactersFromDate(dateValue).ToString
                    Try
                        result = DateTime.ParseExact(dateValue, bankingKeyword.TransactionDateFormat, CultureInfo.InvariantCulture)
                    Catch
                        Try
                            result = bankStatement.DateOfStatement
                        Catch
                        End Try
                    End Try
                End Try
            End Try
        Else
            Try
                ' Without the year option, the raw cell text must match TransactionDateFormat
                ' exactly; otherwise the statement date is used.
                result = DateTime.ParseExact(currentText, bankingKeyword.TransactionDateFormat, CultureInfo.InvariantCulture)
            Catch
                Try
                    result = bankStatement.DateOfStatement
                Catch
                End Try
            End Try
        End If
        Return result
    End Function
    ''' <summary>
    ''' Sets a property by name through reflection; GetProperty returns Nothing for an unknown name,
    ''' so the SetValue call then throws.
    ''' </summary>
    Private Sub SetPropertyValue(ByVal propertyName As String, ByVal type As Type, ByVal value As Object, ByVal classObject As Object)
        type.GetProperty(propertyName).SetValue(classObject, value, Nothing)
    End Sub
    ''' <summary>
    ''' Treats each property value of the profile as a case-insensitive regex and returns the name
    ''' of the last property whose pattern matches value with non-empty text, or "" when none does.
    ''' </summary>
    Private Function GetPropertyName(ByVal value As String, ByVal bankingKeyword As BankingKeyword) As String
        Dim type As Type = bankingKeyword.GetType
        Dim properties() As PropertyInfo = type.GetProperties
        Dim regularExpression As String = ""
        Dim propertyName As String = ""
        For Each propertyItem As PropertyInfo In properties
            regularExpression = DirectCast(propertyItem.GetValue(bankingKeyword, Nothing), String)
            If Regex.Match(value, regularExpression, RegexOptions.IgnoreCase).Value <> String.Empty Then
                propertyName = propertyItem.Name
            End If
        Next
        Return propertyName
    End Function
    ''' <summary>
    ''' Loads each profile file matching defaultFile from the bank's folder under the users path and
    ''' keeps the first one whose UniquePaperIdentifier is located on page 0. A profile without an
    ''' identifier does not stop the loop, so a later file replaces it, and files that fail to load
    ''' are skipped by the empty Catch. The chosen profile is returned through the ByRef argument,
    ''' and the result is the line number of its FirstColumn keyword on page 0.
    ''' </summary>
    Private Function GetFirstColumnLine(ByVal oGlobals As OcrLibGlobals, ByVal iScanDocType As Integer, ByRef bankingKeyword As BankingKeyword, ByVal procResults As OcrEngineDocProcessingResults) As Integer
        Dim currentLine As Integer = 0
        Dim documentUtil As New DocumentUtil
        Dim path As String = oGlobals.StartupPath & UsersPath
        Dim path2 As String = path & UniversalStartupPath & GetBankDescription(iScanDocType)
        Dim files() As String = Directory.GetFiles(path2, defaultFile)
        For Each file As String In files
            Try
                bankingKeyword = CType(XmlUtil.XmlToFromFile(file, GetType(BankingKeyword)), BankingKeyword)
                If (Not bankingKeyword.UniquePaperIdentifier Is Nothing) Then
                    If (documentUtil.PaperIdentifierLocated(bankingKeyword.UniquePaperIdentifier, 0, procResults) = False) Then
                        Continue For
                    Else
                        Exit For
                    End If
                End If
            Catch
            End Try
        Next file
        ' When no file could be loaded, bankingKeyword is still Nothing here and this access
        ' throws to the caller.
        Return documentUtil.GetLineNumberOfKeyword(bankingKeyword.FirstColumn, 0, procResults.DocumentPages)
    End Function
    ''' <summary>
    ''' Splits the span between the two coordinates into column rectangles by percentage, leaving a
    ''' 10-pixel gap after each one. Example: with start 100, last 1100 and sizes {20, 30}, the span
    ''' is 1000, giving rectangle 0 at X=100 with width 200 and rectangle 1 at X=310 with width 300.
    ''' Heights are 0 and keys are the column indexes.
    ''' </summary>
    Private Function AssembleHeaderRecognizedRectangle(ByVal startCoordinate As Integer, ByVal lastCoordinate As Integer, ByVal bankingKeyword As BankingKeyword) As Dictionary(Of Integer, Rectangle)
        Dim pageWidth As Integer = lastCoordinate - startCoordinate
        Dim rectangleResult As New Dictionary(Of Integer, Rectangle)
        Dim columnPosition As Decimal() = bankingKeyword.ColumnProportionalSize
        For cnt As Integer = 0 To columnPosition.Length - 1
            ' Math.Round on a Decimal uses round-half-to-even, so a width of 2.5 pixels becomes 2.
            Dim posiblePageWidth As Integer = Convert.ToInt32(Math.Round(columnPosition(cnt) / 100 * pageWidth, 0), CultureInfo.InvariantCulture)
            Dim assembledRectangle As New Rectangle(startCoordinate, 0, posiblePageWidth, 0)
            rectangleResult.Add(cnt, assembledRectangle)
            startCoordinate = startCoordinate + posiblePageWidth + 10
        Next
        Return rectangleResult
    End Function
    ''' <summary>
    ''' Reads the header fields, each in its own Try, so a field whose keyword is missing or fails
    ''' to parse stays at its default while the others are still read.
    ''' </summary>
    Private Function GetBankStatementHeader(ByVal lastXCoordinate As Integer, ByVal procResults As OcrEngineDocProcessingResults, ByVal bankingKeyword As BankingKeyword, ByVal iScanDocType As Integer, ByVal ocrCharacterConversion As OCRCharacterConversion) As BankStatement
        Dim bankStatement As New BankStatement
        Dim documentUtil As New DocumentUtil
        Dim dbUtil As New DbUtil
        bankStatement.BankName = GetBankDescription(iScanDocType)
        Dim ignoredResult = bankingKeyword.IgnoredLine
        Dim result As String = ""
        Try
            ' IgnoredLine is passed to the search only when the field's own keyword does not
            ' contain it; otherwise "" is passed, so the field's keyword line is never filtered
            ' out by it.
            ignoredResult = If(bankingKeyword.IgnoredLine IsNot Nothing AndAlso bankingKeyword.AccountNumber.IndexOf(bankingKeyword.IgnoredLine) = -1, bankingKeyword.IgnoredLine, "")
            result = documentUtil.GetFieldValue(bankingKeyword.AccountNumber, bankingKeyword.AccountNumberLocation, bankingKeyword.AccountNumberInSameLine, bankingKeyword.AccountNumberLineNumber, bankingKeyword.AccountNumberWordLocation, 0, lastXCoordinate, ignoredResult, procResults, False, bankingKeyword.AccountNumberCharLocation, bankingKeyword.AccountNumberLength)
            ' The account number is reduced to digits, corrected for OCR misreads and reduced to
            ' digits again, so any letters or separators in it are not kept.
            result = documentUtil.GetNumericValue(result)
            result = dbUtil.CorrectNumericValue(ocrCharacterConversion, result)
            bankStatement.AccountNumber = documentUtil.GetNumericValue(result)
        Catch
        End Try
        Try
            ignoredResult = If(bankingKeyword.IgnoredLine IsNot Nothing AndAlso bankingKeyword.BicCodeKeyword.IndexOf(bankingKeyword.IgnoredLine) = -1, bankingKeyword.IgnoredLine, "")
            ' A fixed BicCodeData in the profile takes precedence over searching the page.
            If bankingKeyword.BicCodeData Is Nothing Then
                bankStatement.BICCode = documentUtil.GetFieldValue(bankingKeyword.BicCodeKeyword, bankingKeyword.BicCodeLocation, False, 0, -1, -1, lastXCoordinate, ignoredResult, procResults, False, -1, -1)
            Else
                bankStatement.BICCode = bankingKeyword.BicCodeData
            End If
        Catch
        End Try
        Try
            ignoredResult = If(bankingKeyword.IgnoredLine IsNot Nothing AndAlso bankingKeyword.DateOfStatement.IndexOf(bankingKeyword.IgnoredLine) = -1, bankingKeyword.IgnoredLine, "")
            result = documentUtil.GetFieldValue(bankingKeyword.DateOfStatement, bankingKeyword.DateOfStatementLocation, bankingKeyword.DateOfStatementInSameLine, bankingKeyword.DateOfStatementLineNumber, -1, bankingKeyword.DateOfStatementColumnLocation, lastXCoordinate, ignoredResult, procResults, False, -1, -1)
            result = dbUtil.CorrectNumericValue(ocrCharacterConversion, result)
            ' The statement date is reduced to the 2-2-4 or 2-2-2 digit form before the exact
            ' parse, so DateOfStatementDateFormat must describe that dashed shape; a blank result
            ' leaves the date unset.
            result = RemoveUnneccesaryCharactersFromDate(result)
            If result.Trim <> String.Empty Then
                bankStatement.DateOfStatement = DateTime.ParseExact(result, bankingKeyword.DateOfStatementDateFormat, CultureInfo.InvariantCulture)
            End If
        Catch
        End Try
        Try
            ignoredResult = If(bankingKeyword.IgnoredLine IsNot Nothing AndAlso bankingKeyword.PreviousBalance.IndexOf(bankingKeyword.IgnoredLine) = -1, bankingKeyword.IgnoredLine, "")
            result = documentUtil.GetFieldValue(bankingKeyword.PreviousBalance, bankingKeyword.PreviousBalanceLocation, bankingKeyword.PreviousBalanceInSameLine, -1, -1, bankingKeyword.PreviousBalanceColumnLocation, lastXCoordinate, ignoredResult, procResults, True, -1, -1)
            ' A trailing non-digit (such as a sign or currency letter after the number) is removed
            ' before the balance is converted.
            result = documentUtil.RemoveLastCharIfNotNumber(result)
            bankStatement.PreviousBalance = documentUtil.ConvertToDecimalNumber(result)
        Catch
        End Try
        Try
            ignoredResult = If(bankingKeyword.IgnoredLine IsNot Nothing AndAlso bankingKeyword.NewBalance.IndexOf(bankingKeyword.IgnoredLine) = -1, bankingKeyword.IgnoredLine, "")
            result = documentUtil.GetFieldValue(bankingKeyword.NewBalance, bankingKeyword.NewBalanceLocation, bankingKeyword.NewBalanceInSameLine, -1, -1, bankingKeyword.NewBalanceColumnLocation, lastXCoordinate, ignoredResult, procResults, True, -1, -1)
            result = documentUtil.RemoveLastCharIfNotNumber(result)
            bankStatement.NewBalance = documentUtil.ConvertToDecimalNumber(result)
        Catch
        End Try
        Return bankStatement
    End Function
    ''' <summary>
    ''' Scans the lines from startLine to lastLine word by word to find where the next transaction
    ''' begins, and returns that word's rectangle; GetEachRowRegion uses its Y to size the current
    ''' row. Scanning stops at the first word of a line containing IgnoreLinesAfterKeyword, or at a
    ''' word below the previous region that either falls in the Debit column and reads as a date, or
    ''' is the line's last word, falls in the Credit, combined amount or outstanding balance column,
    ''' and reads as currency.
    ''' </summary>
    Private Function GetNextAmountRegion(ByVal oGlobals As OcrLibGlobals, ByVal obPage As OcrEngineDocumentPage, ByVal bankingKeyword As BankingKeyword, ByVal rightMostPosition As Integer, ByVal startLine As Integer, ByVal lastLine As Integer, ByVal columnXPosition As Integer(), ByVal previousAmountRegion As Rectangle, ByVal ocrCharacterConversion As OCRCharacterConversion) As Rectangle
        Dim documentUtil As New DocumentUtil
        Dim resultRectangle As Rectangle = Rectangle.Empty
        Dim lineText As String = ""
        Dim currentColumn As Integer = -1
        Dim debitColLocation As Integer = documentUtil.GetColumnPosition(Debit, bankingKeyword.ColumnMapping)
        Dim creditColLocation As Integer = documentUtil.GetColumnPosition(Credit, bankingKeyword.ColumnMapping)
        Dim amountDebitCreditColLocation As Integer = documentUtil.GetColumnPosition(Amount_Debit_Credit, bankingKeyword.ColumnMapping)
        Dim outstandingBalanceColLocation As Integer = documentUtil.GetColumnPosition(Outstanding_Balance, bankingKeyword.ColumnMapping)
        For i As Integer = startLine To lastLine
            lineText = DirectCast(obPage.Lines(i), OcrEngineRecognizedObject).RecognizedText
            For cnt As Integer = 0 To obPage.Lines(i).Words.Count - 1
                resultRectangle = DirectCast(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedRectangle
                If documentUtil.IsKeywordFound(lineText, bankingKeyword.IgnoreLinesAfterKeyword) Then
                    Return resultRectangle
                Else
                    ' 100 is the tolerance
                    If Not documentUtil.IsKeywordFound(lineText, bankingKeyword.LastLineIgnoredKeyword) Then
                        ' The last word of a line that ends near the right margin and whose first
                        ' token is 3 to 6 characters long gets its width forced to 100, so its
                        ' column test below does not depend on the OCR box width.
                        If cnt = obPage.Lines(i).Words.Count - 1 AndAlso resultRectangle.X + resultRectangle.Width + 100 > rightMostPosition Then
                            Dim words() As String = CType(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText.Split(New Char() {" "c})
                            If (words.Length > 0 AndAlso words(0).Length >= 3 AndAlso words(0).Length <= 6) Then
                                resultRectangle.Width = 100
                            End If
                        End If
                        currentColumn = GetColumnOfTheRecognizedText(debitColLocation, columnXPosition, bankingKeyword, resultRectangle)
                        If currentColumn > -1 Then
                            Dim value As String = CType(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText
                            If (CheckIfStringIsDate(value, bankingKeyword.CultureInfo, ocrCharacterConversion) AndAlso resultRectangle.Y > previousAmountRegion.Y) Then
                                Return resultRectangle
                            End If
                        ElseIf cnt = obPage.Lines(i).Words.Count - 1 Then
                            currentColumn = GetColumnOfTheRecognizedText(creditColLocation, columnXPosition, bankingKeyword, resultRectangle)
                            If currentColumn = -1 Then
                                currentColumn = GetColumnOfTheRecognizedText(amountDebitCreditColLocation, columnXPosition, bankingKeyword, resultRectangle)
                                If currentColumn = -1 Then
                                    currentColumn = GetColumnOfTheRecognizedText(outstandingBalanceColLocation, columnXPosition, bankingKeyword, resultRectangle)
                                End If
                            End If
                            If currentColumn > -1 Then
                                Dim fieldMgr As New OcrFieldMgr
                                Dim recognizedText As String = fieldMgr.CleanupField(DirectCast(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText, OcrEngineResultFieldDataType.Currency)
                                If fieldMgr.IsCurrency(recognizedText, 100) AndAlso resultRectangle.Y > previousAmountRegion.Y Then
                                    Return resultRectangle
                                End If
                            End If
                        End If
                    End If
                End If
            Next
        Next
        ' When nothing qualifies, the result is the last examined word's box moved down by twice
        ' its height; if the line range is empty, that box is Rectangle.Empty and the result is
        ' all zero.
        Return New Rectangle(resultRectangle.X, resultRectangle.Y + (resultRectangle.Height * 2), resultRectangle.Width, resultRectangle.Height)
    End Function
    ''' <summary>
    ''' After OCR correction and removal of "(", the text counts as a date when it matches
    ''' datePattern and does not match leadingZeros; the locale argument does not affect the result.
    ''' </summary>
    Private Function CheckIfStringIsDate(ByVal value As String, ByVal locale As String, ByVal ocrCharacterConversion As OCRCharacterConversion) As Boolean
        Dim dbUtil As New DbUtil
        value = dbUtil.CorrectNumericValue(ocrCharacterConversion, value)
        value = value.Replace("(", "")
        If Regex.Match(value, datePattern, RegexOptions.IgnorePatternWhitespace).Success AndAlso Not Regex.Match(value, leadingZeros).Success Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Ky funksion merr rastin ku fjala perputhet me ndonje kolone
    ''' </summary>
    Private Function GetColumnOfTheRecognizedText(ByVal colLocation As Integer, ByVal columnXPosition As Integer(), ByVal bankingKeyword As BankingKeyword, ByVal currentTextRegion As Rectangle) As Integer
        Dim columPosition As Integer = -1
        If (colLocation = -1) Then
            Return columPosition
        End If
        Dim documentUtil As New DocumentUtil
        If (currentTextRegion.X > columnXPosition(colLocation)) Then
            If (colLocation + 1 < columnXPosition.Length) Then
                If (currentTextRegion.X + currentTextRegion.Width) < columnXPosition(colLocation + 1) + 20 Then
                    columPosition = colLocation
                End If
            Else
                columPosition = colLocation
            End If
        End If
        Return columPosition
    End Function
    ''' <summary>
    ''' Builds one rectangle per transaction row on a page, starting at leftMostPosition and at the
    ''' Y of the word that opens the row. A row opens on a word in the transaction-date column that
    ''' reads as a date, or on a line's last word that sits in the value-date, operation-date or
    ''' outstanding-balance column and reads as currency. Exceptions are traced, and the rows found
    ''' so far are returned.
    ''' </summary>
    Private Function GetEachRowRegion(ByVal oGlobals As OcrLibGlobals, ByVal obPage As OcrEngineDocumentPage, ByVal bankingKeyword As BankingKeyword, ByVal startLine As Integer, ByVal lastLine As Integer, ByVal columnXPosition As Integer(), ByVal leftMostPosition As Integer, ByVal rightMostPosition As Integer, ByVal ocrCharacterConversion As OCRCharacterConversion) As ArrayList
        Dim documentUtil As New DocumentUtil
        Dim objField As New OcrFieldMgr
        Dim rowRectangles As New ArrayList
        Dim lockerStart As Boolean = False
        Dim lockerEnd As Boolean = False
        Dim transactionDateColLocation As Integer = documentUtil.GetColumnPosition(Transaction_Date, bankingKeyword.ColumnMapping)
        Dim valueDateColLocation As Integer = documentUtil.GetColumnPosition(Value_Date, bankingKeyword.ColumnMapping)
        Dim operationDateColLocation As Integer = documentUtil.GetColumnPosition(Operation_Date, bankingKeyword.ColumnMapping)
        Dim outstanding As Integer = documentUtil.GetColumnPosition(Outstanding_Balance, bankingKeyword.ColumnMapping)
        Try
            For i As Integer = startLine To lastLine
                For cnt As Integer = 0 To obPage.Lines(i).Words.Count - 1
                    Dim resultRectangle As Rectangle = DirectCast(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedRectangle
                    Dim text As String = DirectCast(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText
                    If Not documentUtil.IsKeywordFound(text, bankingKeyword.LastLineIgnoredKeyword) Then
                        If cnt = obPage.Lines(i).Words.Count - 1 AndAlso resultRectangle.X + resultRectangle.Width + 100 > rightMostPosition Then
                            Dim words() As String = CType(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText.Split(New Char() {" "c})
                            If (words.Length > 0 AndAlso words(0).Length >= 3 AndAlso words(0).Length <= 6) Then
                                resultRectangle.Width = 100
                            End If
                        End If
                        Dim currentColumn As Integer = GetColumnOfTheRecognizedText(transactionDateColLocation, columnXPosition, bankingKeyword, resultRectangle)
                        If currentColumn > -1 Then
                            If CheckIfStringIsDate(CType(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText, bankingKeyword.CultureInfo, ocrCharacterConversion) Then
                                ' The row height reaches from this word down to the start of the
                                ' next transaction less one character height: with Y=400, a next
                                ' region at Y=460 and characters 12 high, the height is 48.
                                Dim assembleRectangle As New Rectangle(leftMostPosition, resultRectangle.Y, leftMostPosition + rightMostPosition, 0)
                                Dim amountRegion As Rectangle = GetNextAmountRegion(oGlobals, obPage, bankingKeyword, rightMostPosition, i + 1, lastLine, columnXPosition, resultRectangle, ocrCharacterConversion)
                                assembleRectangle.Height = amountRegion.Y - assembleRectangle.Y - CType(obPage.Lines(i).Words(cnt).Characters(0), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                ' A negative height (when the next region lies above or too close)
                                ' is replaced by one character height, so the row still covers its
                                ' own line.
                                If assembleRectangle.Height < 0 Then assembleRectangle.Height = CType(obPage.Lines(i).Words(cnt).Characters(0), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                If rowRectangles.Count >= 1 Then
                                    Dim previousItem As Rectangle = CType(rowRectangles(rowRectangles.Count - 1), Rectangle)
                                    ' An earlier row that would overlap the new one is cut so it
                                    ' ends 5 pixels above it: a previous row at Y=300 with height
                                    ' 120 and a new row at Y=400 gives a previous height of 95.
                                    If previousItem.Y + previousItem.Height > assembleRectangle.Y Then
                                        previousItem.Height = assembleRectangle.Y - 5 - previousItem.Y
                                        rowRectangles(rowRectangles.Count - 1) = previousItem
                                    End If
                                End If
                                rowRectangles.Add(assembleRectangle)
                                lockerStart = True
                                ' Leaving the word loop here means a text line opens at most one
                                ' row.
                                Exit For
                            End If
                        ElseIf cnt = obPage.Lines(i).Words.Count - 1 Then
                            currentColumn = GetColumnOfTheRecognizedText(valueDateColLocation, columnXPosition, bankingKeyword, resultRectangle)
                            If currentColumn = -1 Then
                                currentColumn = GetColumnOfTheRecognizedText(operationDateColLocation, columnXPosition, bankingKeyword, resultRectangle)
                                If currentColumn = -1 Then
                                    currentColumn = GetColumnOfTheRecognizedText(outstanding, columnXPosition, bankingKeyword, resultRectangle)
                                End If
                            End If
                            If currentColumn > -1 Then
                                Dim recognizedText As String = CType(obPage.Lines(i).Words(cnt), OcrEngineRecognizedObject).RecognizedText
                                recognizedText = objField.CleanupField(recognizedText, OcrEngineResultFieldDataType.Currency)
                                If objField.IsCurrency(recognizedText, 100) Then
                                    Dim assembleRectangle As New Rectangle(leftMostPosition, resultRectangle.Y, leftMostPosition + rightMostPosition, 0)
                                    Dim amountRegion As Rectangle = GetNextAmountRegion(oGlobals, obPage, bankingKeyword, rightMostPosition, i + 1, lastLine, columnXPosition, resultRectangle, ocrCharacterConversion)
                                    ' Unlike the date branch, a negative height is kept as
                                    ' computed here.
                                    assembleRectangle.Height = amountRegion.Y - assembleRectangle.Y - CType(obPage.Lines(i).Words(cnt).Characters(0), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                    If rowRectangles.Count >= 1 Then
                                        Dim previousItem As Rectangle = CType(rowRectangles(rowRectangles.Count - 1), Rectangle)
                                        If (previousItem.Y + previousItem.Height) > assembleRectangle.Y Then
                                            previousItem.Height = assembleRectangle.Y - 5 - previousItem.Y
                                            rowRectangles(rowRectangles.Count - 1) = previousItem
                                        End If
                                    End If
                                    rowRectangles.Add(assembleRectangle)
                                    lockerStart = True
                                    Exit For
                                End If
                            End If
                        End If
                    ElseIf lockerStart Then
                        lockerEnd = True
                        Exit For
                    End If
                    If lockerEnd Then Exit For
                Next
            Next
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "GetEachRowRegion")
        End Try
        Return rowRectangles
    End Function
    ''' <summary>
    ''' Returns the index of the first row region that the character box intersects, or -1 when it
    ''' intersects none; regions are tried in list order.
    ''' </summary>
    Private Function CheckRowPosition(ByVal recognizedRectangle As Rectangle, ByVal rowRegions As ArrayList) As Integer
        Dim rowRegion As Rectangle = Rectangle.Empty
        For cnt As Integer = 0 To rowRegions.Count - 1
            rowRegion = CType(rowRegions(cnt), Rectangle)
            If Not Rectangle.Intersect(recognizedRectangle, rowRegion).IsEmpty Then
                Return cnt
            End If
        Next
        Return -1
    End Function
    ''' <summary>
    ''' Builds the BankStatement for the whole document and serializes it without its XML
    ''' declaration flag set. The profile lookup and the first-page line bounds run outside the Try,
    ''' so a missing profile throws to the caller, while errors during page processing are only
    ''' traced.
    ''' </summary>
    Private Function ConvertToXML(ByVal oGlobals As OcrLibGlobals, ByVal procResults As OcrEngineDocProcessingResults, ByVal iScanDocType As Integer) As String
        Dim bankingKeyword As BankingKeyword = Nothing
        Dim bankStatement As New BankStatement
        Dim page As OcrEngineDocumentPage = Nothing
        Dim currentLine As New BankStatementLine
        Dim documentUtil As New DocumentUtil
        Dim dbUtil As New DbUtil
        ' The OCR character-conversion table is loaded once and passed to every parsing step that
        ' corrects misread digits.
        Dim ocrCharacterConversions As OCRCharacterConversion = dbUtil.OpenOCRCharacterConversionXML(oGlobals)
        Dim assembledRectangles As New Dictionary(Of Integer, Rectangle)
        Dim rowRegions As New ArrayList
        Dim rowsToBeAdded As New ArrayList
        Dim bankStatementLines As New Dictionary(Of Integer, BankStatementLine)
        Dim currentColCoordinate As Integer = 0
        Dim currentRowCoordinate As Integer = 0
        Dim lastCoordinate As Integer = 0

        Dim startLine As Integer = GetFirstColumnLine(oGlobals, iScanDocType, bankingKeyword, procResults)
        Dim lastLine As Integer = documentUtil.GetLastLine(0, bankingKeyword.LastLineIgnoredKeyword, procResults)
        Dim countPages As Integer = procResults.DocumentPages.Count
        Dim previousRow As Integer = -1
        Dim currentRow As Integer = -1
        Dim currentColumn As Integer = 0
        Dim columnText As String = ""
        Dim columnName As String = ""
        Dim columnList As String() = New String((bankingKeyword.ColumnMapping.Length - 1)) {}
        Try
            Dim xCoordinate As Integer = documentUtil.GetXCoordinateOfFirstColumn(procResults.DocumentPages(0), startLine, 0, bankingKeyword.LeftStartPosition)
            Dim rightMostPosition As Integer = documentUtil.FindRightMostXCoordinate(procResults.DocumentPages(0))
            ' The header is read once, using page 0's rightmost x-coordinate as the horizontal
            ' limit.
            bankStatement = GetBankStatementHeader(rightMostPosition, procResults, bankingKeyword, iScanDocType, ocrCharacterConversions)
            For iPage As Integer = 0 To countPages - 1
                Try
                page = procResults.DocumentPages(iPage)
                ' Page 0 uses the bounds computed before the loop; startLine is reset to -1 after
                ' each page, so every later page looks up its own first line, last line and
                ' x-range.
                If (startLine = -1) Then
                    startLine = documentUtil.GetLineNumberOfKeyword(bankingKeyword.FirstColumn, iPage, procResults.DocumentPages)
                    lastLine = documentUtil.GetLastLine(iPage, bankingKeyword.LastLineIgnoredKeyword, procResults)
                    xCoordinate = documentUtil.GetXCoordinateOfFirstColumn(page, startLine, iPage, bankingKeyword.LeftStartPosition)
                    rightMostPosition = documentUtil.FindRightMostXCoordinate(page)
                End If
                ' Column boundaries for this page come from the first column's x, the rightmost x
                ' and the profile's percentage widths.
                Dim assembledColumns As Integer() = documentUtil.GetXCoordinateForEachColumn(xCoordinate, rightMostPosition, bankingKeyword.ColumnProportionalSize)
                rowRegions = GetEachRowRegion(oGlobals, page, bankingKeyword, (startLine + 1), lastLine, assembledColumns, xCoordinate, rightMostPosition, ocrCharacterConversions)
                For row As Integer = (startLine + 1) To lastLine
                    columnList = New String(assembledColumns.Length - 1) {}
                    Dim lineText As String = CType(page.Lines(row), OcrEngineRecognizedObject).RecognizedText
                    ' A line containing LastLineIgnoredKeyword ends the table for this page, and
                    ' lines containing IgnoredLine are skipped without changing previousRow.
                    If documentUtil.IsKeywordFound(lineText, bankingKeyword.LastLineIgnoredKeyword) Then Exit For
                    If Not documentUtil.IsKeywordFound(lineText, bankingKeyword.IgnoredLine) Then
                        currentRow = -1
                        For words As Integer = 0 To page.Lines(row).Words.Count - 1
                            For chars As Integer = 0 To page.Lines(row).Words(words).Characters.Count - 1
                                Dim currentRectangle As Rectangle = CType(page.Lines(row).Words(words).Characters(chars), OcrEngineRecognizedObject).RecognizedRectangle
                                ' The line's row comes from the first character that hits a row
                                ' region with an index greater than previousRow; hits on earlier
                                ' or equal regions are discarded, and the next character is tried.
                                If currentRow = -1 Then
                                    currentRow = CheckRowPosition(currentRectangle, rowRegions)
                                    If currentRow <= previousRow Then currentRow = -1
                                End If
                                ' Each character goes to the column whose boundaries contain its
                                ' left x, the last column being open to the right; characters left
                                ' of the first boundary are not kept.
                                For i As Integer = 0 To assembledColumns.Length - 1
                                    currentColumn = i
                                    If i <= (assembledColumns.Length - 2) Then
                                        If (currentRectangle.X >= assembledColumns(i)) AndAlso (currentRectangle.X < assembledColumns(i + 1)) Then
                                            columnList(i) &= DirectCast(page.Lines(row).Words(words).Characters(chars), OcrEngineRecognizedObject).RecognizedText
                                            Exit For
                                        End If
                                    ElseIf (i = (assembledColumns.Length - 1)) AndAlso (currentRectangle.X >= assembledColumns(i)) Then
                                        columnList(i) &= DirectCast(page.Lines(row).Words(words).Characters(chars), OcrEngineRecognizedObject).RecognizedText
                                        Exit For
                                    End If
                                Next
                            Next
                            ' After each word, a space is appended to the column of the word's
                            ' last character, or to the last column when that character matched
                            ' none, which keeps words apart within a cell.
                            columnList(currentColumn) &= " "
                        Next
                        ' Only lines with some column text are written, and only when a row was
                        ' found; every column of the line goes to the same BankStatementLine.
                        If Not documentUtil.CheckValuesIfNull(columnList) Then
                            For iCol As Integer = 0 To assembledColumns.Length - 1
                                If currentRow > -1 Then
                                    ' The key is the row index plus the page offset, so rows from
                                    ' different pages get distinct keys instead of merging.
                                    currentColCoordinate = currentRow + currentRowCoordinate
                                    If Not (bankStatementLines.ContainsKey(currentColCoordinate)) Then
                                        currentLine = New BankStatementLine
                                        bankStatementLines.Add(currentColCoordinate, currentLine)
                                    Else
                                        currentLine = bankStatementLines.Item(currentColCoordinate)
                                    End If
                                    columnName = bankingKeyword.ColumnMapping(iCol)
                                    ProcessBankStatementLine(columnName, columnList(iCol), bankStatement, currentLine, bankingKeyword, lineText, ocrCharacterConversions)
                                End If
                            Next
                            ' previousRow takes the line's row even when it is -1, which re-allows
                            ' every region for the next line.
                            previousRow = currentRow
                        End If
                    End If
                Next
                Catch ex As Exception
                    Trace.WriteLine(ex.Message, "ConvertToXML")
                End Try
                startLine = -1
                previousRow = -1
                ' The offset grows by itself plus this page's region count: with 3 regions on page
                ' 0 it becomes 3, and with 4 more on page 1 it becomes 3 + 3 + 4 = 10.
                currentRowCoordinate += currentRowCoordinate + rowRegions.Count
            Next
        Catch ex As Exception
            Trace.WriteLine(ex.Message, "ConvertToXML")
        End Try
        ' The lines are copied in the dictionary's enumeration order into the ArrayList that the
        ' serializer writes.
        Dim bankStatementLineList As New ArrayList
        For Each item As KeyValuePair(Of Integer, BankStatementLine) In bankStatementLines
            bankStatementLineList.Add(item.Value)
        Next
        bankStatement.BankStatementLine = bankStatementLineList
        Return XmlUtil.ToXml(bankStatement, False)
    End Function
#End Region

#End Region

End Class
End Namespace
