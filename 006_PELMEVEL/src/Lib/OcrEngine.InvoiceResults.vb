' Turns the recognized pages of one scanned document into an OcrEngineProcessingResults object,
' taking invoice or generic-document processing depending on bIsInvoice. It first measures a
' content rectangle for each page. For invoices it then builds amount lists and freeform tables,
' picks a firm and template, maps the template's table region and columns onto each page, and runs
' freeform field recognition; for other documents it selects a document template and processes its
' table. When a template layout is loaded into Document, every template field region is scaled by
' the ratio of document to template content size, shifted by reference-point offsets, cleaned and
' added as a result field. The shared fields xDiff and yDiff carry that scale from step to step,
' and OnOcrLibProcessing is raised with the same sequence of stages on each path that reaches the
' end.
Imports System.Xml
Imports System.IO
Imports System.Drawing
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.OCRLib.OcrResults
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.InvoiceLib.InvoiceUtil
Imports PELMEVEL.Engine.OcrLibGlobals
Imports PELMEVEL.LibMemory
Imports PELMEVEL.LibMemory.MemoryEnums
Imports PELMEVEL.Util
Namespace [Lib]
Partial Public NotInheritable Class OcrEngine
    Inherits OcrEngineBase
    Implements IDisposable
#Region " Private Methods "

#Region "Process Layout"
    ''' <summary>
    ''' Returns Nothing only for an empty page collection; otherwise it returns the object also
    ''' stored in ProcessingResults. There are two normal exits: an early one when no template
    ''' result file was found, and the full one after the template field regions are mapped.
    ''' sTemplateFile is passed ByVal, so the template lookups below can change it without affecting
    ''' the caller. Any exception during freeform recognition is turned into
    ''' OcrEngineTemplateMissingException.
    ''' </summary>
    Private Function _ProcessDocResultList(ByVal obPages As OcrEngineDocumentPageCollection, _
ByVal sProcessFile As String, _
ByVal sTemplateFile As String, _
ByVal sDossierId As String, _
ByVal sDocTypeId As Object, _
ByVal bIsInvoice As Boolean, _
ByVal bIsPurchase As Boolean, _
ByVal bDebugMode As Boolean, _
ByVal oScanType As OcrDocumentScanType, _
ByVal bUseFC As Boolean, _
ByVal bProcessFC As Boolean, _
ByVal sXmlFCFile As String, _
ByVal oFirm As OcrFirmInfo, _
ByVal bUseSFS As Boolean _
) As OcrEngineProcessingResults
        ' An empty collection returns before any processing event is raised, so callers must
        ' handle a Nothing result.
        If obPages.Count = 0 Then
            Return Nothing
        End If
        Dim obFieldMgr As New OcrFieldMgr
        Dim oDbUtil As New DbUtil
        ' next we pick the first page as the one to check the rectangle, as every page has the same size
        Dim rcPage As Rectangle = CType(obPages.Item(0), PELMEVEL.OcrResults.OcrEngineRecognizedObject).RecognizedRectangle
        ' the folder that contains the result table subfolders,
        ' for EACH file there will be a folder with a lot of result table files.        
        Dim sResultTableFolder As String = m_oLibGlobals.StartupPath & ResultTableDLLPath
        ' Subscribers to the search event can fill SearchFormatDS and SearchGrpFormatDS, which are
        ' loaded for the current language only when no FlexiCapture XML file was given.
        Dim oLibEventArgs As New OcrLibSearchEventArgs
        OnOcrLibSearch(oLibEventArgs)
        If sXmlFCFile = "" Then
            m_oLibGlobals.LoadSearchFormats(GetLanguageCode(m_obLanguage), oLibEventArgs.SearchFormatDS, oLibEventArgs.SearchGrpFormatDS)
        End If
        ' the result object                
        Dim oLocalProcessingResults As OcrEngineProcessingResults = Nothing
        Dim oFlexiCapture As OcrFlexiCapture
        ' loading the OCR Template info for the Invoice Firm
        Dim obFirm As New OcrFirmInfo
        ' Working copy of the document type id, so later steps can change it without touching the
        ' parameter.
        Dim oDocTypeId As Object = sDocTypeId            ' copy object, to enable to change value
        Dim oPLine As OcrEngineRecognizedLine 'general purpose Line variable "p"rocess line
        Dim iMinX, iMinY As Integer
        Dim iMinYMaxX As Integer 'Min Y when Max X comes up
        Trace.WriteLine("Start processing document " & DateTime.Now.ToString)
        ' The ProcessingResults property and the local variable refer to the same object, so
        ' fields added through either one show up in the returned result.
        ProcessingResults = New OcrEngineProcessingResults
        oLocalProcessingResults = ProcessingResults
        ' if true then a template file was found
        Dim bHasResultFile As Boolean = False

        ' The Start stage is raised before any page is changed.
        Dim ProcessEventArgs As New OCRLibProcessingEventArgs(eProcessing.Start)
        OnOcrLibProcessing(ProcessEventArgs)

        _writeTraceLine(ProcessRemovePages)
        ' Runs before the content rectangles are measured, so those rectangles describe obPages as
        ' it stands after this call.
        obFieldMgr.RemoveDetailedPages(m_oLibGlobals, obPages)
        _writeTraceLine(ProcessRemovePages, False)

        ' coordinate for the rectangle that encloses the document content in the Test Document                    
        ' such documents have a rectangle placed around the document content
        ' (n.b. if aligned scan, then note this is the straight rectangle, and the skewed
        ' one is callec RecognizedExtRect)
        Dim rcPageContentTestDocContent As New Rectangle
        ' Both lists hold one Rectangle per page and are indexed by page number: alTestDocContent
        ' for this document, alTemplateDoc for the template's reference-point rectangles.
        Dim rcPageContentTemplateDoc As New Rectangle
        Dim alTestDocContent As New ArrayList
        Dim alTemplateDoc As New ArrayList
        ' These stay zero unless the table mapping or the field-region pass below sets them; a
        ' pair that is still zero at the end is recomputed from the last page's values.
        Dim iOffsetX As Integer = 0
        Dim iOffsetY As Integer = 0

        'align pages vertically by TOP page
        'ALSO: find offsets needed for word ref point 
        Dim j As Integer
        ' For each page this builds the bounding rectangle of its recognized lines. The rectangle
        ' is what the template's own rectangle is compared with to get the scale ratios xDiff and
        ' yDiff.
        For iPage = 0 To obPages.Count - 1
            ' Pages after the first page without lines get no content rectangle, so
            ' alTestDocContent can have fewer entries than obPages; such pages are aligned as
            ' pages past the template.
            If obPages(iPage).Lines.Count = 0 Then Exit For

            ' Starting at 1000 means that a page whose lines all begin to the right of x = 1000
            ' still gets 1000 as its left edge.
            iMinX = 1000

            ' The top is taken from the first line and the bottom from the last line, so the
            ' height is right only when Lines is ordered from top to bottom.
            iMinY = CType(obPages(iPage).Lines(0), PELMEVEL.OcrResults.OcrEngineRecognizedObject).RecognizedRectangle.Y
            iMinYMaxX = 0

            For k = 0 To obPages(iPage).Lines.Count - 1

                oPLine = obPages(iPage).Lines(k)
                ' The <= and >= tests let a line that ties the current extreme replace it, which
                ' gives the same value.
                If oPLine.RecognizedRectangle.X <= iMinX Then
                    iMinX = oPLine.RecognizedRectangle.X
                End If
                If oPLine.RecognizedRectangle.X + oPLine.RecognizedRectangle.Width >= iMinYMaxX Then
                    iMinYMaxX = oPLine.RecognizedRectangle.X + oPLine.RecognizedRectangle.Width
                End If

            Next

            ' verticale oplijning: plaats alle paginas uit obpages.fieldlist voorop
            rcPageContentTestDocContent = New Rectangle(iMinX, iMinY, iMinYMaxX - iMinX, obPages(iPage).Lines(obPages(iPage).Lines.Count - 1).RecognizedRectangle.Bottom - iMinY)
            ' Example: lines with left edges 120 and 95, a rightmost edge at 2380, a first-line
            ' top of 140 and a last-line bottom of 3290 give Rectangle(95, 140, 2285, 3150).
            alTestDocContent.Add(rcPageContentTestDocContent)
        Next

        ' Invoice path: VAT percentages for the dossier, then amount lists, freeform tables, firm
        ' and template selection, template table mapping and row population.
        If bIsInvoice Then 'Freeform processing

            ' determine the percentages for the DossierID                    
            oLocalProcessingResults.VATPercentages = m_obInvoiceFirm.GetDossierVATPercentages(sDossierId)

            Trace.WriteLine("Start creating amount list " & DateTime.Now.ToString)

            ' Uses the dossier VAT percentages loaded just before, so this call must come after
            ' GetDossierVATPercentages.
            obFieldMgr.CreateListAmountsPerc(m_oLibGlobals, obPages, oLocalProcessingResults.VATPercentages)

            Trace.WriteLine("Einde creating amount list" & DateTime.Now.ToString)
            'generic data
            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.InvoiceFirm)
            OnOcrLibProcessing(ProcessEventArgs)

            Dim table As New InvoiceFreeformTable(m_obLanguage)
            ' Receives xDiff and yDiff as they stand before this method recomputes them in the
            ' template table mapping below.
            table.ProcessPageTables(m_oLibGlobals, m_obLanguage, sProcessFile, xDiff, yDiff, rcPage.Height, obPages, m_oLibGlobals.StartupPath, bDebugMode, oLocalProcessingResults.VATPercentages)
            obFieldMgr.CheckTotalLinesIsVert(m_oLibGlobals, obPages, oLocalProcessingResults.VATPercentages, m_obLanguage)
            table.ProcessTableDumps(obPages, oLocalProcessingResults)

            ' A firm passed in by the caller skips the template search completely.
            If Not oFirm Is Nothing Then
                obFirm = oFirm
            Else
                Trace.WriteLine("Start find firm/template " & DateTime.Now.ToString)
                ' find the best fitting invoice firm, value for "IsPurchase"
                ' based only on the non invoice specific records in the document                        
                obFirm = m_obInvoiceFirm.FindInvoiceTemplate(m_oLibGlobals, m_obLanguage, obPages, sDossierId, bIsPurchase, oLocalProcessingResults, bUseSFS)
                Trace.WriteLine("Einde find firm/template " & DateTime.Now.ToString)
            End If
            ' we either 
            ' measure up the layout of the document and save the result to an XML document
            ' or
            ' use the template information to correct for the offset 
            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Template)
            OnOcrLibProcessing(ProcessEventArgs)
            ' Clearing the layout name when FlexiCapture is not used makes the FlexiCapture block
            ' below a no-op and lets the later PopulateTableRows condition pass.
            If Not bUseFC Then
                obFirm.FCLayoutName = ""
            End If
            ' Adds an empty LayoutDetection string field to the results.
            obFieldMgr.AddResultField("LayoutDetection", OcrEngineResultFieldDataType.dtString, "", New Rectangle, New Decimal(0.0), oLocalProcessingResults)
            ' With a layout name, the layout either goes through FlexiCapture to fill the result
            ' table info from the XML file or is only recorded as the FC_layout_name field. Either
            ' way the firm is marked as having no template, and only a template file given by the
            ' caller turns it back on just below.
            If obFirm.FCLayoutName <> "" Then
                If bProcessFC Then
                    oFlexiCapture = New OcrFlexiCapture(g_sDevLicKey, m_oLibGlobals.StartupPath)
                    ' verdere info in XML bestand zetten
                    oFlexiCapture.UpdateResultTableInfo(sXmlFCFile, sResultTableFolder, obFirm.FCLayoutName, oLocalProcessingResults)
                    oFlexiCapture.Dispose()
                Else
                    obFieldMgr.UpdateResultField("FC_layout_name", obFirm.FCLayoutName, New Decimal(0.0), oLocalProcessingResults)
                End If
                'geen template infor probeer er een aan te maken
                obFirm.m_bHasTemplate = False
            End If
            If sTemplateFile <> "" Then
                obFirm.m_bHasTemplate = True
            End If
            ' Template processing runs when the firm has a template or when the document is not a
            ' purchase document.
            If obFirm.m_bHasTemplate OrElse Not bIsPurchase Then
                ' An inline template XML stream takes priority over a template file. Setting
                ' XmlResolver to Nothing stops the XmlDocument from resolving external resources
                ' while it loads the stream.
                If Not obFirm.TemplateXmlStream Is Nothing AndAlso obFirm.TemplateXmlStream <> String.Empty Then
                    bHasResultFile = True
                    Dim oXmlDoc As New XmlDocument()
                    oXmlDoc.XmlResolver = Nothing
                    oXmlDoc.LoadXml(obFirm.TemplateXmlStream)
                    ProcessTemplateData(oXmlDoc)
                Else

                    ' Only when the caller gave no template file: the firm's template path is
                    ' switched to the directory for the current scan type and then made absolute
                    ' from StartupPath. The path is lowercased only when such a replacement is
                    ' made.
                    If (obFirm.TemplateXmlFile <> "") AndAlso (sTemplateFile = "") Then
                        If oScanType = OcrDocumentScanType.Enhanced Then
                            If obFirm.TemplateXmlFile.ToLower.IndexOf(StandardScanDirectory) <> -1 Then
                                obFirm.TemplateXmlFile = obFirm.TemplateXmlFile.ToLower.Replace(StandardScanDirectory, FiltervrijeScanDirectory)
                            End If
                        Else
                            If obFirm.TemplateXmlFile.ToLower.IndexOf(EnhancedScanDirectory) <> -1 Then
                                obFirm.TemplateXmlFile = obFirm.TemplateXmlFile.ToLower.Replace(EnhancedScanDirectory, StandardScanDirectory)
                            End If
                        End If

                        sTemplateFile = m_oLibGlobals.StartupPath & obFirm.TemplateXmlFile
                    End If
                    ' Loads the template file into Document when it exists; the result tells
                    ' whether a template layout is available.
                    bHasResultFile = ExistsTemplateFile(obPages, sTemplateFile)
                End If
                ' ExistsTemplateFile sets m_oDocument.TemplateDocumentProperties
                bHasResultFile = CheckTemplateVersion(bHasResultFile)

                ' Everything below up to the firm template step needs the template in Document;
                ' without one the tables come only from the freeform processing.
                If bHasResultFile Then

                    'set te objecten correct bij invoegen nieuw template
                    For Each sPoint As String In Document.TemplateDocumentProperties.ReferencePoints.Split(New String() {ResultTableInfoSep}, StringSplitOptions.None)
                        ' Each entry split by ResultTableInfoSep describes one template page. Its
                        ' items are separated by '|' and their fields by ';'. The item after the
                        ' last one whose first field equals ReferencepointName holds
                        ' X;Y;Width;Height. If no item matches, i stays 0 and the second item is
                        ' read. Integer.Parse throws on a non-numeric field, and a missing item
                        ' throws an index error.
                        Dim sPoints As String() = sPoint.Split("|"c)
                        Dim i As Integer = 0
                        For j = 0 To sPoints.Length - 1
                            If sPoints(j).Split(";"c)(0) = ReferencepointName Then
                                i = j
                            End If
                        Next
                        Dim X As Integer = Integer.Parse(sPoints(i + 1).Split(";"c)(0))
                        Dim Y As Integer = Integer.Parse(sPoints(i + 1).Split(";"c)(1))
                        Dim Width As Integer = Integer.Parse(sPoints(i + 1).Split(";"c)(2))
                        Dim Height As Integer = Integer.Parse(sPoints(i + 1).Split(";"c)(3))
                        rcPageContentTemplateDoc = New Rectangle(X, Y, Width, Height)
                        alTemplateDoc.Add(rcPageContentTemplateDoc)
                    Next
                    'als template maar 1 page kent en document wel uit 2 pagina's bestaat, dan sterren velden op pag 1 alsnog naar pag2 kopieren
                    If alTemplateDoc.Count = 1 AndAlso obPages.Count > 1 Then
                        ' A one-page template used on a longer document repeats its first-page
                        ' rectangle for every extra page, so alTemplateDoc ends with one entry per
                        ' page of obPages.
                        For k = 1 To obPages.Count - 1
                            rcPageContentTemplateDoc = CType(alTemplateDoc(0), Rectangle)
                            alTemplateDoc.Add(rcPageContentTemplateDoc)
                        Next
                    End If

                    ' Holds the last page for which the table region was mapped; it is passed on
                    ' to PopulateTemplateTableRows.
                    Dim iPageSave As Integer = 0

                    ' Only the first table region of the template is used, and it is mapped onto
                    ' each page in turn.
                    If Not Document.TableRegions Is Nothing AndAlso Document.TableRegions.Count > 0 Then

                        For i = 0 To obPages.Count - 1
                            Dim rctableGrid As New Rectangle
                            ' does this template contain schemas??
                            ' SCHEMA (Invoice)
                            Dim tableRegion As OcrTemplateTableRegion = Document.TableRegions(0)
                            ' Setting the region's page number to the current page makes the test
                            ' below hold for every i, so the same region is placed on each page.
                            tableRegion.RegionLocation.PageNumber = i
                            If tableRegion.RegionLocation.PageNumber = i Then

                                iPageSave = i
                                Dim oEngPage As OcrEngineDocumentPage = obPages(i)
                                Dim rcTableGridPage As New Rectangle

                                Dim iMinXOffset As Integer = 0
                                Dim iMinYOffset As Integer = 0

                                'Careful: offsets are per page
                                If iPageSave >= alTemplateDoc.Count OrElse iPageSave >= alTestDocContent.Count Then
                                    ' Empty rectangles give ratio 1 and no content shift, so the
                                    ' template coordinates are used unscaled, apart from the
                                    ' reference-point offsets.
                                    rcPageContentTestDocContent = New Rectangle
                                    rcPageContentTemplateDoc = New Rectangle
                                Else
                                    rcPageContentTestDocContent = CType(alTestDocContent(i), Rectangle)
                                    rcPageContentTemplateDoc = CType(alTemplateDoc(i), Rectangle)
                                End If

                                ' Ratio of test content size to template content size. For
                                ' example, heights 2450 and 2200 give yDiff ≈ 1.1136. An empty
                                ' template rectangle (a page past the template) keeps the ratio 1,
                                ' as the field regions below do.
                                yDiff = If(rcPageContentTemplateDoc.Height = 0, 1.0F, CSng(rcPageContentTestDocContent.Height) / CSng(rcPageContentTemplateDoc.Height))
                                xDiff = If(rcPageContentTemplateDoc.Width = 0, 1.0F, CSng(rcPageContentTestDocContent.Width) / CSng(rcPageContentTemplateDoc.Width))

                                Dim xOffsetTot As Integer = 0
                                Dim yOffsetTot As Integer = 0
                                Dim iCount As Integer = 0


                                'Offsets are only needed for references points. for each page and must be defined in template file before page table can be processed.
                                If GetRefPointByWords(obPages, Document.TemplateDocumentProperties, sProcessFile, i, iMinXOffset, iMinYOffset, rcPageContentTestDocContent) Then
                                    xOffsetTot = iMinXOffset
                                    yOffsetTot = iMinYOffset
                                    iCount += 1
                                End If

                                If GetRefPointByLines(obPages, Document.TemplateDocumentProperties, sProcessFile, i, iMinXOffset, iMinYOffset, rcPageContentTestDocContent) Then
                                    xOffsetTot += iMinXOffset
                                    yOffsetTot += iMinYOffset
                                    iCount += 1
                                End If

                                ' When both reference methods succeed, their offsets are averaged
                                ' with integer division. Example: words give (12, -4) and lines
                                ' give (8, 6), so the sums are (20, 2) and the result is (10, 1).
                                ' When neither succeeds, the offsets keep the values the calls
                                ' left in them.
                                If iCount = 1 Then
                                    iMinXOffset = xOffsetTot
                                    iMinYOffset = yOffsetTot
                                ElseIf iCount = 2 Then
                                    iMinXOffset = xOffsetTot \ 2
                                    iMinYOffset = yOffsetTot \ 2
                                End If

                                ' A template x maps to about x * xDiff + iOffsetX. Example:
                                ' template content X 100, xDiff 1.05, reference offset 10 and
                                ' document content X 95 give CInt(-105) - 10 + 95 = -20. On each
                                ' page this overwrites the previous value, so the last mapped
                                ' page's offset remains.
                                iOffsetX = CInt(-rcPageContentTemplateDoc.X * xDiff) - iMinXOffset + rcPageContentTestDocContent.X
                                iOffsetY = CInt(-rcPageContentTemplateDoc.Y * yDiff) - iMinYOffset + rcPageContentTestDocContent.Y
                                ' Example with the values above: a template table X of 400 gives
                                ' CInt(300 * 1.05) - 10 + 95 = 400.
                                rcTableGridPage.X = CInt((tableRegion.RegionLocation.X - rcPageContentTemplateDoc.X) * xDiff) - iMinXOffset + rcPageContentTestDocContent.X
                                rcTableGridPage.Width = CInt(tableRegion.RegionLocation.Width * xDiff)
                                If (tableRegion.RegionLocation.PageNumber = i) Then
                                    rcTableGridPage.Y = CInt((tableRegion.RegionLocation.Y - rcPageContentTemplateDoc.Y) * yDiff) - iMinYOffset + rcPageContentTestDocContent.Y
                                    rcTableGridPage.Height = CInt(tableRegion.RegionLocation.Height * yDiff)
                                Else
                                    rcTableGridPage.Y = oEngPage.RecognizedTableRectangle.Y
                                    rcTableGridPage.Height = oEngPage.RecognizedTableRectangle.Height
                                End If

                                ' A table end line text defined in the template lets the height
                                ' follow the end line found on the page instead of the scaled
                                ' template height.
                                If tableRegion.TemplateRegionProperties.TableEndLine <> "" Then
                                    rcTableGridPage.Height = getTableHeightbyTableEndLine(oEngPage, tableRegion.TemplateRegionProperties.TableEndLine, rcTableGridPage)

                                End If
                                ' A non-positive height from the end-line search falls back to the
                                ' scaled template height.
                                If rcTableGridPage.Height <= 0 Then
                                    rcTableGridPage.Height = CInt(tableRegion.RegionLocation.Height * yDiff)
                                End If
                                'Inch offset page
                                oEngPage.RecognizedTableRectangle = rcTableGridPage

                                ' The page's table rectangle is set before this point, so the
                                ' columns below take their vertical extent from it.
                                Dim oTable As New OcrEngineResultTable
                                oTable.Name = "InvoiceTable"
                                oTable.PageNumber = i
                                oTable.ResultRectangle = rcTableGridPage
                                oTable.IsSuspect = False


                                If tableRegion.ColumnRegions.Count > 0 Then
                                    For Each tableColumnRegion As OcrTemplateColumnRegion In tableRegion.ColumnRegions

                                        ' These assignments write into the template's column
                                        ' region, so each column spans the full height of the
                                        ' page's table; the scaled X and Width are computed from
                                        ' the template's own column values.
                                        tableColumnRegion.RegionLocation.Y = oEngPage.RecognizedTableRectangle.Y
                                        tableColumnRegion.RegionLocation.Height = oEngPage.RecognizedTableRectangle.Height
                                        ' The Select maps template field names to the result
                                        ' column names; a field name not listed leaves the column
                                        ' name at its default value.
                                        Dim oTableColumn As New OcrEngineResultTableColumn

                                        ' support for languages
                                        Select Case tableColumnRegion.RegionField.Name

                                            Case OcrTemplateFieldRegion.ProductIdName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductId
                                            Case OcrTemplateFieldRegion.DescriptionName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductDescription
                                            Case OcrTemplateFieldRegion.QuantityName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductQuantity
                                            Case OcrTemplateFieldRegion.PriceName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductPrice
                                            Case OcrTemplateFieldRegion.VATName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductVat
                                            Case OcrTemplateFieldRegion.SumName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductSum
                                            Case OcrTemplateFieldRegion.VATPercentageName
                                                oTableColumn.Name = ResultTableColumnSpec.ProductVatPercentage
                                            Case ""
                                                oTableColumn.Name = ""
                                        End Select

                                        Dim rectCol As New Rectangle
                                        ' X and Width are mapped from the template's own column
                                        ' region, which is left as it is for the next page.
                                        rectCol.X = CInt((tableColumnRegion.RegionLocation.X - rcPageContentTemplateDoc.X) * xDiff) - iMinXOffset + rcPageContentTestDocContent.X
                                        rectCol.Width = CInt(tableColumnRegion.RegionLocation.Width * xDiff)
                                        rectCol.Y = tableColumnRegion.RegionLocation.Y
                                        rectCol.Height = tableColumnRegion.RegionLocation.Height
                                        oTableColumn.ResultRectangle = rectCol

                                        oTableColumn.PageNumber = i
                                        ' The data type comes from the template field name, not
                                        ' from the mapped column name.
                                        oTableColumn.DataType = InvoiceFreeformTable.GetDataType(tableColumnRegion.RegionField.Name)
                                        oTableColumn.IsSuspect = False
                                        oTable.Columns.Add(oTableColumn)

                                    Next tableColumnRegion
                                End If


                                ' Only Y and Height are set here, so the added RowNumberCol,
                                ' ProductIdCol and VATCol columns have X and Width of zero and
                                ' cover the table's full height.
                                Dim rectRowNoCol As New Rectangle
                                rectRowNoCol.Y = oTable.ResultRectangle.Y
                                rectRowNoCol.Height = oTable.ResultRectangle.Height
                                ' Columns that the template does not define are added so that
                                ' later row population always finds a row number and a product id
                                ' column.
                                If oTable.Columns.Find("RowNumberCol") = Nothing Then
                                    Dim oTableColumn As New OcrEngineResultTableColumn
                                    oTableColumn.Name = "RowNumberCol"
                                    oTableColumn.ResultRectangle = rectRowNoCol
                                    oTableColumn.PageNumber = i
                                    oTableColumn.DataType = InvoiceFreeformTable.GetDataType(oTableColumn.Name)
                                    oTableColumn.IsSuspect = False
                                    oTable.Columns.Add(oTableColumn)
                                End If

                                If oTable.Columns.Find("ProductIdCol") = Nothing Then
                                    Dim oTableColumn As New OcrEngineResultTableColumn
                                    oTableColumn.Name = "ProductIdCol"
                                    oTableColumn.ResultRectangle = rectRowNoCol
                                    oTableColumn.PageNumber = i
                                    oTableColumn.DataType = InvoiceFreeformTable.GetDataType(oTableColumn.Name)
                                    oTableColumn.IsSuspect = False
                                    oTable.Columns.Add(oTableColumn)
                                End If

                                ' The page's table is added to the results only when quantity,
                                ' price and sum columns all exist, and a missing VAT column is
                                ' added first; otherwise the table for this page is dropped.
                                If (oTable.Columns.Find("QuantityCol") <> Nothing) AndAlso (oTable.Columns.Find("PriceCol") <> Nothing) AndAlso (oTable.Columns.Find("SumCol") <> Nothing) Then
                                    If oTable.Columns.Find("VATCol") = Nothing Then
                                        Dim oTableColumn As New OcrEngineResultTableColumn
                                        oTableColumn.ResultRectangle = rectRowNoCol
                                        oTableColumn.Name = "VATCol"
                                        oTableColumn.PageNumber = i
                                        oTableColumn.DataType = InvoiceFreeformTable.GetDataType("VATCol")
                                        oTableColumn.IsSuspect = False
                                        oTable.Columns.Add(oTableColumn)
                                    End If

                                    oLocalProcessingResults.Tables.Add(oTable)
                                End If

                                ' In debug mode the mapped table rectangle of each page is
                                ' appended to a log file named after the processed file in the
                                ' logs folder.
                                If bDebugMode Then

                                    Dim ProcessingResultdebugFileName As String = m_oLibGlobals.StartupPath & LogsFolder

                                    ProcessingResultdebugFileName &= "/" & Path.GetFileNameWithoutExtension(sProcessFile) & ".log"

                                    'Ok write to logfile

                                    Dim strWriter As StreamWriter = File.AppendText(ProcessingResultdebugFileName)

                                    strWriter.WriteLine("Table_" & i.ToString & "=" & oEngPage.RecognizedTableRectangle.X & ";" & oEngPage.RecognizedTableRectangle.Y & ";" & oEngPage.RecognizedTableRectangle.Width & ";" & oEngPage.RecognizedTableRectangle.Height)
                                    strWriter.WriteLine("---------------------------------------------------------------------")
                                    strWriter.Close()

                                End If
                            End If

                        Next
                    End If


                    ' Rows are filled using xDiff and yDiff from the last mapped page. Setting
                    ' m_bProcessTableByTemplate keeps PopulateTableRows below from running for
                    ' documents that process lines.
                    If oLocalProcessingResults.Tables.Count > 0 Then
                        table.PopulateTemplateTableRows(m_oLibGlobals, obPages, xDiff, yDiff, oLocalProcessingResults, bDebugMode, iPageSave)
                        m_bProcessTableByTemplate = True
                        Dim bFound As Boolean = True
                        ' Removes each table entry equal to Nothing, one per pass, and restarts
                        ' the scan after each removal so enumeration never continues over a
                        ' changed collection.
                        While bFound
                            bFound = False
                            For Each rTable As OcrEngineResultTable In oLocalProcessingResults.Tables
                                If Nothing = rTable Then
                                    oLocalProcessingResults.Tables.Remove(rTable)
                                    bFound = True
                                    Exit For
                                End If
                            Next
                        End While
                    End If
                End If
                ' The firm's invoice-specific data is read from the template after the tables are
                ' placed.
                ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.InvoiceTemplate)
                OnOcrLibProcessing(ProcessEventArgs)
                ' get the data specific for the invoice from the template
                obFirm = m_obInvoiceFirm.FindFirmTemplateInfo(m_oLibGlobals, obFirm, m_obLanguage, obPages, oLocalProcessingResults)

            End If

            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Tables)
            OnOcrLibProcessing(ProcessEventArgs)
            ' Generic row detection runs only without a FlexiCapture layout, and then either for
            ' enhanced scans or for firms that process lines when the tables were not already
            ' filled from the template.
            If obFirm.FCLayoutName = "" AndAlso (oScanType = OcrDocumentScanType.Enhanced OrElse (obFirm.m_bProcessLines AndAlso Not m_bProcessTableByTemplate)) Then
                table.PopulateTableRows(m_oLibGlobals, oScanType, m_obLanguage, obPages, xDiff, yDiff, oLocalProcessingResults, bDebugMode)
            End If

        Else ' No invoice processing

            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.InvoiceFirm)
            OnOcrLibProcessing(ProcessEventArgs)
            ' For other documents a document template is looked up by type only when a type id
            ' exists and the caller gave no template file.
            If (Not oDocTypeId Is Nothing) AndAlso (sTemplateFile = "") Then
                ' select a document
                m_obDocumentUtil.FindDocumentTemplate(m_oLibGlobals, obPages, oDocTypeId, sTemplateFile, oLocalProcessingResults)
            End If
            ' Decides, as on the invoice path, whether the rest of the method maps template fields
            ' or returns early.
            bHasResultFile = ExistsTemplateFile(obPages, sTemplateFile)

            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Template)
            OnOcrLibProcessing(ProcessEventArgs)
            If bHasResultFile Then
                Dim table As New DocumentTable
                ' The document table is built from the template loaded into Document.
                table.ProcessDocumentTable(Document, oLocalProcessingResults, obPages)
            End If

            ' These stages are raised without work of their own, so listeners see the same stage
            ' sequence as on the invoice path.
            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.InvoiceTemplate)
            OnOcrLibProcessing(ProcessEventArgs)
            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Tables)
            OnOcrLibProcessing(ProcessEventArgs)
        End If 'bIsInvoice

        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Field)
        OnOcrLibProcessing(ProcessEventArgs)

        ' Any exception from the freeform step adds only the key fields, disposes the data for the
        ' processed file and is rethrown as OcrEngineTemplateMissingException, so callers see only
        ' that exception type.
        Try
            'If invoice: Create Freeform fields
            If bIsInvoice Then

                Dim invoiceValidate As New InvoiceFreeform(m_obLanguage)
                Dim bFF As Boolean = invoiceValidate.FuzzyLogicFreeform(m_oLibGlobals, m_obLanguage, obPages, obFirm, xDiff, yDiff, obFirm.m_bProcessLines, oLocalProcessingResults)
                ' The Freeform field is "0" when FuzzyLogicFreeform returns True and "1"
                ' otherwise.
                obFieldMgr.AddResultField("Freeform", OcrEngineResultFieldDataType.dtString, If(bFF, "0", "1"), 0, oLocalProcessingResults)

                ' Tables are compared with the freeform result only when tables exist and the scan
                ' is not an enhanced scan.
                If (oLocalProcessingResults.Tables.Count > 0) AndAlso (oScanType <> OcrDocumentScanType.Enhanced) Then
                    invoiceValidate.CompareTableWithFreeform(m_oLibGlobals, m_obLanguage, obPages, xDiff, oLocalProcessingResults)
                End If
                _writeTraceLine(ProcessCalcFreeForm)
            End If

        Catch

            AddOnlyKeyFields(obFirm.ID.ToString, obFirm.m_strInvoiceType, oDocTypeId, bIsInvoice)
            _dispose(sProcessFile)
            Throw New OcrEngineTemplateMissingException("InvalidTemplateFile")

        End Try

        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.AllreadyFound)
        OnOcrLibProcessing(ProcessEventArgs)

        ' Without a template layout the method ends here: it deletes the files for the processed
        ' file, builds the invoice totals, raises the remaining stages and adds the pages. The
        ' template field mapping below needs Document and must not run in this case.
        If Not bHasResultFile Then ' the result file is generated based on the current document
            oDbUtil.DeleteFilesInFolder(sProcessFile)
            If bIsInvoice Then
                InvoiceFreeformTable.CreateTotalTable(oLocalProcessingResults)
                InvoiceFreeformTable.CheckTotalByTotalLine(m_oLibGlobals, oLocalProcessingResults, m_obLanguage)
            End If

            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.AddedLayout)
            OnOcrLibProcessing(ProcessEventArgs)

            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.ExtractFile)
            OnOcrLibProcessing(ProcessEventArgs)

            ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Finished)
            OnOcrLibProcessing(ProcessEventArgs)

            ' Addpages
            AddPagesToOcrResult(oLocalProcessingResults, obPages)

            Return oLocalProcessingResults
        End If ' we are done if we did not find a layout file

        ' Zero image dimensions in the template properties are filled from the first page's
        ' rectangle.
        If Document.TemplateDocumentProperties.ImageHeight = 0 Then
            Document.TemplateDocumentProperties.ImageHeight = rcPage.Height
        End If
        If Document.TemplateDocumentProperties.ImageWidth = 0 Then
            Document.TemplateDocumentProperties.ImageWidth = rcPage.Width
        End If

        'Align individual template fiedls(bIsInvoice=false, bIsTable=false) 
        '*******************************************
        'This is document template, so bIsInvoice=false
        'When document template does not have a location then bIsTable=false
        'This action will be performed only when there is a page change
        'Offsets are only needed for references points. for each page and must be defined in template file before image can be processed.
        Dim iPrevPageNr As Integer = -1
        ' These reference-point offsets carry over from the first region of a page to the later
        ' regions of the same page.
        Dim iRegionMinXOffset As Integer = 0
        Dim iRegionMinYOffset As Integer = 0


        ' Template field regions are mapped page by page. The first region that starts a new page
        ' recomputes the scale and reference offsets; the following regions on that page reuse
        ' them. The test compares RegionField.FieldPageNumber with the RegionLocation.PageNumber
        ' saved from the last new-page region, so both must agree for a region to take the short
        ' path.
        For Each Region As OcrTemplateFieldRegion In Document.FieldRegions
            If iPrevPageNr = Region.RegionField.FieldPageNumber Then
                ' Scales and shifts in one step, rounding half away from zero. Example: template Y
                ' 812, content top 140 and yDiff 1.1136 give (672 * 1.1136) = 748.34, so 748,
                ' minus the Y offset, plus the document content top.
                Region.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal((Region.RegionLocation.Y - rcPageContentTemplateDoc.Y) * yDiff), 0, MidpointRounding.AwayFromZero)) - iRegionMinYOffset + rcPageContentTestDocContent.Y
                Region.RegionLocation.X = Convert.ToInt32(Math.Round(Convert.ToDecimal((Region.RegionLocation.X - rcPageContentTemplateDoc.X) * xDiff), 0, MidpointRounding.AwayFromZero)) - iRegionMinXOffset + rcPageContentTestDocContent.X
                Region.RegionLocation.Height = Convert.ToInt32(Math.Round(Convert.ToDecimal(Region.RegionLocation.Height * yDiff), 0, MidpointRounding.AwayFromZero))
                Region.RegionLocation.Width = Convert.ToInt32(Math.Round(Convert.ToDecimal(Region.RegionLocation.Width * xDiff), 0, MidpointRounding.AwayFromZero))
            Else
                'Careful: offsets are per page
                If Region.RegionLocation.PageNumber >= alTemplateDoc.Count OrElse Region.RegionLocation.PageNumber >= alTestDocContent.Count Then
                    ' A page with no rectangle in either list is mapped with ratio 1 and no
                    ' content shift.
                    yDiff = 1.0F
                    xDiff = 1.0F
                    rcPageContentTestDocContent = New Rectangle
                    rcPageContentTemplateDoc = New Rectangle

                Else
                    rcPageContentTestDocContent = CType(alTestDocContent(Region.RegionLocation.PageNumber), Rectangle)
                    rcPageContentTemplateDoc = CType(alTemplateDoc(Region.RegionLocation.PageNumber), Rectangle)
                    ' The ratios are worked out as in the table mapping, but per field-region
                    ' page.
                    yDiff = CSng(rcPageContentTestDocContent.Height) / CSng(rcPageContentTemplateDoc.Height)
                    xDiff = CSng(rcPageContentTestDocContent.Width) / CSng(rcPageContentTemplateDoc.Width)
                End If

                ' On a new page the region is only scaled here; the reference offsets are measured
                ' next and applied afterwards, which gives the same position as the one-step
                ' formula above.
                Region.RegionLocation.Y = Convert.ToInt32(Math.Round(Convert.ToDecimal((Region.RegionLocation.Y - rcPageContentTemplateDoc.Y) * yDiff), 0, MidpointRounding.AwayFromZero))
                Region.RegionLocation.X = Convert.ToInt32(Math.Round(Convert.ToDecimal((Region.RegionLocation.X - rcPageContentTemplateDoc.X) * xDiff), 0, MidpointRounding.AwayFromZero))
                Region.RegionLocation.Height = Convert.ToInt32(Math.Round(Convert.ToDecimal(Region.RegionLocation.Height * yDiff), 0, MidpointRounding.AwayFromZero))
                Region.RegionLocation.Width = Convert.ToInt32(Math.Round(Convert.ToDecimal(Region.RegionLocation.Width * xDiff), 0, MidpointRounding.AwayFromZero))


                Dim xOffsetTot As Integer = 0
                Dim yOffsetTot As Integer = 0
                Dim iCount As Integer = 0

                'Offsets are only needed for references points. for each page and must be defined in template file before image can be processed.
                If GetRefPointByWords(obPages, Document.TemplateDocumentProperties, sProcessFile, Region.RegionLocation.PageNumber, iRegionMinXOffset, iRegionMinYOffset, rcPageContentTestDocContent) Then
                    xOffsetTot = iRegionMinXOffset
                    yOffsetTot = iRegionMinYOffset
                    iCount += 1
                End If

                If GetRefPointByLines(obPages, Document.TemplateDocumentProperties, sProcessFile, Region.RegionLocation.PageNumber, iRegionMinXOffset, iRegionMinYOffset, rcPageContentTestDocContent) Then
                    xOffsetTot += iRegionMinXOffset
                    yOffsetTot += iRegionMinYOffset
                    iCount += 1
                End If

                ' The word and line reference offsets are combined as in the table mapping: the
                ' single result is used, or both are averaged with integer division.
                If iCount = 1 Then
                    iRegionMinXOffset = xOffsetTot
                    iRegionMinYOffset = yOffsetTot
                ElseIf iCount = 2 Then
                    iRegionMinXOffset = xOffsetTot \ 2
                    iRegionMinYOffset = yOffsetTot \ 2
                End If

                Region.RegionLocation.X = Region.RegionLocation.X - iRegionMinXOffset + rcPageContentTestDocContent.X
                Region.RegionLocation.Y = Region.RegionLocation.Y - iRegionMinYOffset + rcPageContentTestDocContent.Y
                ' Records the page so that later regions on it skip the reference-point search.
                iPrevPageNr = Region.RegionLocation.PageNumber
            End If


        Next

        ' When the table mapping did not set an offset, it is derived from the last field-region
        ' page's rectangles, ratios and reference offsets.
        If iOffsetX = 0 AndAlso iOffsetY = 0 Then
            iOffsetX = CInt(-rcPageContentTemplateDoc.X * xDiff) - iRegionMinXOffset + rcPageContentTestDocContent.X
            iOffsetY = CInt(-rcPageContentTemplateDoc.Y * yDiff) - iRegionMinYOffset + rcPageContentTestDocContent.Y
        End If


        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.InvoiceTemplate)
        OnOcrLibProcessing(ProcessEventArgs)

        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.AddedLayout)
        OnOcrLibProcessing(ProcessEventArgs)

        ' save our layout information
        oLocalProcessingResults.PageTemplateOffsetX = iOffsetX
        ' All of these layout values come from the last page processed, not from the first.
        oLocalProcessingResults.PageTemplateOffsetY = iOffsetY
        oLocalProcessingResults.PageTemplateHeightRatio = yDiff
        oLocalProcessingResults.PageTemplateWidthRatio = xDiff
        oLocalProcessingResults.PageRectangle = rcPageContentTestDocContent
        oLocalProcessingResults.TemplateRc = rcPageContentTemplateDoc

        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Tables)
        OnOcrLibProcessing(ProcessEventArgs)


        ' Guarantees that CleanupTotalLine runs at most once, even when several region names
        ' contain fXMLTotaalRegel.
        Dim bTotalsChecked As Boolean = False
        For Each Region As OcrTemplateFieldRegion In Document.FieldRegions

            ' cleanup the field according to the criteria of that field
            Dim sFieldValue As String
            ' Each raw floating value is cleaned up according to the field's data type and the
            ' language.
            sFieldValue = obFieldMgr.CleanupField(Region.RegionField.FieldFloatingValue, Region.RegionField.FieldDataType, m_obLanguage)
            Dim bFieldSuspect As Boolean = False
            ' delete the super huge dummy total in the template
            ' only need to do this once, as this is hardcoded fake crap only used when the template
            ' is created (contained in a variable according to the need for HTML escape)
            If bTotalsChecked = False AndAlso (Region.RegionField.Name.IndexOf(fXMLTotaalRegel) <> -1) Then
                InvoiceFreeformTable.CleanupTotalLine(oLocalProcessingResults)
                bTotalsChecked = True
            End If ' cleanup totalline
            ' cleanup the result field in the templates
            If bIsInvoice Then
                ' Invoice-specific cleanup runs only on non-empty values; the suspect flag
                ' compares the raw floating value with the cleaned value.
                If sFieldValue <> "" Then
                    Dim invoiceMgr As New InvoiceFieldMgr
                    sFieldValue = invoiceMgr.CleanupField(Region.RegionField.Name, sFieldValue)
                    bFieldSuspect = obFieldMgr.IsFieldSuspect(Region.RegionField.FieldFloatingValue, sFieldValue, Region.RegionField.FieldDataType)
                End If
            End If ' bIsInvoice
            ' add the field
            obFieldMgr.AddResultField(Region.RegionField.Name, Region.RegionField.FieldPageNumber, Region.RegionField.FieldDataType, sFieldValue, Region.RegionLocation.GetRegionRectangle, bFieldSuspect, 0, oLocalProcessingResults)
        Next


        'fill in empty fields
        FindMissingFields(m_obLanguage, obPages, oLocalProcessingResults)

        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.ExtractFile)
        OnOcrLibProcessing(ProcessEventArgs)


        ProcessEventArgs = New OCRLibProcessingEventArgs(eProcessing.Finished)
        OnOcrLibProcessing(ProcessEventArgs)
        If bIsInvoice Then

            ' The order matters: UpdateProcessResults runs first, then the fields are initialized
            ' and the total fields are calculated from them.
            UpdateProcessResults(m_obLanguage, obPages, oLocalProcessingResults)

            'Calculate Total Fields
            'Total Netto
            'Total Excl. VAT
            'Total VAT

            Dim InvoiceUtil As New InvoiceUtil
            InvoiceUtil.InitializeFields(oLocalProcessingResults)
            InvoiceUtil.CalcTotalFields(oLocalProcessingResults)

            'Is Template suspect?
            Dim sTotalSuspected As String = IsTotalsSuspected(oLocalProcessingResults)
            ' The result of IsTotalsSuspected is stored as its own field, so callers can see
            ' whether the template totals were doubted.
            obFieldMgr.AddResultField(fActionTotalsSuspected, OcrEngineResultFieldDataType.dtString, sTotalSuspected, 0.0, oLocalProcessingResults)
            Dim dTotalNetto As Decimal = obFieldMgr.GetAmountField(oLocalProcessingResults, fTotalNetto)
            Dim dTotalExclVAT As Decimal = obFieldMgr.GetAmountField(oLocalProcessingResults, fXMLTotalExclVAT)

            'If template is suspected and lines not found then do a normal scan
            If sTotalSuspected = "1" AndAlso dTotalNetto = 0 AndAlso dTotalExclVAT = 0 Then

                'Clear fields
                For i As Integer = oLocalProcessingResults.Fields.Count - 1 To START_CALC_AMOUNTS Step -1
                    ' Fields from index START_CALC_AMOUNTS to the end are removed from the back so
                    ' the indexes still to be removed stay valid; the fields before that index are
                    ' kept. When Count - 1 is below START_CALC_AMOUNTS, nothing is removed.
                    oLocalProcessingResults.Fields.RemoveAt(i)
                Next

                ' Do a normal scan
                Dim invoiceValidate As New InvoiceFreeform(m_obLanguage)
                ' A suspect template with no netto or excl. VAT total falls back to plain freeform
                ' recognition, and its outcome is stored under fActionComparFreeform using the
                ' same "0"/"1" rule as before.
                Dim bFF As Boolean = invoiceValidate.FuzzyLogicFreeform(m_oLibGlobals, m_obLanguage, obPages, obFirm, xDiff, yDiff, obFirm.m_bProcessLines, oLocalProcessingResults)
                obFieldMgr.AddResultField(fActionComparFreeform, OcrEngineResultFieldDataType.dtString, If(bFF, "0", "1"), 0, oLocalProcessingResults)

            End If

        End If

        _writeTraceLine(ProcessCalcFreeForm)

        ' The closing steps match the early exit: the files for the processed file are deleted,
        ' the invoice totals are built and the pages are added.
        oDbUtil.DeleteFilesInFolder(sProcessFile)

        If bIsInvoice Then
            InvoiceFreeformTable.CreateTotalTable(oLocalProcessingResults)
            InvoiceFreeformTable.CheckTotalByTotalLine(m_oLibGlobals, oLocalProcessingResults, m_obLanguage)
        End If

        ' Addpages
        AddPagesToOcrResult(oLocalProcessingResults, obPages)

        ' The template path ends here with the mapped fields, the layout values and, for invoices,
        ' the recalculated totals.
        Return oLocalProcessingResults
    End Function


#End Region
#End Region

End Class
End Namespace
