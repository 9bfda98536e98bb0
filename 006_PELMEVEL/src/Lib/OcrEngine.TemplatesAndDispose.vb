' Covers the template and lifecycle side of the OCR engine: loading a template from a file or XML
' string into Document, checking image file extensions, turning one recognized OCR line into a
' bank statement line, thin wrappers over the base engine's load and unload, and disposal that
' empties the processing results. Both template loaders store the parse result in the shared
' global flag OcrLibGlobals.g_bTemplateLoaded. HasToRestartCalcFields and CheckTemplateVersion
' read Document, so a template must be loaded before they run. A small exception type carrying the
' id of an intersecting rectangle is also defined here.
Imports PELMEVEL.Engine
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TemplateManagement
Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports PELMEVEL.Wrapper


Namespace [Lib]
Partial Public NotInheritable Class OcrEngine
    Inherits OcrEngineBase
    Implements IDisposable

    ''' <summary>
    ''' Looks at vertically floating regions only. It tracks their smallest nonzero Y and counts how
    ''' many Int64 or Double result fields are filled. If less than half are filled, it returns that
    ''' Y; otherwise it returns 0. Any exception during the lookup or cast skips that region.
    ''' </summary>
    Private Function HasToRestartCalcFields() As Integer
        Dim iNumFields As Single = 0
        Dim iNumFieldsFound As Single = 0
        Dim iCol As Integer = 0
        Dim fr As OcrTemplateFieldRegion
        Dim oResultField As OcrEngineResultField
        For Each fr In Document.FieldRegions
            If fr.RegionField.FieldFloatingType = OcrFieldFloatingType.Vertical Then
                ' A region at Y = 0 leaves iCol at 0, so the next vertical region overwrites it.
                If iCol > fr.RegionLocation.Y OrElse iCol = 0 Then
                    iCol = fr.RegionLocation.Y
                End If
                Try
                    oResultField = CType(ProcessingResults.Fields.Find(fr.RegionField.Name), OcrEngineResultField)
                    Select Case oResultField.DataType
                        Case OcrEngineResultFieldDataType.Int64, OcrEngineResultFieldDataType.Double
                            If oResultField.Value <> "" Then
                                iNumFieldsFound += 1
                            End If
                            iNumFields += 1
                        Case Else
                    End Select
                Catch
                End Try
            End If
        Next
        If iNumFields <> 0 AndAlso iCol <> 0 Then
            ' Rounded away from zero to a whole percent. For example, 1 of 3 filled gives 33,
            ' which triggers a restart, while 2 of 4 gives exactly 50, which does not.
            Dim iPerc As Decimal = Math.Round(Convert.ToDecimal((iNumFieldsFound / iNumFields) * 100), 0, MidpointRounding.AwayFromZero)
            If iPerc < 50 Then Return iCol
        End If
        Return 0
    End Function

    Public Function LoadTemplateFromFile(TemplateFile As String) As Boolean
        If Not File.Exists(TemplateFile) Then
            Throw New ArgumentException("Template file does not exist", "TemplateFile")
        End If

        Dim oDoc As New XmlDocument
        ' Without a resolver, the XML load does not fetch external DTDs or entities.
        oDoc.XmlResolver = Nothing
        oDoc.Load(TemplateFile)
        ' The flag reflects the last load attempt, so a failed parse clears it.
        OcrLibGlobals.g_bTemplateLoaded = ProcessTemplateData(oDoc)
        Return OcrLibGlobals.g_bTemplateLoaded
    End Function

    Public Function LoadTemplate(TemplateData As String) As Boolean
        If TemplateData.Length = 0 Then
            Throw New ArgumentException("Empty data string specified", "TemplateData")
        End If

        Dim oDoc As New XmlDocument
        oDoc.XmlResolver = Nothing
        oDoc.LoadXml(TemplateData)
        OcrLibGlobals.g_bTemplateLoaded = ProcessTemplateData(oDoc)
        Return OcrLibGlobals.g_bTemplateLoaded
    End Function

    Public Function ProcessTemplateData(obDoc As XmlDocument) As Boolean
        ' The previous Document is replaced before parsing, so it is lost even when
        ' LoadTemplateDocument returns False.
        Document = New OcrTemplateDocument
        Return Document.LoadTemplateDocument(obDoc)
    End Function

    Public Shared Function IsValidFileExt(strFileExt As String) As Boolean
        Dim bIsValid As Boolean

        ' The extension is lowercased and one leading dot is dropped, so ".TIF" matches "tif". An
        ' empty string throws on the index access.
        strFileExt = strFileExt.ToLower
        If strFileExt(0) = "."c Then
            strFileExt = strFileExt.Substring(1)
        End If

        If String.Compare("tiff", strFileExt, True) = 0 OrElse _
            String.Compare("tif", strFileExt, True) = 0 OrElse _
            String.Compare("jpg", strFileExt, True) = 0 OrElse _
            String.Compare("jpeg", strFileExt, True) = 0 OrElse _
            String.Compare("gif", strFileExt, True) = 0 Then _
            bIsValid = True
        Return bIsValid
    End Function

    ''' <summary>
    ''' Starts from defaults: today, an empty description, amount 0, credit. A line with no words
    ''' returns these unchanged. Search formats are fetched through the OnOcrLibSearch event and
    ''' loaded for the current language before any word is parsed.
    ''' </summary>
    Public Function ExtractBankLine(oLine As OcrEngineRecognizedLine, iYear As Integer, iMinX As Integer, iMaxX As Integer) As DocEngine.Classes.BankStatementLine
        Dim oBankLine As New DocEngine.Classes.BankStatementLine
        Dim iCurrencyIdx As Integer = 0
        Dim iTextEnd As Integer = -1

        oBankLine.TransactionDate = Date.Today
        oBankLine.Description = ""
        oBankLine.Amount = 0
        oBankLine.IsCredit = True
        oBankLine.IsDebit = False

        If oLine.Words.Count = 0 Then
            Return oBankLine
        End If

        Dim oArgs As New InvoiceLib.OcrLibSearchEventArgs
        OnOcrLibSearch(oArgs)
        m_oLibGlobals.LoadSearchFormats(GetLanguageCode(m_obLanguage), oArgs.SearchFormatDS, oArgs.SearchGrpFormatDS)

        'Get Currency Amounts:
        Trace.WriteLine("Load amounts start: " & Date.Now.ToString)
        Dim oCurrList As New InvoiceLib.CalcNumberFieldCollection
        Dim oDateList As New ArrayList
        Dim oOCRFieldMgr As New OcrFieldMgr
        Dim iDateStart As Integer = -1
        Dim iLineLength As Decimal = iMaxX - iMinX
        ' The thresholds scale with the line width only. For example, iMinX 100 and iMaxX 1100
        ' give a width of 1000, an amount threshold of 900 and a debit/credit threshold of 700,
        ' and these are compared directly with Rectangle.X.
        Dim iValidAmountPosition As Decimal = decimal.Round((iLineLength) * Convert.ToDecimal("0.9", CultureInfo.InvariantCulture), 0)
        Dim iValidDCPosition As Decimal = decimal.Round((iLineLength) * Convert.ToDecimal("0.7", CultureInfo.InvariantCulture), 0)
        ' Both shared lists are reset per call, so CurrencyList holds only amounts from this line.
        m_oLibGlobals.CurrencyList = New InvoiceLib.CalcNumberFieldCollection
        m_oLibGlobals.NumericList = New InvoiceLib.CalcNumberFieldCollection
        For iCurrencyIdx = 0 To oLine.Words.Count - 1
            Try
                Dim iPrevCurrCount As Integer = m_oLibGlobals.CurrencyList.Count
                oOCRFieldMgr.AddCurrencyInWord(m_oLibGlobals, oLine.Words(iCurrencyIdx), 1, 1, False, False)
                Dim oCurr As InvoiceLib.CalcNumberField
                ' AddCurrencyInWord appends to the shared list, so only entries added for the
                ' current word are inspected.
                For iNewCurrIdx As Integer = iPrevCurrCount To m_oLibGlobals.CurrencyList.Count - 1
                    oCurr = m_oLibGlobals.CurrencyList(iNewCurrIdx)
                    ' An unsigned amount becomes negative in three cases: the following word is
                    ' "D"; for the last word, it sits between the 70% and 90% thresholds; or the
                    ' word contains a minus sign.
                    If oCurr.FieldSign = InvoiceLib.CalcNumberField.FldSign.Unknown Then
                        If iCurrencyIdx <> oLine.Words.Count - 1 Then
                            If CType(oLine.Words(iCurrencyIdx + 1), OcrEngineRecognizedObject).RecognizedText.toUpper = "D" Then
                                oCurr.fieldSign = InvoiceLib.CalcNumberField.FldSign.Negative
                            End If
                        Else
                            If oCurr.Rectangle.X > iValidDCPosition AndAlso oCurr.Rectangle.X < iValidAmountPosition Then
                                oCurr.fieldSign = InvoiceLib.CalcNumberField.FldSign.Negative
                            ElseIf CType(oLine.Words(iCurrencyIdx), OcrEngineRecognizedObject).RecognizedText.IndexOf("-"c) <> -1 Then
                                oCurr.fieldSign = InvoiceLib.CalcNumberField.FldSign.Negative
                            End If

                        End If
                    End If

                    ' Amounts right of the 70% mark are kept as candidates, and iTextEnd records
                    ' the word where the description must stop.
                    If oCurr.Rectangle.X > iValidDCPosition Then
                        iTextEnd = iCurrencyIdx
                        oCurrList.Add(oCurr)
                    End If
                Next

                'test if the line is a date line
                If iDateStart = -1 Then
                    Dim oDateFormatList As New ArrayList
                    oDateFormatList.Add("0000'-'00'-'00")
                    oDateFormatList.Add("0000'.'00'-'00")
                    oDateFormatList.Add("00'-'00'-'0000")
                    oDateFormatList.Add("00'/'00'/'0000")
                    oDateFormatList.Add("0000'/'00'/'00")
                    oDateFormatList.Add("00'-'00'-'00")
                    oDateFormatList.Add("00'/'00'/'00")
                    oDateFormatList.Add("00'/'00000")
                    oDateFormatList.Add("00'/'00'")
                    oDateFormatList.Add("00'-'00'")
                    oDateFormatList.Add("00'.'00'")
                    Dim strDateFormat As String = oOCRFieldMgr.ContainsFormatInWord("Invoice Date", oDateFormatList,
                        CType(oLine.Words(iCurrencyIdx), OcrEngineRecognizedObject).RecognizedText, 0)
                    ' A five-character day-month match is completed with the same separator plus
                    ' iYear, so that IsDate can accept it.
                    If strDateFormat.Length = 5 Then
                        If strDateFormat.IndexOf("/"c) <> -1 Then
                            strDateFormat = strDateFormat & "/" & iYear.ToString
                        Else
                            If strDateFormat.IndexOf("."c) <> -1 Then
                                strDateFormat = strDateFormat & "." & iYear.ToString
                            Else
                                strDateFormat = strDateFormat & "-" & iYear.ToString
                            End If
                        End If
                    End If
                    strDateFormat = oOCRFieldMgr.CleanupLine(m_oLibGlobals, "Invoice Date", strDateFormat)
                    If strDateFormat <> "" AndAlso oOCRFieldMgr.IsDate(strDateFormat) Then
                        iDateStart = iCurrencyIdx
                        oDateList.Add(strDateFormat)
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.Message, "Error")
            End Try
        Next
        If oCurrList.Count > 0 Then
            ' The last candidate in word order supplies the amount. An Unknown sign leaves both
            ' IsCredit and IsDebit False.
            Dim oCurr = oCurrList(oCurrList.Count - 1)
            oBankLine.Amount = oOCRFieldMgr.GetDecimalValue(oCurr.Value)
            oBankLine.IsCredit = oCurr.FieldSign = InvoiceLib.CalcNumberField.FldSign.Positive
            oBankLine.IsDebit = oCurr.FieldSign = InvoiceLib.CalcNumberField.FldSign.Negative
        End If

        If oDateList.Count > 0 Then
            ' Dutch day-first parsing is tried before US month-first. If neither culture accepts
            ' the text, the date stays today.
            If oOCrFieldMgr.CheckDate(oDateList(0).ToString, New CultureInfo("nl-NL")) Then
                oBankLine.TransactionDate = Convert.ToDateTime(oDateList(0), New CultureInfo("nl-NL"))
            Else
                If oOCRFieldMgr.CheckDate(oDateList(0).ToString, New CultureInfo("en-US")) Then
                    oBankLine.TransactionDate = Convert.ToDateTime(oDateList(0), New CultureInfo("en-US"))
                End If
            End If
        End If

        ' After this line, 1 means the date was word 0 and 0 means anything else, including no
        ' date found.
        iDateStart = If(iDateStart <> 0, 0, 1)

        If oLine.Words.Count > 0 AndAlso iDateStart = 1 Then
            ' Word 0 is skipped only if it is also numeric at the 80 threshold; otherwise the
            ' description starts at word 0.
            iDateStart = If(oOCRFieldMgr.IsNumeric(CType(oLine.Words(0), OcrEngineRecognizedObject).RecognizedText, 80), 1, 0)
        End If
        ' Words are joined up to, but not including, iTextEnd. For example, with the date at word
        ' 0 and the amount at word 3, the description is words 1 and 2. If iTextEnd is -1 or
        ' before the start, every remaining word is included.
        For iDescriptionIdx = iDateStart To oLine.Words.Count - 1
            If iDescriptionIdx = iTextEnd Then
                Exit For
            End If
            oBankLine.Description = oBankLine.Description & CType(oLine.Words(iDescriptionIdx), OcrEngineRecognizedObject).RecognizedText & " "
        Next
        oBankLine.Description = oBankLine.Description.Trim
        Trace.WriteLine("Load amounts end: " & Date.Now.ToString)

        Return oBankLine

    End Function

    ''' <summary>
    ''' These overloads only forward to the matching base LoadEngine and UnloadEngine members.
    ''' </summary>
    Public Sub LoadFREngine(sLogFile As String)
        MyBase.LoadEngine(sLogFile)
    End Sub

    Public Sub LoadFREngine(bTrialVersion As Boolean)
        MyBase.LoadEngine(bTrialVersion)
    End Sub

    Public Sub LoadFREngine()
        MyBase.LoadEngine()
    End Sub


    'unload engine
    Public Sub UnloadFREngine()
        MyBase.UnloadEngine()
    End Sub

    Public Sub UnloadFREngine(bUseLogging As Boolean)
        MyBase.UnloadEngine(bUseLogging)
    End Sub

#Region " IDisposable Support "
    ''' <summary>
    ''' Clears the results without deleting files and marks the engine inactive. It does not call
    ''' UnloadFREngine.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _dispose("")
        GC.SuppressFinalize(Me)
        m_bIsActivated = False
    End Sub

    Private Sub _dispose(sImageFile As String)
        _dispose(sImageFile, False)
    End Sub

    ''' <summary>
    ''' When bDeleteFile is set, sImageFile is treated as a folder whose files DbUtil deletes.
    ''' Results are emptied only if they exist.
    ''' </summary>
    Private Sub _dispose(sImageFile As String, bDeleteFile As Boolean)
        Dim oDbUtil As New Util.DbUtil
        If bDeleteFile Then
            oDbUtil.DeleteFilesInFolder(sImageFile)
        End If
        If ProcessingResults IsNot Nothing Then
            ProcessingResults.Fields.Clear()
            ProcessingResults.Tables.Clear()
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns False at once for a False input. Otherwise ReferencePoints is split into CRLF lines,
    ''' then '|' entries, and it returns True as soon as an entry's text before ';' equals a NUL
    ''' character followed by "TestTemplate".
    ''' </summary>
    Private Function CheckTemplateVersion(bExistsTemplateFile As Boolean) As Boolean
        If bExistsTemplateFile Then
            bExistsTemplateFile = False
            Dim arrPageRefPoints As String() = Document.TemplateDocumentProperties.ReferencePoints.Split(New String() {vbCrLf}, StringSplitOptions.None)
            For Each strPageRefPoints As String In arrPageRefPoints
                Dim arrMetas As String() = strPageRefPoints.Split(New Char() {"|"c})
                For Each strMeta As String In arrMetas
                    If strMeta.Split(New Char() {";"c})(0).ToString = vbNullChar & "TestTemplate" Then
                        bExistsTemplateFile = True
                        Exit For
                    End If
                Next
                If bExistsTemplateFile Then
                    Exit For
                End If
            Next
        End If
        Return bExistsTemplateFile
    End Function

End Class

''' <summary>
''' Carries the id of the rectangle that was hit. The parameterless constructor leaves
''' IntersectingRectangle as Nothing.
''' </summary>
Public Class DrawingRectangleIntersectException
    Inherits ApplicationException
    Private m_strRectId As String

    Public Sub New()
        MyBase.New("Rectangle intersects with existing one")
    End Sub

    Public Sub New(strMessage As String, strRectId As String)
        MyBase.New(strMessage)
        m_strRectId = strRectId
    End Sub

    Public ReadOnly Property IntersectingRectangle As String
        Get
            Return m_strRectId
        End Get
    End Property
End Class
End Namespace
