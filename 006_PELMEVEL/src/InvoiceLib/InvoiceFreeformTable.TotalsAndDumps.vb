' Checks an invoice's header totals against its line-item tables and rewrites the totals that
' disagree. It also removes per-line total fields, builds total rows and their column definitions,
' dumps the recognized table text of each page, and collects horizontal and vertical ruling lines
' sorted by position. CheckTotalByTotalLine recomputes the discount, net, VAT and grand totals
' from every table row and writes corrected values back through OcrFieldMgr, taking each new
' amount's page position from AmountExists when it returns True. AddTotalColumn and AddTotalField
' must agree on column order: the first column names each row, and the remaining five line up with
' the row's fields in sequence. ProcessTableDumps drives AddDumpRow and AddDumpField, which share
' one running row counter per dump.
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Tools
Imports PELMEVEL.Tools.Enums
Imports System
Imports System.Drawing


Imports PELMEVEL.Lib

Namespace InvoiceLib
    Partial Friend Class InvoiceFreeformTable

#Region "Table"
        ''' <summary>
        ''' Starts a running remainder for each header total and subtracts each row of each table
        ''' from it: the row discount, the row net (quantity times price minus discount) and the row
        ''' VAT at the row's percentage. For example, quantity 2, price 50.00, discount 10.00 and
        ''' VAT 21 give a net of 90.00 and a VAT of 18.90. A remainder above the tolerance, in
        ''' either direction, means the header disagrees with the rows, and that header field is
        ''' replaced by the row sum.
        ''' </summary>
        Public Shared Sub CheckTotalByTotalLine(ByVal oGlobals As Engine.OcrLibGlobals, ByRef obResults As OcrResults.OcrEngineProcessingResults, ByVal obLanguage As Wrapper.Defines.DocumentLanguage)
            Dim obMgr As New PELMEVEL.Lib.OcrFieldMgr
            ' Tolerance for every comparison below, so a difference of up to one cent leaves a
            ' total untouched.
            Dim aPrecision As Decimal = obMgr.GetDecimalValue("0.01")

            Dim obTotalAmount As OcrResults.OcrEngineResultField = obMgr.GetResultField("Total Amount", obResults)
            Dim obTotalAmountVATExcl As OcrResults.OcrEngineResultField = obMgr.GetResultField("Total Amount (VAT excl.)", obResults)
            Dim obTotalVAT As OcrResults.OcrEngineResultField = obMgr.GetResultField("Total VAT", obResults)
            Dim obTotalDisc As OcrResults.OcrEngineResultField = obMgr.GetResultField("Total Discount", obResults)

            ' Each remainder begins at its header value, so after the loop it holds the header
            ' minus the sum over rows, and zero means the two agree.
            Dim toTotal As Decimal = obMgr.GetDecimalValue(obTotalAmountVATExcl.Value)
            Dim toVatTotal As Decimal = obMgr.GetDecimalValue(obTotalVAT.Value)
            Dim toDiscTotal As Decimal = obMgr.GetDecimalValue(obTotalDisc.Value)

            ' Rows from all tables feed the same remainders, so an invoice split over several
            ' tables is checked as one total.
            For t = 0 To obResults.Tables.Count - 1
                Dim tTableQuantity As Decimal
                Dim tTableDisc As Decimal
                Dim tTablePrice As Decimal
                Dim tTableVATpct As Decimal
                Dim tTableVat As Decimal
                Dim tTableTotal As Decimal

                For Each data As OcrEngineResultTableRow In obResults.Tables(t).Rows
                    tTableQuantity = obMgr.GetDecimalValue(data.Fields.FindValue("Table Quantity"))
                    tTableDisc = obMgr.GetDecimalValue(data.Fields.FindValue("Table Discount"))
                    toDiscTotal = toDiscTotal - tTableDisc
                    tTablePrice = obMgr.GetDecimalValue(data.Fields.FindValue("Table Price"))
                    tTableVATpct = obMgr.GetDecimalValue(data.Fields.FindValue("Table VAT"))
                    tTableTotal = tTableQuantity * tTablePrice - tTableDisc
                    toTotal = toTotal - tTableTotal
                    ' VAT is rounded per row before it is subtracted, so the header is compared
                    ' with the sum of rounded row amounts. For example, a net of 0.05 at 21 gives
                    ' 0.0105, which rounds to 0.01.
                    tTableVat = Math.Round(tTableTotal * (tTableVATpct / 100), 2, MidpointRounding.AwayFromZero)
                    toVatTotal = toVatTotal - tTableVat
                Next
            Next

            ' One CalcNumberField is reused for every lookup. Its page, rectangle and suspect
            ' percentage are read only right after AmountExists returns True.
            Dim obAmount As New CalcNumberField

            'Correct total lines
            '-----------------------------------------
            'Total discount line
            '-------------------
            If Math.Abs(toDiscTotal) > aPrecision Then
                ' Header minus remainder equals the sum of row discounts. For example, a header of
                ' 10.00 with rows of 3.00 and 5.00 leaves 2.00, and 10.00 minus 2.00 gives 8.00.
                toDiscTotal = obMgr.GetDecimalValue(obTotalDisc.Value) - toDiscTotal

                ' When the recomputed amount is found on the document, the field takes that
                ' occurrence's page, rectangle and suspect percentage. Otherwise it keeps its old
                ' page and suspect percentage with an empty rectangle.
                If AmountExists(oGlobals, toDiscTotal, obAmount) = True Then
                    obMgr.UpdateResultField("Total Discount", obAmount.PageNumber, toDiscTotal.ToString, obAmount.Rectangle, obAmount.OCRSuspectPercentage, obResults)
                Else
                    obMgr.UpdateResultField("Total Discount", obTotalDisc.PageNumber, toDiscTotal.ToString, System.Drawing.Rectangle.Empty, obTotalDisc.OCRSuspectPercentage, obResults)
                End If
            End If
            'Total price (excl. VAT) Total line
            '-----------------------------------
            If Math.Abs(toTotal) > aPrecision Then
                ' Same derivation as the discount: the new net total is the sum of the row nets.
                toTotal = obMgr.GetDecimalValue(obTotalAmountVATExcl.Value) - toTotal

                If AmountExists(oGlobals, toTotal, obAmount) = True Then
                    obMgr.UpdateResultField("Total Amount (VAT excl.)", obAmount.PageNumber, toTotal.ToString, obAmount.Rectangle, obAmount.OCRSuspectPercentage, obResults)
                Else
                    obMgr.UpdateResultField("Total Amount (VAT excl.)", obTotalAmountVATExcl.PageNumber, toTotal.ToString, System.Drawing.Rectangle.Empty, obTotalAmountVATExcl.OCRSuspectPercentage, obResults)
                End If
            End If
            'Total VAT line
            '---------------
            If Math.Abs(toVatTotal) > aPrecision Then
                ' The new VAT total is the sum of the per-row rounded VAT amounts.
                toVatTotal = obMgr.GetDecimalValue(obTotalVAT.Value) - toVatTotal

                If AmountExists(oGlobals, toVatTotal, obAmount) = True Then
                    obMgr.UpdateResultField("Total VAT", obAmount.PageNumber, toVatTotal.ToString, obAmount.Rectangle, obAmount.OCRSuspectPercentage, obResults)
                Else
                    obMgr.UpdateResultField("Total VAT", obTotalVAT.PageNumber, toVatTotal.ToString, System.Drawing.Rectangle.Empty, obTotalVAT.OCRSuspectPercentage, obResults)
                End If
            End If
            'TOTAL total line
            '----------------
            obTotalAmount = obMgr.GetResultField("Total Amount", obResults)
            ' The net and VAT fields are fetched again so that the grand-total check sees the
            ' values written above.
            obTotalAmountVATExcl = obMgr.GetResultField("Total Amount (VAT excl.)", obResults)
            obTotalVAT = obMgr.GetResultField("Total VAT", obResults)

            toTotal = obMgr.GetDecimalValue(obTotalAmountVATExcl.Value)
            toVatTotal = obMgr.GetDecimalValue(obTotalVAT.Value)
            toDiscTotal = obMgr.GetDecimalValue(obTotalDisc.Value)

            Dim toGrandTotal As Decimal = obMgr.GetDecimalValue(obTotalAmount.Value)
            ' The grand total must equal net plus VAT plus discount within one cent. For example,
            ' net 100.00, VAT 21.00, discount 0 and a grand total of 120.00 differ by 1.00, so the
            ' grand total becomes 121.00.
            If Math.Abs(toGrandTotal - toVatTotal - toTotal - toDiscTotal) > aPrecision Then
                toGrandTotal = toTotal + toVatTotal + toDiscTotal
                If AmountExists(oGlobals, toGrandTotal, obAmount) = True Then
                    obMgr.UpdateResultField("Total Amount", obAmount.PageNumber, toGrandTotal.ToString, obAmount.Rectangle, obAmount.OCRSuspectPercentage, obResults)
                Else
                    obMgr.UpdateResultField("Total Amount", obTotalAmount.PageNumber, toGrandTotal.ToString, System.Drawing.Rectangle.Empty, obTotalAmount.OCRSuspectPercentage, obResults)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Removes each result field whose name contains ": Line " and keeps all the others.
        ''' </summary>
        Public Shared Sub CleanupTotalLine(ByRef obResults As OcrResults.OcrEngineProcessingResults)
            'delete redundant fields (totalamount 1, etc...)
            Dim obMgr As New PELMEVEL.Lib.OcrFieldMgr
            Dim obResultField As OcrResults.OcrEngineResultField

            Dim t As Integer = 0
            While t < obResults.Fields.Count
                obResultField = obResults.Fields(t)
                If obResultField.Name.IndexOf(": Line ") <> -1 Then
                    obMgr.DeleteResultField(obResultField.Name, obResults)
                    ' Deleting shifts the remaining fields, so the scan restarts at the first
                    ' field. It ends only after a full pass finds no matching name.
                    t = 0
                    Continue While
                End If
                t = t + 1
            End While
        End Sub
        ''' <summary>
        ''' Builds one total row from the result fields named sLine plus a suffix and appends it,
        ''' numbered iSeqNbr, to TotalTable when bAddTableLines is False or to the first line-item
        ''' table when it is True. Nothing is added when the line has no description field.
        ''' </summary>
        Private Shared Sub AddTotalField(ByVal iSeqNbr As Integer, ByVal sLine As String, ByVal bAddTableLines As Boolean, ByRef obResults As OcrResults.OcrEngineProcessingResults)
            Dim obMgr As New PELMEVEL.Lib.OcrFieldMgr
            Dim obNewRow As OcrEngineResultTableRow
            Dim obNewField As OcrEngineResultField
            Dim obFieldDscrpt As OcrResults.OcrEngineResultField = obMgr.GetResultField(sLine + ResultField._TotalDescription, obResults)

            If obFieldDscrpt Is Nothing = True Then
                Exit Sub
            Else
                Try
                    ' A zero document total also ends the call. So does any exception raised while
                    ' reading or parsing that total, since the Catch swallows it and exits.
                    Dim tValue As Decimal = obMgr.GetDecimalValue(obMgr.GetResultField(ResultField.TotalAmount, obResults).Value)
                    If tValue = 0 Then Exit Sub
                Catch
                    Exit Sub
                End Try
            End If

            ' Of these four lookups, only the discount field is checked for Nothing below; the
            ' other three are read directly.
            Dim obFieldArt As OcrResults.OcrEngineResultField = obMgr.GetResultField(sLine + ResultField._TotalQuantity, obResults)
            Dim obFieldExclVat As OcrResults.OcrEngineResultField = obMgr.GetResultField(sLine + ResultField._TotalAmountExclVat, obResults)
            Dim obFieldBdrgExcl As OcrResults.OcrEngineResultField = obMgr.GetResultField(sLine + ResultField._TotalPriceExclVAT, obResults)
            Dim obFieldKorting As OcrResults.OcrEngineResultField = obMgr.GetResultField(sLine + ResultField._TotalUnitDisc, obResults)

            ' In the TotalTable branch the row's name is the first column name, and its five
            ' fields follow the remaining TotalTable columns in order.
            If bAddTableLines = False Then
                'Add Dump Row
                obNewRow = New OcrResults.OcrEngineResultTableRow
                With obNewRow
                    .Number = iSeqNbr
                    .Name = ResultField.TotalDescription
                    .ResultRectangle = Nothing
                    .PageNumber = obFieldDscrpt.PageNumber
                    .IsSuspect = False
                End With
                'Add Column Fields
                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    ' The TotalBrLabel column is filled from the field found with the
                    ' _TotalQuantity suffix.
                    .Name = ResultField.TotalBrLabel
                    .DataType = GetDataType(ResultField.TotalBrLabel)
                    .ResultRectangle = obFieldArt.ResultRectangle
                    .PageNumber = obFieldArt.PageNumber
                    .Value = obFieldArt.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)

                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField.TotalAmountVATExcl
                    .DataType = GetDataType(ResultField.TotalAmountVATExcl)
                    .ResultRectangle = obFieldExclVat.ResultRectangle
                    .PageNumber = obFieldExclVat.PageNumber
                    .Value = obFieldExclVat.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)

                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    ' The VAT-percentage column is filled from the field found with the
                    ' _TotalPriceExclVAT suffix.
                    .Name = ResultField.TotalVATPercentage
                    .DataType = GetDataType(ResultField.TotalVATPercentage)
                    .ResultRectangle = obFieldBdrgExcl.ResultRectangle
                    .PageNumber = obFieldBdrgExcl.PageNumber
                    .Value = obFieldBdrgExcl.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)

                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField.TotalAmount
                    .DataType = GetDataType(ResultField.TotalAmount)
                    ' The TotalAmount column carries the description field's value, position and
                    ' page.
                    .ResultRectangle = obFieldDscrpt.ResultRectangle
                    .PageNumber = obFieldDscrpt.PageNumber
                    .Value = obFieldDscrpt.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)

                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField.TotalDiscount
                    .DataType = GetDataType(ResultField.TotalDiscount)
                    ' A missing discount field becomes a zero discount on the description's page
                    ' with no rectangle, so each row still gets all five fields.
                    If obFieldKorting Is Nothing = True Then
                        .ResultRectangle = Nothing
                        .PageNumber = obFieldDscrpt.PageNumber
                        .Value = "0"
                    Else
                        .ResultRectangle = obFieldKorting.ResultRectangle
                        .PageNumber = obFieldKorting.PageNumber
                        .Value = obFieldKorting.Value
                    End If
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)
                obResults.TotalTable.Rows.Add(obNewRow)
            Else
                'Add Table Row
                obNewRow = New OcrResults.OcrEngineResultTableRow
                With obNewRow
                    .Number = iSeqNbr
                    .Name = ResultField._TotalDescription
                    .ResultRectangle = Nothing
                    .PageNumber = obFieldDscrpt.PageNumber
                    .IsSuspect = False
                End With
                'Add Column Fields
                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    ' The article-number column is filled from the field found with the
                    ' _TotalQuantity suffix.
                    .Name = ResultField._TotalArticleNr
                    .DataType = GetDataType(ResultField._TotalArticleNr)
                    .ResultRectangle = obFieldArt.ResultRectangle
                    .PageNumber = obFieldArt.PageNumber
                    .Value = obFieldArt.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)
                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField._TotalQuantity
                    .DataType = GetDataType(ResultField._TotalQuantity)
                    .ResultRectangle = Nothing
                    .PageNumber = obFieldDscrpt.PageNumber
                    ' Quantity is fixed at 1, and both the net and total columns take the line's
                    ' amount excluding VAT, so the row reads as one unit whose total equals that
                    ' amount, e.g. 1 × 250.00 = 250.00.
                    .Value = "1"
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)
                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField._TotalAmountExclVat
                    .DataType = GetDataType(ResultField._TotalAmountExclVat)
                    .ResultRectangle = obFieldExclVat.ResultRectangle
                    .PageNumber = obFieldExclVat.PageNumber
                    .Value = obFieldExclVat.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)
                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField._TotalAmount
                    .DataType = GetDataType(ResultField._TotalAmount)
                    .ResultRectangle = obFieldExclVat.ResultRectangle
                    .PageNumber = obFieldExclVat.PageNumber
                    .Value = obFieldExclVat.Value
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)
                obNewField = New OcrResults.OcrEngineResultField
                With obNewField
                    .Name = ResultField._TotalDiscount
                    .DataType = GetDataType(ResultField._TotalDiscount)
                    If obFieldKorting Is Nothing = True Then
                        .ResultRectangle = Nothing
                        .PageNumber = obFieldDscrpt.PageNumber
                        .Value = "0"
                    Else
                        .ResultRectangle = obFieldKorting.ResultRectangle
                        .PageNumber = obFieldKorting.PageNumber
                        .Value = obFieldKorting.Value
                    End If
                    .IsSuspect = False
                End With
                obNewRow.Fields.Add(obNewField)
                obResults.Tables(0).Rows.Add(obNewRow)
            End If
        End Sub
        ''' <summary>
        ''' Defines the six columns that match AddTotalField's rows, either on TotalTable or on
        ''' Tables(0). Each column gets the given page, no rectangle and the data type that
        ''' GetDataType returns for its name. The order matters, because the first column names the
        ''' row and the next five pair with the row's fields by position.
        ''' </summary>
        Private Shared Sub AddTotalColumn(ByVal iPageNumber As Integer, ByVal bAddTableLines As Boolean, ByRef obResults As OcrResults.OcrEngineProcessingResults)
            Dim obNewColumn As New OcrResults.OcrEngineResultTableColumn

            If bAddTableLines = False Then
                obNewColumn.Name = ResultField.TotalDescription
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField.TotalDescription)
                obNewColumn.IsSuspect = False
                obResults.TotalTable.Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField.TotalBrLabel
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField.TotalBrLabel)
                obNewColumn.IsSuspect = False
                obResults.TotalTable.Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField.TotalAmountVATExcl
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField.TotalAmountVATExcl)
                obNewColumn.IsSuspect = False
                obResults.TotalTable.Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField.TotalVATPercentage
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField.TotalVATPercentage)
                obNewColumn.IsSuspect = False
                obResults.TotalTable.Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField.TotalAmount
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField.TotalAmount)
                obNewColumn.IsSuspect = False
                obResults.TotalTable.Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField.TotalDiscount
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField.TotalDiscount)
                obNewColumn.IsSuspect = False
                obResults.TotalTable.Columns.Add(obNewColumn)
            Else
                obNewColumn.Name = ResultField._TotalDescription
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField._TotalDescription)
                obNewColumn.IsSuspect = False
                ' Columns go onto the first line-item table, which must already exist.
                obResults.Tables(0).Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField._TotalArticleNr
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField._TotalArticleNr)
                obNewColumn.IsSuspect = False
                obResults.Tables(0).Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField._TotalQuantity
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField._TotalQuantity)
                obNewColumn.IsSuspect = False
                obResults.Tables(0).Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField._TotalAmountExclVat
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField._TotalAmountExclVat)
                obNewColumn.IsSuspect = False
                obResults.Tables(0).Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField._TotalAmount
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField._TotalAmount)
                obNewColumn.IsSuspect = False
                obResults.Tables(0).Columns.Add(obNewColumn)
                obNewColumn = New OcrResults.OcrEngineResultTableColumn
                obNewColumn.Name = ResultField._TotalDiscount
                obNewColumn.ResultRectangle = Nothing
                obNewColumn.PageNumber = iPageNumber
                obNewColumn.DataType = GetDataType(ResultField._TotalDiscount)
                obNewColumn.IsSuspect = False
                obResults.Tables(0).Columns.Add(obNewColumn)
            End If
        End Sub
#End Region
#Region "Table Dumps"
        ''' <summary>
        ''' For each page with a recognized table rectangle, copies the lines whose top edge falls
        ''' inside that rectangle into a TableDump, plus up to two header lines just before the
        ''' first of them. It also flags those lines on the page as table or header lines. A page
        ''' without a rectangle, or whose rectangle holds no line, adds no dump.
        ''' </summary>
        Friend Sub ProcessTableDumps(ByRef obPages As OcrResults.OcrEngineDocumentPageCollection, ByRef obResults As OcrResults.OcrEngineProcessingResults)
            Dim iPageIndex As Integer
            Dim obPage As OcrResults.OcrEngineDocumentPage

            For iPageIndex = 0 To obPages.Count - 1
                obPage = obPages(iPageIndex)
                'identify table positions on page
                If obPage.RecognizedTableRectangle.Equals(Rectangle.Empty) = True Then
                    Continue For
                End If
                Dim obTable As New OcrResults.OcrEngineResultTableDump
                obTable.Name = "Table Dump"
                ' The dump's page number is the zero-based page index, and the same index is
                ' passed down to each row and field.
                obTable.PageNumber = iPageIndex
                obTable.ResultRectangle = obPage.RecognizedTableRectangle
                obTable.IsSuspect = False
                Dim bTableAdded As Boolean = False
                Dim iRow As Integer = 0
                For Z = 0 To obPage.Lines.Count - 1
                    Dim obLine As OcrEngineRecognizedLine = obPage.Lines(Z)
                    ' Only a line's top edge is tested: it must lie at or below the rectangle's
                    ' top and above its bottom. A line that starts inside but extends past the
                    ' bottom is still included.
                    If obLine.RecognizedRectangle.Y < obPage.RecognizedTableRectangle.Top Then Continue For
                    If obLine.RecognizedRectangle.Y >= obPage.RecognizedTableRectangle.Bottom Then Continue For
                    ' Header detection runs once, for the first body line, and only when at least
                    ' three lines precede it in the list. The lines at indexes Z-1 and Z-2 are
                    ' taken as the ones just above it.
                    If (Z - 2) > 0 AndAlso bTableAdded = False Then
                        ' If the line two places before starts less than 80 units higher, both
                        ' preceding lines are headers. For example, a body line at Y 500 and that
                        ' line at 440 give a gap of 60. A gap of 120 makes only the immediately
                        ' preceding line a header. Headers are added before the body line, so row
                        ' numbers follow reading order.
                        If obLine.RecognizedRectangle.Y - obPage.Lines(Z - 2).RecognizedRectangle.Y < 80 Then
                            obPage.Lines(Z - 1).IsHeaderLine = True
                            obPage.Lines(Z - 2).IsHeaderLine = True
                            'table header lines
                            AddDumpRow(obPage.Lines(Z - 2), iPageIndex, iRow, obTable)
                            AddDumpRow(obPage.Lines(Z - 1), iPageIndex, iRow, obTable)
                        ElseIf (Z - 1) > 0 Then
                            obPage.Lines(Z - 1).IsHeaderLine = True
                            AddDumpRow(obPage.Lines(Z - 1), iPageIndex, iRow, obTable)
                        End If
                    End If
                    obLine.IsTableLine = True
                    AddDumpRow(obLine, iPageIndex, iRow, obTable)
                    bTableAdded = True
                Next
                If bTableAdded = True Then
                    ' The dump joins TableDumps only after at least one body line has been added,
                    ' so header lines are never stored on their own.
                    obResults.TableDumps.Add(obTable)
                End If
            Next iPageIndex
        End Sub
        ''' <summary>
        ''' Increments the shared counter before using it, so rows are numbered from 1 in the order
        ''' added, continuing across the header and body lines of one dump. The row keeps the line's
        ''' rectangle and text.
        ''' </summary>
        Private Sub AddDumpRow(ByVal obLine As OcrEngineRecognizedLine, ByVal iPageNumber As Integer, ByRef iRows As Integer, ByRef obTable As OcrResults.OcrEngineResultTableDump)
            Dim obTableRow As OcrResults.OcrEngineResultTableRow

            iRows += 1
            obTableRow = New OcrResults.OcrEngineResultTableRow
            obTableRow.Name = ResultTableRowType.TableDump.ToString
            obTableRow.Number = iRows
            obTableRow.PageNumber = iPageNumber
            obTableRow.ResultRectangle = obLine.RecognizedRectangle
            obTableRow.RecognizedText = obLine.RecognizedText
            AddDumpField(obLine, iPageNumber, obTableRow)
            obTable.Rows.Add(obTableRow)
        End Sub
        ''' <summary>
        ''' Adds one field per word, in the line's word order, each with the word's rectangle and
        ''' text and the TableDump name. A line without words gives a row with no fields.
        ''' </summary>
        Private Sub AddDumpField(ByVal obLine As OcrResults.OcrEngineRecognizedLine, ByVal iPageNumber As Integer, ByRef obRow As OcrResults.OcrEngineResultTableRow)
            Dim obField As OcrResults.OcrEngineResultField
            For Each obWord As OcrResults.OcrEngineRecognizedWord In obLine.Words
                obField = New OcrResults.OcrEngineResultField
                obField.Name = ResultFieldType.TableDump.ToString
                obField.PageNumber = iPageNumber
                obField.ResultRectangle = obWord.RecognizedRectangle
                obField.RecognizedText = obWord.RecognizedText
                obRow.Fields.Add(obField)
            Next
        End Sub
#End Region
#Region "Table Frame Dll"
        ''' <summary>
        ''' Returns the rectangles of horizontal lines whose left edge is below x = 1000, kept in
        ''' ascending top-Y order by insertion. Lines starting at 1000 or further right are ignored.
        ''' </summary>
        Public Function RetrieveLinesHorz(ByVal obHorzLines As OcrEngineRecognizedHorzLineCollection) As ArrayList

            Dim iTable As ArrayList = New ArrayList
            Dim oRect As Rectangle = Nothing
            Try
                For i As Integer = 0 To obHorzLines.Count - 1
                    oRect = Nothing
                    oRect = obHorzLines(i).RecognizedRectangle
                    If oRect.X < 1000 Then
                        Dim iCount As Integer = iTable.Count
                        ' Finds the first stored rectangle that lies lower on the page than the
                        ' new one, so equal Y values keep their arrival order. For stored Y values
                        ' of 100 and 300, a new Y of 200 lands at index 1.
                        For a As Integer = 0 To iCount - 1
                            Dim r As Rectangle = DirectCast(iTable(a), Rectangle)
                            If oRect.Y < r.Y Then
                                iCount = a
                                Exit For
                            End If
                        Next a
                        If iCount < iTable.Count Then
                            iTable.Insert(iCount, oRect)
                        Else
                            iTable.Add(oRect)
                        End If
                    End If

                Next

                ' An empty result is replaced by one default Rectangle. If an exception interrupts
                ' the loop, it is written to the trace and the list built so far is returned
                ' instead.
                If iTable.Count = 0 Then
                    oRect = Nothing
                    iTable.Add(oRect)
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.Message, "ERROR")
            End Try
            Return iTable
        End Function

        ''' <summary>
        ''' Returns the rectangles of vertical lines that reach into the lower half of the band
        ''' between iTop and iBottom, in ascending X order. A line within 25 × xDiff units of the
        ''' stored neighbour it is compared with is dropped. Exceptions are traced, and the partial
        ''' list is returned.
        ''' </summary>
        Public Function RetrieveLinesVert(ByVal obVertLines As OcrEngineRecognizedVertLineCollection, ByVal iTop As Integer, ByVal iBottom As Integer, ByVal xDiff As Single) As ArrayList
            Dim oTable As ArrayList = New ArrayList
            Dim oRect As Rectangle
            Try
                ' voor elke lijn
                For i As Integer = 0 To obVertLines.Count - 1
                    oRect = Nothing
                    oRect = obVertLines(i).RecognizedRectangle
                    ' A line qualifies when its top is at or above iBottom and its bottom lies
                    ' below the band's midpoint. With iTop 100 and iBottom 500 the midpoint is
                    ' 300, so a line from Y 200 to 350 qualifies and one from 200 to 280 does not.
                    ' Convert.ToInt16 throws for a midpoint outside the Int16 range, which ends
                    ' the scan through the Catch.
                    If oRect.Y <= iBottom AndAlso oRect.Y + oRect.Height > Convert.ToInt16((iBottom + iTop) * 0.5) Then
                        Dim iCount As Integer = oTable.Count
                        Dim tmpRect As Rectangle
                        For a As Integer = 0 To iCount - 1
                            tmpRect = DirectCast(oTable(a), Rectangle)
                            If oRect.X < tmpRect.X Then
                                iCount = a
                                Exit For
                            End If
                        Next
                        Dim prevRect As Rectangle = Nothing
                        Dim bInsert As Boolean = True
                        ' The new line is compared with the stored rectangle at its insertion
                        ' index, i.e. the nearest one to its right. With xDiff 1.0 the tolerance
                        ' is 25, so stored X values [100, 400] reject a new X of 110 but insert
                        ' 300 at index 1. When the insertion index equals the list count, no
                        ' branch matches and bInsert keeps its True default.
                        If iCount = 0 AndAlso oTable.Count > 0 Then
                            prevRect = DirectCast(oTable(0), Rectangle)
                            bInsert = (Math.Abs(prevRect.X - oRect.X) > Convert.ToInt32(25 * xDiff))
                        ElseIf iCount > 0 AndAlso iCount < oTable.Count - 1 Then
                            prevRect = DirectCast(oTable(iCount), Rectangle)
                            bInsert = (Math.Abs(prevRect.X - oRect.X) > Convert.ToInt32(25 * xDiff))
                        ElseIf iCount = oTable.Count - 1 Then
                            prevRect = DirectCast(oTable(iCount), Rectangle)
                            bInsert = (Math.Abs(prevRect.X - oRect.X) > Convert.ToInt32(25 * xDiff))
                        End If
                        If bInsert Then
                            If iCount < oTable.Count Then
                                oTable.Insert(iCount, oRect)
                            Else
                                oTable.Add(oRect)
                            End If
                        End If
                    End If
                Next

            Catch ex As Exception
                Trace.WriteLine(ex.Message, "ERROR")
            End Try
            Return oTable
        End Function
#End Region
    End Class
End Namespace
