' Wraps an OCR engine base class. Each constructor stores a root folder, creates working folders,
' puts the license key in a shared global and activates the license, recording the outcome in an
' instance flag and a process-wide flag. ProcessFlexiLayouts splits a TIFF into single pages and
' hands them to ExportImagesToXML with a .fcproj project. Two parsers then fill result objects.
' UpdateResultTableInfo reads a typed dataset file into a "Result Table" of line items.
' UpdateSESResultInfo walks XML text and uses element-name prefixes to send values to table cells
' or document fields. The Find and Add helpers locate or create tables, columns, rows and fields
' by name.
Imports System.IO
Imports System.Xml

Namespace [Lib]
Public Class OcrFlexiCapture
    Inherits PELMEVEL.Wrapper.OcrFlexiCaptureBase
    Implements IDisposable

    ''' <summary>
    ''' Set by ActivateEngine, required by Initialize and cleared by Dispose; it is the only
    ''' per-instance activation state.
    ''' </summary>
    Private m_bIsActivated As Boolean

    ''' <summary>
    ''' The order matters: the root path must be stored before the folders are created under it, and
    ''' the key must be in the shared global before ActivateEngine reads it back from there.
    ''' </summary>
    Private Sub InitEngine(ByVal sLicKey As String, _
                    ByVal bTrialVersion As Boolean, ByVal sRootPath As String)
        m_strRootPath = sRootPath
        ' Builds the AdditionalSupplier folder under m_strRootPath, so it depends on the
        ' assignment just above.
        InitializeProcessing()
        ' Stored process-wide, so every instance and any other code reading OcrLibGlobals sees the
        ' most recently supplied key.
        PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey = sLicKey
        ActivateEngine(bTrialVersion)
    End Sub

    ''' <summary>
    ''' Takes the key from the shared global rather than from a parameter and mirrors the activation
    ''' result into OcrWrapperGlobals, so the last instance to activate sets the global flag for
    ''' everyone; the returned value equals the instance flag just written.
    ''' </summary>
    Private Function ActivateEngine(ByVal bTrialVersion As Boolean) As Boolean
        m_bIsActivated = ActivateLicense(PELMEVEL.Engine.OcrLibGlobals.g_sLicenseKey, False)
        PELMEVEL.Wrapper.OcrWrapperGlobals.g_bActivated = m_bIsActivated

        Return PELMEVEL.Wrapper.OcrWrapperGlobals.g_bActivated

    End Function

    ''' <summary>
    ''' Validates three existing directories in a fixed order (AppPath, DBPath, TempFolder) after
    ''' requiring activation; the first failed check throws, so the function either returns True or
    ''' does not return at all.
    ''' </summary>
    Private Function Initialize(ByVal AppPath As String, _
                ByVal DBPath As String, ByVal TempFolder As String) As Boolean
        Const TRACE_ERR_SOURCE As String = "Initialize"

        ' Activation is checked before any path, so an unactivated instance throws
        ' OcrEngineNotInitializedException even when the paths are also invalid.
        If Not m_bIsActivated Then
            Throw New PELMEVEL.Wrapper.OcrEngineNotInitializedException("The Engine is not activated. The application will be terminated.")
        End If


        Trace.WriteLine(TRACE_ERR_SOURCE, "Begin")
        Dim OutputMsg As String = String.Format("AppPath = '{0}'; DBPath = '{1}'; TempFolder = '{2}'", AppPath, DBPath, TempFolder)
        Trace.WriteLine(OutputMsg, TRACE_ERR_SOURCE)
        'Validate AppPath Path 
        If AppPath = String.Empty OrElse AppPath.Length = 0 Then
            Trace.WriteLine("AppPath path is empty.", TRACE_ERR_SOURCE)
            Throw New ArgumentException("The OCR Engine App Path path is not set.", "AppPath")
        End If
        ' Only reached with a non-empty AppPath; under VB string comparison Nothing equals
        ' String.Empty, so a null path was already rejected above instead of failing on .Length.
        If Not IO.Directory.Exists(AppPath) Then
            Trace.WriteLine("The OCR Engine AppPath path does not exist.", TRACE_ERR_SOURCE)
            Throw New ArgumentException("The OCR Engine AppPath path does not exist.", "AppPath")
        End If

        'Validate  Database Templates path
        If DBPath = String.Empty OrElse DBPath.Length = 0 Then
            Trace.WriteLine("DBPath path is empty.", TRACE_ERR_SOURCE)
            Throw New ArgumentException("The OCR Engine DBPath path is not set.", "DBPath")
        End If
        ' Same two-stage rule as AppPath: empty or null gives "not set", and a non-empty but
        ' missing folder gives "does not exist".
        If Not IO.Directory.Exists(DBPath) Then
            Trace.WriteLine("The OCR Engine DBPath path does not exist.", TRACE_ERR_SOURCE)
            Throw New ArgumentException("The OCR Engine DBPath path does not exist.", "DBPath")
        End If

        'Validate Temp Path
        If TempFolder = String.Empty OrElse TempFolder.Length = 0 Then
            Trace.WriteLine("Temporary Folder path is empty.", TRACE_ERR_SOURCE)
            Throw New ArgumentException("The Temporary Folder path is not set.", "TempFolder")

        End If

        ' Unlike the two checks above, this failure writes no trace line first, and the
        ' exception's ParamName is "OCRTempPath".
        If Not IO.Directory.Exists(TempFolder) Then
            Throw New ArgumentException("The temporary path does not exist.", "OCRTempPath")
        End If
        Trace.WriteLine("End", TRACE_ERR_SOURCE)
        Return True
    End Function

    ''' <summary>
    ''' Makes sure both working folders exist. OCRError is always placed under the application
    ''' startup path, whatever root was passed, while AdditionalSupplier follows m_strRootPath.
    ''' </summary>
    Private Sub InitializeProcessing()
        Dim oErrPath As String = System.Windows.Forms.Application.StartupPath + "/OCRError"
        If Not System.IO.Directory.Exists(oErrPath) Then
            System.IO.Directory.CreateDirectory(oErrPath)
        End If

        Dim oAddLayoutPath As String = m_strRootPath + "/AdditionalSupplier"
        If Not System.IO.Directory.Exists(oAddLayoutPath) Then
            System.IO.Directory.CreateDirectory(oAddLayoutPath)
        End If
    End Sub

    ''' <summary>
    ''' Field initializers run before the constructor body, so the one-argument constructor can pass
    ''' this startup-path default on as its root.
    ''' </summary>
    Private m_strRootPath As String = System.Windows.Forms.Application.StartupPath
    Public Sub New(ByVal sLicKey As String)
        InitEngine(sLicKey, False, m_strRootPath)
    End Sub

    ''' <summary>
    ''' A caller-supplied root replaces the default before InitializeProcessing creates
    ''' AdditionalSupplier under it.
    ''' </summary>
    Public Sub New(ByVal sLicKey As String, ByVal sRootPath As String)
        InitEngine(sLicKey, False, sRootPath)
    End Sub

    ''' <summary>
    ''' Uses a fixed relative project path; it passes the .fcproj extension check in
    ''' ProcessFlexiLayouts, and the result of the export is returned unchanged.
    ''' </summary>
    Public Function ProcessFirmFlexiLayouts(ByVal sImageFile As String, ByVal sTempPath As String) As String
        Return ProcessFlexiLayouts("Layouts/SEA.fcproj", sImageFile, sTempPath)
    End Function

    ''' <summary>
    ''' Loads the dataset from the file at sXMLFile and replaces obResults.Tables. For each section
    ''' row whose supplier equals sSupplier, it adds a table, its columns, two document fields and
    ''' one table row per line item. Any exception is swallowed, so on failure obResults may be left
    ''' partly filled and the file is not deleted.
    ''' </summary>
    Public Sub UpdateResultTableInfo(ByVal sXMLFile As String, ByVal sTempPath As String, ByVal sSupplier As String, _
                ByRef obResults As PELMEVEL.OcrResults.OcrEngineProcessingResults)

        Dim sMgr As New OcrFieldMgr

        Try
            Dim ds_seaXml As New PELMEVEL.Engine.InvEngine.DB._SEA_Template
            ds_seaXml.ReadXml(sXMLFile)
            ' Cleared before matching, so when no section row matches sSupplier the caller gets an
            ' empty Tables collection rather than the old tables.
            obResults.Tables.Clear()
            Dim iTableRow As Integer
            For iTableRow = 0 To ds_seaXml._Document_Section1.Rows.Count - 1
                Dim ocr_templateRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._Document_Section1Row
                ocr_templateRow = CType(ds_seaXml._Document_Section1.Rows(iTableRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._Document_Section1Row)
                If sSupplier = ocr_templateRow._Supplier Then
                    Dim oResTable As New PELMEVEL.OcrResults.OcrEngineResultTable
                    oResTable.Name = "Result Table"
                    oResTable.PageNumber = 0
                    oResTable.ResultRectangle = New System.Drawing.Rectangle
                    oResTable.IsSuspect = False
                    obResults.Tables.Add(oResTable)
                    ' Passes the index of the table just added; AddColumns uses it as a table
                    ' index, not a row index.
                    AddColumns(obResults.Tables.Count - 1, 1, obResults)
                    sMgr.AddResultField("Document Type", PELMEVEL.OcrResults.OcrEngineResultFieldDataType.TEXT, ocr_templateRow._Document_Type, 0, obResults)
                    sMgr.AddResultField("Invoice Order Number", PELMEVEL.OcrResults.OcrEngineResultFieldDataType.TEXT, ocr_templateRow._Order_Number, 0, obResults)

                    ' Sequence numbers restart at 1 for each matching section and become the
                    ' Number of each added row.
                    Dim iSeqNbr As Integer = 1
                    Dim iItems As Integer
                    ' The item count is the largest row count among the six per-field tables, so
                    ' no value is dropped. For example, 3 Quantity rows and 5 Part_Number rows
                    ' give 5 items, and items 3 and 4 keep a quantity of 0.
                    iItems = ds_seaXml._Quantity.Rows.Count
                    If ds_seaXml._Unit_Of_Quantity.Rows.Count > iItems Then iItems = ds_seaXml._Unit_Of_Quantity.Rows.Count
                    If ds_seaXml._Part_Number.Rows.Count > iItems Then iItems = ds_seaXml._Part_Number.Rows.Count
                    If ds_seaXml._Part_Description.Rows.Count > iItems Then iItems = ds_seaXml._Part_Description.Rows.Count
                    If ds_seaXml._Price_Per_Unit.Rows.Count > iItems Then iItems = ds_seaXml._Price_Per_Unit.Rows.Count
                    If ds_seaXml._Price_Total.Rows.Count > iItems Then iItems = ds_seaXml._Price_Total.Rows.Count


                    ' Item rows come from the whole dataset rather than from the current section,
                    ' so each matching section row appends every item.
                    For iRow As Integer = 0 To iItems - 1

                        Dim sUnit As String = ""
                        Dim sPartNum As String = ""
                        Dim sPartDescr As String = ""
                        Dim dQuantity As Decimal = 0
                        Dim dPricePerUnit As Decimal = 0
                        Dim dPriceTotal As Decimal = 0


                        Dim quantityRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._QuantityRow
                        ' The outer Try absorbs an index past the end of a shorter field table,
                        ' and the inner one absorbs a failed conversion or null column; either way
                        ' the value keeps its default.
                        Try
                            quantityRow = CType(ds_seaXml._Quantity.Rows(iRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._QuantityRow)

                            Try
                                dQuantity = sMgr.GetDecimalValue(quantityRow._Quantity_Text)
                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        Dim unit_of_QuantityRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._Unit_Of_QuantityRow
                        Try
                            unit_of_QuantityRow = CType(ds_seaXml._Unit_Of_Quantity.Rows(iRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._Unit_Of_QuantityRow)
                            Try
                                sUnit = unit_of_QuantityRow._Unit_Of_Quantity_Text
                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        sPartNum = ""
                        Dim part_numberRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._Part_NumberRow
                        Try
                            part_numberRow = CType(ds_seaXml._Part_Number.Rows(iRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._Part_NumberRow)
                            Try
                                sPartNum = part_numberRow._Part_Number_Text
                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        sPartDescr = ""
                        Dim part_DescriptionRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._Part_DescriptionRow
                        Try
                            part_DescriptionRow = CType(ds_seaXml._Part_Description.Rows(iRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._Part_DescriptionRow)
                            Try
                                sPartDescr = part_DescriptionRow._Part_Description_Text
                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        Dim price_per_unitRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._Price_Per_UnitRow
                        Try
                            price_per_unitRow = CType(ds_seaXml._Price_Per_Unit.Rows(iRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._Price_Per_UnitRow)


                            Try
                                dPricePerUnit = sMgr.GetDecimalValue(price_per_unitRow._Price_Per_Unit_Text)
                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        Dim price_totalRow As PELMEVEL.Engine.InvEngine.DB._SEA_Template._Price_TotalRow
                        Try
                            price_totalRow = CType(ds_seaXml._Price_Total.Rows(iRow), PELMEVEL.Engine.InvEngine.DB._SEA_Template._Price_TotalRow)

                            Try
                                dPriceTotal = sMgr.GetDecimalValue(price_totalRow._Price_Total_Text)

                            Catch ex As Exception

                            End Try
                        Catch ex As Exception

                        End Try

                        ' Falls back to the line total when no unit price was read. For example, a
                        ' unit price of 0 with a total of 12.50 gives a unit price of 12.50.
                        If dPricePerUnit = 0 AndAlso dPriceTotal <> 0 Then
                            dPricePerUnit = dPriceTotal
                        End If
                        ' Discount, VAT and VAT percentage are always passed as 0 from here.
                        AddTotalField(iSeqNbr, sPartNum, sPartDescr, sUnit, dQuantity, dPricePerUnit, 0, 0, 0, dPriceTotal, obResults)

                        iSeqNbr += 1
                    Next
                End If

            Next
            ' Deletion is reached only when every section was processed without an exception
            ' reaching the outer Catch.
            System.IO.File.Delete(sXMLFile)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns "" without touching the image unless the project has a .fcproj extension, compared
    ''' case-insensitively, so "SEA.FCPROJ" is accepted. Otherwise it splits the image into pages in
    ''' sTempPath and exports those pages.
    ''' </summary>
    Public Function ProcessFlexiLayouts(ByVal sProjectPath As String, ByVal sImageFile As String, ByVal sTempPath As String) As String
        If Not System.IO.Path.GetExtension(sProjectPath).ToLower = ".fcproj" Then Return ""

        Dim imgMgr As New PELMEVEL.Util.TiffManager(sImageFile)

        Dim ImageFiles As ArrayList = Nothing
        Try
            ' If splitting throws, the Finally still releases the image and the exception
            ' propagates, so ExportImagesToXML is not called.
            ImageFiles = imgMgr.SplitTiffImage(sTempPath)
        Finally
            ' The source image is released as soon as it has been split into single pages in
            ' sTempPath, or when splitting fails.
            imgMgr.Dispose()
        End Try
        Return ExportImagesToXML(sProjectPath, ImageFiles, sTempPath)
    End Function

    ''' <summary>
    ''' Linear search that returns the value of the first field with this name. String.Empty is
    ''' returned both when no field matches and when the matching field's value is empty, so callers
    ''' cannot tell the two apart.
    ''' </summary>
    Public Function FindFieldValue(ByVal fieldName As String, ByVal obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults) As String
        For Each ocrResultField As PELMEVEL.OcrResults.OcrEngineResultField In obResults.Fields
            If fieldName = ocrResultField.Name Then
                Return ocrResultField.Value
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Same first-match rule as FindFieldValue, applied to the fields of a single table row.
    ''' </summary>
    Public Function FindColumnValue(ByVal columnName As String, ByVal row As PELMEVEL.OcrResults.OcrEngineResultTableRow) As String

        For Each ocrResultField As PELMEVEL.OcrResults.OcrEngineResultField In row.Fields
            If columnName = ocrResultField.Name Then
                Return ocrResultField.Value
            End If
        Next
        Return String.Empty
    End Function

    ''' <summary>
    ''' Returns Nothing when no table has the name. The SES helpers below call this without a check,
    ''' so "Result Table" must already exist (see UpdateTable) before any table value arrives.
    ''' </summary>
    Public Function FindTable(ByVal obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults, ByVal tableName As String) As PELMEVEL.OcrResults.OcrEngineResultTable

        For Each table As PELMEVEL.OcrResults.OcrEngineResultTable In obResults.Tables
            If table.Name = tableName Then
                Return table
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the first column with the given name, or Nothing; AddColumnInSESResultTable relies
    ''' on this to avoid adding the same column twice.
    ''' </summary>
    Private Function FindColumn(ByVal ocrResultTable As PELMEVEL.OcrResults.OcrEngineResultTable, _
                            ByVal columnName As String) As PELMEVEL.OcrResults.OcrEngineResultTableColumn
        For Each column As PELMEVEL.OcrResults.OcrEngineResultTableColumn In ocrResultTable.Columns
            If column.Name = columnName Then
                Return column
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Looks the row up by position in Rows, not by its Number. An index past the end is caught and
    ''' turned into Nothing, so row n is found only once n earlier rows have been appended.
    ''' </summary>
    Private Function FindRow(ByVal ocrResultTable As PELMEVEL.OcrResults.OcrEngineResultTable, _
                                ByVal row As Integer) As PELMEVEL.OcrResults.OcrEngineResultTableRow

        Try
            Return ocrResultTable.Rows.Item(row)
        Catch
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Finds or creates the row at this position. In a new row it adds the field; in an existing
    ''' row it adds the field if absent or overwrites its Value. Every exception, including a
    ''' missing table, is swallowed so that parsing continues.
    ''' </summary>
    Private Sub AddRowInSESResultTable(ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults, _
                    ByVal columnName As String, ByVal value As String, ByVal row As Integer)
        Try
            Dim ocrResultTable As PELMEVEL.OcrResults.OcrEngineResultTable
            ocrResultTable = FindTable(obResults, "Result Table")
            Dim ocrResultTableRow As PELMEVEL.OcrResults.OcrEngineResultTableRow = FindRow(ocrResultTable, row)
            Dim ocrResultField As PELMEVEL.OcrResults.OcrEngineResultField = Nothing

            If ocrResultTableRow = Nothing Then
                ocrResultTableRow = New PELMEVEL.OcrResults.OcrEngineResultTableRow
                ocrResultTableRow.IsSuspect = False
                ' The name and Number both come from the positional index, for example "Row0" with
                ' Number 0 for the first row.
                ocrResultTableRow.Name = "Row" + row.ToString
                ocrResultTableRow.Number = row
                ocrResultTableRow.ResultRectangle = New Rectangle

                ocrResultField = New PELMEVEL.OcrResults.OcrEngineResultField
                ocrResultField.Name = columnName
                ocrResultField.IsSuspect = False
                ocrResultField.PageNumber = 0
                ocrResultField.RecognizedByTemplate = True
                ocrResultField.Value = value
                ocrResultField.RecognizedText = value
                ocrResultTableRow.Fields.Add(ocrResultField)
                ocrResultTable.Rows.Add(ocrResultTableRow)
            Else
                ocrResultField = CType(ocrResultTableRow.Fields.Find(columnName), PELMEVEL.OcrResults.OcrEngineResultField)
                If ocrResultField = Nothing Then
                    ocrResultField = New PELMEVEL.OcrResults.OcrEngineResultField
                    ocrResultField.Name = columnName
                    ocrResultField.IsSuspect = False

                    ocrResultField.PageNumber = 0
                    ocrResultField.RecognizedByTemplate = True
                    ocrResultField.Value = value
                    ocrResultField.RecognizedText = value
                    ocrResultTableRow.Fields.Add(ocrResultField)
                Else
                    ' Only Value is overwritten, so RecognizedText keeps the first value seen for
                    ' this cell. For example, "5" then "7" gives Value "7" with RecognizedText
                    ' "5".
                    ocrResultField.Value = value
                End If
            End If
        Catch
            'Continue

        End Try

    End Sub

    ''' <summary>
    ''' Builds a detached TEXT field; it does not attach the field to obResults, so the caller must
    ''' add the returned field itself.
    ''' </summary>
    Private Function AddField(ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults, _
                                ByVal fieldName As String, ByVal value As String) As PELMEVEL.OcrResults.OcrEngineResultField
        Dim field As New PELMEVEL.OcrResults.OcrEngineResultField
        field.DataType = PELMEVEL.OcrResults.OcrEngineResultFieldDataType.TEXT
        field.IsSuspect = False
        field.Name = fieldName
        field.PageNumber = 0
        field.RecognizedText = value
        field.Value = value
        field.ResultRectangle = New Rectangle

        Return field
    End Function

    ''' <summary>
    ''' Adds the column only when no column of that name exists, so the same element name on many
    ''' rows yields one column. Unlike the row helper, a missing table throws here.
    ''' </summary>
    Private Sub AddColumnInSESResultTable(ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults, ByVal columnName As String)

        Dim ocrResultTable As PELMEVEL.OcrResults.OcrEngineResultTable
        ocrResultTable = FindTable(obResults, "Result Table")
        Dim column As PELMEVEL.OcrResults.OcrEngineResultTableColumn = FindColumn(ocrResultTable, columnName)
        If column = Nothing Then
            column = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
            column.Name = columnName
            column.IsSuspect = False
            column.PageNumber = 0
            column.ResultRectangle = New Rectangle
            ocrResultTable.Columns.Add(column)
        End If

    End Sub

    ''' <summary>
    ''' Creates "Result Table" only when none exists, so repeated helper elements in one document
    ''' reuse a single table.
    ''' </summary>
    Private Sub UpdateTable(ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults)
        Dim bTableExist As Boolean = False
        For Each ocrResultTable As PELMEVEL.OcrResults.OcrEngineResultTable In obResults.Tables
            If ocrResultTable.Name = "Result Table" Then
                bTableExist = True
                Exit For
            End If
        Next
        If Not bTableExist Then
            Dim ocrResultTable As New PELMEVEL.OcrResults.OcrEngineResultTable
            ocrResultTable.Name = "Result Table"
            ocrResultTable.PageNumber = 0
            ocrResultTable.ResultRectangle = New Rectangle
            ocrResultTable.IsSuspect = False
            obResults.Tables.Add(ocrResultTable)
        End If


    End Sub
    ''' <summary>
    ''' The argument is encoded to UTF-8 bytes and parsed directly, so it must hold the XML text
    ''' itself, not a file path. Elements are tracked one by one: the last element name labels any
    ''' following text node, and a running row index decides which table row a value lands in.
    ''' </summary>
    Public Sub UpdateSESResultInfo(ByVal sXMLFile As String, ByVal sTempPath As String, ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults)
        Dim sMgr As New OcrFieldMgr

        Try
            'create an UTF8 encoding from the XML file so we can read it in a MemoryStream
            Dim utf8EncodedXml() As Byte
            Dim elementName As String = ""

            Dim firstElementName As String = ""
            Dim xmlMemoryStream As MemoryStream
            Dim reader As XmlTextReader
            Dim bFirst As Boolean = False
            Dim row As Integer = 0

            ' Encoding the string back to bytes lets XmlTextReader read from a MemoryStream; the
            ' reader then decodes it using its own encoding detection.
            utf8EncodedXml = System.Text.Encoding.UTF8.GetBytes(sXMLFile)
            'create a memorystream from the bytes
            xmlMemoryStream = New MemoryStream(utf8EncodedXml)
            reader = New XmlTextReader(xmlMemoryStream)
            ' With no resolver, the reader does not fetch external DTDs or entities referenced in
            ' the text.
            reader.XmlResolver = Nothing
            ' Only Tables is cleared; Fields is not, so repeated calls on the same results object
            ' keep adding document fields.
            obResults.Tables.Clear()

            While reader.Read()
                Select Case reader.NodeType
                    Case XmlNodeType.Element

                        elementName = reader.Name

                        ' Prefix tests use IndexOf = 0, so names must start with the marker. A
                        ' helper element resets the row to 0 and creates the table that later
                        ' values need.
                        If elementName.IndexOf("_tbl1_helper") = 0 Then
                            row = 0
                            firstElementName = elementName

                            UpdateTable(obResults)

                        ElseIf elementName.IndexOf("_tbl1_main_") = 0 Then
                            ' The first main element keeps row 0 and each later one advances it.
                            ' bFirst is never cleared, so after a second helper element resets the
                            ' row to 0, the next main element moves it to 1.
                            If Not bFirst Then
                                row = 0
                            Else
                                row += 1
                            End If
                            bFirst = True
                        ElseIf elementName <> firstElementName Then
                            firstElementName = elementName
                            ' Any other newly seen element name resets the row to 0, except names
                            ' starting with "_tbl1_fld_", which stay on the current row.
                            If elementName.IndexOf("_tbl1_fld_") <> 0 Then
                                row = 0
                            End If
                        End If


                        'EmptyElement tag doesn't have the value inside 
                        If reader.IsEmptyElement Then
                            ' An empty element such as <_fld_X/> produces no Text node, and an
                            ' element node's Value is empty, so this records the field or cell
                            ' with an empty value.
                            ProcessSESFields(reader.Name, reader.Value.Trim(), row, obResults)
                        End If
                    Case XmlNodeType.Text
                        ' Text is credited to the most recent element start. End tags are not
                        ' handled, so the text belongs to whichever element opened last.
                        ProcessSESFields(elementName, reader.Value.Trim(), row, obResults)
                End Select
            End While
        Catch ex As Exception
            ' Any exception ends the whole parse, and obResults keeps whatever was added before
            ' it.
            Trace.WriteLine(ex.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' row is ByRef; the caller advances it once for each "_tbl1_main_" element.
    ''' </summary>
    Private Sub ProcessSESFields(ByVal elementName As String, ByVal value As String, ByRef row As Integer, ByRef obResults As PELMEVEL.OcrResults.OcrEngineDocProcessingResults)
        ' The three prefix tests run in sequence, each on the name left by the previous one, and
        ' Replace removes every occurrence of the marker, not just the leading one.
        If elementName.IndexOf("_tbl1_main_") = 0 Then
            elementName = elementName.Replace("_tbl1_main_", "")
            AddColumnInSESResultTable(obResults, elementName)
            AddRowInSESResultTable(obResults, elementName, value, row)
        End If

        If elementName.IndexOf("_tbl1_fld_") = 0 Then
            elementName = elementName.Replace("_tbl1_fld_", "")
            AddColumnInSESResultTable(obResults, elementName)
            AddRowInSESResultTable(obResults, elementName, value, row)

        End If


        ' A plain "_fld_" name becomes a document-level field. It is appended, not merged, so a
        ' repeated name produces duplicate fields.
        If elementName.IndexOf("_fld_") = 0 Then
            elementName = elementName.Replace("_fld_", "")
            obResults.Fields.Add(AddField(obResults, elementName, value))

        End If
    End Sub


    ''' <summary>
    ''' Exact-name lookup; any name not listed falls back to TEXT, which covers "Atlas Number",
    ''' "Unit Price", "Price total" and "Discount".
    ''' </summary>
    Private Function GetDataType(ByVal sColumnName As String) As PELMEVEL.OcrResults.OcrEngineResultFieldDataType
        Select Case sColumnName
            Case "Part Number", "Part Description", "Unit Of Quantity", "Supplier", "Market"
                Return PELMEVEL.OcrResults.OcrEngineResultFieldDataType.TEXT
            Case "Quantity"
                Return PELMEVEL.OcrResults.OcrEngineResultFieldDataType.NUMERIC
            Case "Price Per Unit", "Price Total"
                Return PELMEVEL.OcrResults.OcrEngineResultFieldDataType.Currency
        End Select
        Return PELMEVEL.OcrResults.OcrEngineResultFieldDataType.TEXT
    End Function
    ''' <summary>
    ''' Adds seven columns in a fixed order to the table at index iTableRow, each stamped with
    ''' iPageNumber; "Additional Information" is given the Quantity data type.
    ''' </summary>
    Private Sub AddColumns(ByVal iTableRow As Integer, ByVal iPageNumber As Integer, _
                    ByRef obResults As PELMEVEL.OcrResults.OcrEngineProcessingResults)
        Dim oColumn As New PELMEVEL.OcrResults.OcrEngineResultTableColumn

        oColumn.Name = "Atlas Number"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Atlas Number")
        oColumn.IsSuspect = False
        obResults.Tables(iTableRow).Columns.Add(oColumn)

        oColumn = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
        oColumn.Name = "Part Number"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Part Number")
        oColumn.IsSuspect = False
        obResults.Tables(iTableRow).Columns.Add(oColumn)

        oColumn = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
        oColumn.Name = "Part Description"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Part Description")
        oColumn.IsSuspect = False
        obResults.Tables(iTableRow).Columns.Add(oColumn)

        oColumn = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
        oColumn.Name = "Unit Of Quantity"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Unit Of Quantity")
        oColumn.IsSuspect = False
        obResults.Tables(iTableRow).Columns.Add(oColumn)

        oColumn = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
        oColumn.Name = "Additional Information"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Quantity")
        oColumn.IsSuspect = False
        obResults.Tables(0).Columns.Add(oColumn)

        oColumn = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
        oColumn.Name = "Quantity"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Quantity")
        oColumn.IsSuspect = False
        obResults.Tables(iTableRow).Columns.Add(oColumn)

        oColumn = New PELMEVEL.OcrResults.OcrEngineResultTableColumn
        oColumn.Name = "Price Per Unit"
        oColumn.ResultRectangle = New Rectangle
        oColumn.PageNumber = iPageNumber
        oColumn.DataType = GetDataType("Price Per Unit")
        oColumn.IsSuspect = False
        obResults.Tables(iTableRow).Columns.Add(oColumn)

    End Sub

    ''' <summary>
    ''' Builds one row of eight fields and appends it to the first table. Every row is named "Row1",
    ''' so rows differ only by their Number (iSeqNbr). Decimal values are turned into text with the
    ''' current culture, so 12.5 may read "12,5".
    ''' </summary>
    Private Sub AddTotalField(ByVal iSeqNbr As Integer, ByVal sArticle As String, ByVal sDescr As String, ByVal sUnit As String, _
                    ByVal iQuantity As Decimal, ByVal iPrice As Decimal, ByVal iDiscount As Decimal, ByVal iVAT As Decimal, _
                    ByVal iVATPerc As Decimal, ByVal iTotal As Decimal, ByRef obResults As PELMEVEL.OcrResults.OcrEngineProcessingResults)
        Dim row As New PELMEVEL.OcrResults.OcrEngineResultTableRow
        Dim field As PELMEVEL.OcrResults.OcrEngineResultField


        row.Number = iSeqNbr
        row.Name = "Row1"
        row.ResultRectangle = New Rectangle
        row.PageNumber = 1
        row.IsSuspect = False

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Part Number"
        field.DataType = GetDataType("Part Number")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        field.Value = sArticle
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Part Description"
        field.DataType = GetDataType("Part Description")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        field.Value = sDescr
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Unit Of Quantity"
        field.DataType = GetDataType("Unit Of Quantity")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        field.Value = sUnit
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Additional Information"
        field.DataType = GetDataType("Additional Information")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        ' This column receives the VAT argument, which is 0 for every call in this class.
        field.Value = iVAT.ToString
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Quantity"
        field.DataType = GetDataType("Quantity")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        ' A zero or negative quantity is shown as 1. For example, 0 gives "1", -2 gives "1" and
        ' 2.5 gives "2.5".
        field.Value = Convert.ToString(If(iQuantity <= 0, 1D, iQuantity))
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Unit Price"
        field.DataType = GetDataType("Unit Price")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        field.Value = iPrice.ToString
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Price total"
        field.DataType = GetDataType("Price total")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        field.Value = iTotal.ToString
        field.IsSuspect = False
        row.Fields.Add(field)

        field = New PELMEVEL.OcrResults.OcrEngineResultField
        field.Name = "Discount"
        field.DataType = GetDataType("Discount")
        field.ResultRectangle = New Rectangle
        field.PageNumber = 1
        field.Value = iDiscount.ToString
        field.IsSuspect = False
        row.Fields.Add(field)

        obResults.Tables(0).Rows.Add(row)
    End Sub

  ''' <summary>
  ''' Delegates directly to the base class LoadEngine.
  ''' </summary>
  Public Sub LoadFCEngine()
    Me.LoadEngine()
  End Sub

  ''' <summary>
  ''' Delegates directly to the base class UnloadEngine.
  ''' </summary>
  Public Sub UnloadFCEngine()

    Me.UnloadEngine()
  End Sub

  ''' <summary>
  ''' Clears only the instance flag; the shared OcrWrapperGlobals.g_bActivated keeps its last value,
  ''' and unloading is left to UnloadFCEngine.
  ''' </summary>
  Public Sub Dispose() Implements IDisposable.Dispose
    System.GC.SuppressFinalize(Me)
    m_bIsActivated = False
  End Sub

End Class
End Namespace
