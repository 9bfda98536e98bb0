' Turns recognized OCR pages into document results. _ProcessDocResultList loads keywords and
' search formats through raised events, gathers amounts and freeform tables, and searches fields
' with a handler chosen by document type. When a matching template is found, it rescales the
' template's table and field regions onto the pages before filling in values. ExistsTemplateFile
' loads candidate templates into Me.Document, which the caller then reads for sizes, table regions
' and field regions. ProcessRectangle reads the text inside one rectangle, either from given pages
' or after starting the engine on an image file, which also sets the shared xDiff and yDiff scale
' fields. GetRefPointByLines searches for the offset that best lines up a template's reference
' lines with the lines found on a page.
#Region "Imports"

Imports System.Xml
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TemplateManagement
Imports System.Drawing
Imports System.IO

#End Region

Namespace [Lib]

    Partial Public NotInheritable Class OcrEngine
        Inherits Wrapper.OcrEngineBase

#Region "Constants"


#End Region


#Region "Variables"

#End Region


#Region "Private Methods"

        ''' <summary>
        ''' Runs the full extraction over already recognized pages and returns one result object
        ''' holding currency amounts, tables, fields and the pages themselves. sDocType picks the
        ''' keyword set, the template file and the field search handler. bRecognizedCurrency and
        ''' bRecognizedTable switch on the amount and freeform table passes. IsTxt set to True skips
        ''' all template work.
        ''' </summary>
        Public Function _ProcessDocResultList(ByVal oDocPages As OcrEngineDocumentPageCollection, _
                                                                      ByVal sProcessFile As String, ByVal sDocType As String, ByVal bDebugMode As Boolean, ByVal bRecognizedCurrency As Boolean, ByVal bRecognizedTable As Boolean, ByVal VATPercentages As ArrayList, ByVal sXmlFile As String, ByVal IsTxt As Boolean) As OcrEngineDocProcessingResults

            ' An empty page collection yields Nothing rather than an empty result, so callers must
            ' check for Nothing.
            If oDocPages.Count = 0 Then
                Return Nothing
            Else
                ' The first page's recognized rectangle serves as the document size. Template
                ' scaling below compares against it, so all pages are taken to be that size.
                Dim rectDocSize As Rectangle = CType(oDocPages(0), OcrEngineRecognizedObject).RecognizedRectangle
                Dim obFieldMgr As New OcrFieldMgr
                Dim iMaxFieldHeight As Integer = 0
                ' Keeps the tallest page rectangle height found across all pages; this value is
                ' passed to the freeform table pass.
                For Each obPage As OcrEngineDocumentPage In oDocPages
                    If CType(obPage, OcrEngineRecognizedObject).RecognizedRectangle.Height > iMaxFieldHeight Then
                        iMaxFieldHeight = CType(obPage, OcrEngineRecognizedObject).RecognizedRectangle.Height
                    End If
                Next

                ' Runs before the keyword and format loads, which key on the language code of
                ' m_obLanguage.
                GetDocumentLanguage(oDocPages)

                'Load the devide keys to the libglobals
                Dim obKeywords As New InvoiceLib.OcrLibSearchKeywordEventArgs
                ' Raising the event lets a handler fill KeywordDS and SearchKeywordDS; whatever
                ' the handler left in them is then loaded into the shared globals for this
                ' document type and language.
                OnOcrLibSearchKeyword(obKeywords)

                m_oLibGlobals.LoadKeywords(sDocType, obKeywords.KeywordDS)
                m_oLibGlobals.LoadSearchKeywords(sDocType, GetLanguageCode(m_obLanguage), obKeywords.SearchKeywordDS)

                'Add Implement for Search Pattern/Format Collection
                Dim obSearch As New InvoiceLib.OcrLibSearchEventArgs
                ' Same pattern as the keyword event: a handler supplies the format and group
                ' format data sets, which are loaded for the current language.
                OnOcrLibSearch(obSearch)
                m_oLibGlobals.LoadSearchFormats(GetLanguageCode(m_obLanguage), obSearch.SearchFormatDS, obSearch.SearchGrpFormatDS)

                Dim oProcessedDocumentPage As OcrEngineDocProcessingResults = New OcrEngineDocProcessingResults
                Dim obArgs As OCRLibProcessingEventArgs

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.FindKeywordsOnDocument)
                OnOcrLibProcessing(obArgs)

                ' Amounts are gathered into m_oLibGlobals and copied to the result only when
                ' currency recognition is asked for.
                If bRecognizedCurrency = True Then
                    'Gets currency amounts
                    obFieldMgr.GetAllAmounts(m_oLibGlobals, oDocPages)
                    oProcessedDocumentPage.CurrencyList = m_oLibGlobals.CurrencyList
                End If

                Dim obTable As New InvoiceLib.InvoiceFreeformTable(m_obLanguage)
                ' Table recognition needs the amounts too, so they are gathered here if the
                ' currency pass above did not already do it; this way they are never gathered
                ' twice.
                If bRecognizedTable = True Then
                    If bRecognizedCurrency = False Then
                        'Gets currency amounts
                        obFieldMgr.GetAllAmounts(m_oLibGlobals, oDocPages)
                    End If
                    'Get all possible table
                    obTable.ProcessPageTables(m_oLibGlobals, m_obLanguage, sProcessFile, xDiff, yDiff, iMaxFieldHeight, oDocPages, m_oLibGlobals.StartupPath, bDebugMode, VATPercentages)
                End If

                ' This trace line and the one after the field search record wall-clock times
                ' around the search steps.
                Trace.WriteLine(ᙵ.យᙉ & DateTime.Now.ToString)
                ' Multi-value fields are searched on every document type before the type-specific
                ' single-value search below.
                m_obDocumentUtil.SearchMultiValueOnPage(m_oLibGlobals, sDocType, m_obLanguage, oDocPages, _
                                  oProcessedDocumentPage, oDocPages.Count, IsTxt, m_oLibGlobals.StartupPath)

                ' The lowercased document type chooses the field search handler: one constant
                ' sends the pages to the banking search, a second to order matching, and any other
                ' type to the generic page search. All three write into the same result object.
                If sDocType.ToLower = ᙵ.ឞᙉ Then
                    'Drive bank on page
                    Dim obBanking As Bank.Banking = New Bank.Banking()
                    obBanking.SearchBankFieldValue(m_oLibGlobals, sDocType, m_obLanguage, oDocPages, _
                                     oProcessedDocumentPage, oDocPages.Count, IsTxt, m_oLibGlobals.StartupPath)
                ElseIf sDocType.ToLower = ᙵ.ហᙉ Then
                    Dim obMatching As OrderMatching.Matching = New OrderMatching.Matching()

                    obMatching.SearchMatchFieldValue(m_oLibGlobals, sDocType, m_obLanguage, oDocPages, _
                                    oProcessedDocumentPage, oDocPages.Count, IsTxt, m_oLibGlobals.StartupPath)
                Else
                    m_obDocumentUtil.SearchFieldValueOnPage(m_oLibGlobals, sDocType, m_obLanguage, oDocPages, _
                     oProcessedDocumentPage, oDocPages.Count, IsTxt, m_oLibGlobals.StartupPath)
                End If
                Trace.WriteLine(ᙵ.អᙉ & DateTime.Now.ToString)

                Dim bUseTemplate As Boolean

                'Possible Template
                If IsTxt = False Then
                    ' The template path is built from the startup path, a folder constant, the
                    ' document type and an extension constant. A successful call also leaves the
                    ' matched template loaded in Me.Document.
                    bUseTemplate = ExistsTemplateFile(oDocPages, m_oLibGlobals.StartupPath & ᙵ.ឤᙉ & sDocType & ᙵ.ឦᙉ)
                    'Passible Field
                    If CheckTemplateVersion(bUseTemplate) Then
                        ' A zero template size falls back to the real page size, which makes that
                        ' scale ratio 1 and avoids dividing by zero.
                        If Me.Document.TemplateDocumentProperties.ImageHeight = 0 Then
                            Me.Document.TemplateDocumentProperties.ImageHeight = rectDocSize.Height
                        End If
                        If Me.Document.TemplateDocumentProperties.imagewidth = 0 Then
                            Me.Document.TemplateDocumentProperties.imagewidth = rectDocSize.Width
                        End If
                        ' Scale ratios from template coordinates to page pixels. For example, a
                        ' 2480-pixel-high page against a template height of 1240 gives yDiff 2.0,
                        ' so a template Y of 300 maps to 600.
                        Dim yDiff As Single = CType(rectDocSize.Height, Single) / CType((Document.TemplateDocumentProperties.ImageHeight), Single)
                        Dim xDiff As Single = CType(rectDocSize.Width, Single) / CType((Document.TemplateDocumentProperties.imagewidth), Single)

                        'determine the page to process the table
                        'Guess it by the index for template table region.
                        Dim i As Integer = 0, iPage As Integer = 0
                        ' Only the first template table region is used. iPage ends up as the page
                        ' that matched it, and the row population step below uses that page.
                        If Not Me.Document.TableRegions Is Nothing AndAlso Me.Document.TableRegions.Count > 0 Then
                            Dim rec As New Rectangle
                            Dim tableRegion As OcrTemplateTableRegion =
                                    Me.Document.TableRegions(0)
                            ' Every page that is not the region's page adds a Nothing placeholder
                            ' to Tables. This keeps table positions in step with page numbers
                            ' until the clean-up loop removes the placeholders.
                            For pageNum As Integer = 0 To oDocPages.Count - 1
                                If tableRegion.RegionLocation.PageNumber = pageNum Then
                                    iPage = pageNum
                                    Dim page As OcrEngineDocumentPage = oDocPages(pageNum)

                                    Dim templateRec As New Rectangle
                                    ' Region X and width are scaled by xDiff, and Y and height by
                                    ' yDiff, then truncated to whole pixels by the Integer
                                    ' conversion.
                                    templateRec.X = CType(tableRegion.RegionLocation.X * xDiff, Integer)
                                    templateRec.Width = CType(tableRegion.RegionLocation.Width * xDiff, Integer)
                                    If tableRegion.RegionLocation.PageNumber = pageNum Then
                                        templateRec.Y = CType(tableRegion.RegionLocation.Y * yDiff, Integer)
                                        templateRec.Height = CType(tableRegion.RegionLocation.Height * yDiff, Integer)
                                    Else
                                        templateRec.Y = page.RecognizedTableRectangle.Y
                                        templateRec.Height = page.RecognizedTableRectangle.Height
                                    End If


                                    ' A non-empty end-line setting lets the table height come from
                                    ' where that line is found on the page instead of from the
                                    ' template height.
                                    If tableRegion.TemplateRegionProperties.TableEndLine <> "" Then
                                        'Get the last row if there is a certain last row to specify the table height
                                        templateRec.Height = getTableHeightbyTableEndLine(page, tableRegion.TemplateRegionProperties.TableEndLine, templateRec)
                                    End If
                                    ' If the end-line search gives zero or less, the scaled
                                    ' template height is used again, so the table never has an
                                    ' empty height.
                                    If templateRec.Height <= 0 Then
                                        templateRec.Height = CType(tableRegion.RegionLocation.Height * yDiff, Integer)
                                    End If

                                    ' The page's table rectangle is replaced by the template one,
                                    ' and the column regions below take their vertical span from
                                    ' it.
                                    page.RecognizedTableRectangle = templateRec

                                    Dim objTable As New OcrEngineResultTable
                                    objTable.Name = ᙵ.ឨᙉ
                                    objTable.PageNumber = pageNum
                                    objTable.ResultRectangle = templateRec
                                    objTable.IsSuspect = False

                                    If tableRegion.ColumnRegions.Count > 0 Then

                                        For Each ColumnRegion As OcrTemplateColumnRegion In tableRegion.ColumnRegions
                                            ' The scaled X and width are written back into the
                                            ' template's own column regions, and each column is
                                            ' stretched to the table's full height.
                                            ColumnRegion.RegionLocation.X =
                                                CType(ColumnRegion.RegionLocation.X * xDiff, Integer)
                                            ColumnRegion.RegionLocation.Width =
                                                CType(ColumnRegion.RegionLocation.Width * xDiff, Integer)
                                            ColumnRegion.RegionLocation.Y = page.RecognizedTableRectangle.Y
                                            ColumnRegion.RegionLocation.Height = page.RecognizedTableRectangle.Height
                                            Dim obObject As New OcrEngineResultTableColumn
                                            ' Maps each template field name to a result column
                                            ' name. A field name that matches none of the cases
                                            ' leaves the column's Name at its default.
                                            Select Case ColumnRegion.RegionField.Name
                                                Case ᙵ.ឪᙉ
                                                    obObject.Name = ᙵ.awr
                                                Case ᙵ.ឬᙉ
                                                    obObject.Name = ᙵ.awt
                                                Case ᙵ.ឮᙉ
                                                    obObject.Name = ᙵ.awv
                                                Case ᙵ.ឰᙉ
                                                    obObject.Name = ᙵ.awx
                                                Case ᙵ.ឲᙉ
                                                    obObject.Name = ᙵ.awz
                                                Case ᙵ.awn
                                                    obObject.Name = ᙵ.axb
                                                Case ᙵ.awp
                                                    obObject.Name = ᙵ.axd
                                                Case ""
                                                    obObject.Name = ""
                                            End Select
                                            Dim rect As New Rectangle
                                            rect.X = ColumnRegion.RegionLocation.X
                                            rect.Width = ColumnRegion.RegionLocation.Width
                                            rect.Y = ColumnRegion.RegionLocation.Y
                                            rect.Height = ColumnRegion.RegionLocation.Height
                                            obObject.ResultRectangle = rect
                                            obObject.PageNumber = pageNum
                                            obObject.DataType = InvoiceLib.InvoiceFreeformTable.GetDataType(ColumnRegion.RegionField.Name)
                                            obObject.IsSuspect = False
                                            objTable.Columns.Add(obObject)
                                        Next
                                    End If
                                    ' This rectangle copies only the table's vertical span; its X
                                    ' and width stay zero, so the columns added below have no
                                    ' horizontal position of their own.
                                    rec = New Rectangle
                                    rec.Y = objTable.ResultRectangle.Y
                                    rec.Height = objTable.ResultRectangle.Height
                                    ' Two columns are added empty when the template does not
                                    ' define them, so the table always carries both.
                                    If objTable.Columns.Find(ᙵ.axf) = Nothing Then
                                        Dim col As New OcrEngineResultTableColumn
                                        col.Name = ᙵ.axg
                                        col.ResultRectangle = rec
                                        col.PageNumber = pageNum
                                        col.DataType = InvoiceLib.InvoiceFreeformTable.GetDataType(col.Name)
                                        col.IsSuspect = False
                                        objTable.Columns.Add(col)
                                    End If
                                    If objTable.Columns.Find(ᙵ.axi) = Nothing Then
                                        Dim col As New OcrEngineResultTableColumn
                                        col.Name = ᙵ.axk
                                        col.ResultRectangle = rec
                                        col.PageNumber = pageNum
                                        col.DataType = InvoiceLib.InvoiceFreeformTable.GetDataType(col.Name)
                                        col.IsSuspect = False
                                        objTable.Columns.Add(col)
                                    End If
                                    ' The table is added to the results only when all three of
                                    ' these columns exist. In that case one more column is also
                                    ' added if it is missing. Otherwise the page gets neither a
                                    ' table nor a placeholder.
                                    If objTable.Columns.Find(ᙵ.axm) <> Nothing AndAlso _
                                       objTable.Columns.Find(ᙵ.axo) <> Nothing AndAlso _
                                       objTable.Columns.Find(ᙵ.axq) <> Nothing Then
                                        If objTable.Columns.Find(ᙵ.axs) = Nothing Then
                                            Dim col As New OcrEngineResultTableColumn
                                            col.ResultRectangle = rec
                                            col.Name = ᙵ.axu
                                            col.PageNumber = pageNum
                                            col.DataType = InvoiceLib.InvoiceFreeformTable.GetDataType(ᙵ.axw)
                                            col.IsSuspect = False
                                            objTable.Columns.Add(col)
                                        End If
                                        oProcessedDocumentPage.Tables.Add(objTable)
                                    End If

                                    'Record the table Rectangel position for training
                                    If bDebugMode = True Then
                                        Dim sDebugPath As String = m_oLibGlobals.StartupPath & ᙵ.axy
                                        Dim sDebugFile As String = sDebugPath & ᙵ.aya & _
                                            Path.GetFileNameWithoutExtension(sProcessFile) & ᙵ.ayc
                                        Dim tw As StreamWriter = File.AppendText(sDebugFile)
                                        tw.WriteLine(ᙵ.aye & pageNum.ToString & "=" & page.RecognizedTableRectangle.X & ᙵ.ayg & page.RecognizedTableRectangle.Y & ᙵ.ayh & page.RecognizedTableRectangle.Width & ᙵ.ayj & page.RecognizedTableRectangle.Height)
                                        tw.WriteLine(ᙵ.ayl)
                                        tw.Close()
                                    End If

                                Else
                                    oProcessedDocumentPage.Tables.Add(Nothing)
                                End If
                            Next

                        End If

                        ' Placeholders count toward this check, so rows are populated whenever the
                        ' template had a table region for any page. m_bProcessTableByTemplate
                        ' records that the template path filled the tables.
                        If oProcessedDocumentPage.Tables.Count > 0 Then
                            obTable.PopulateTemplateDocTableRows(m_oLibGlobals, oDocPages, xDiff, yDiff, oProcessedDocumentPage, bDebugMode, iPage, VATPercentages)
                            m_bProcessTableByTemplate = True
                            Dim bIsSkip As Boolean = True
                            ' Removes the Nothing placeholders one at a time and restarts the scan
                            ' after each removal, because removing an item ends the For Each
                            ' enumeration over that collection.
                            While bIsSkip = True
                                bIsSkip = False
                                For Each oRemoveItem As OcrEngineResultTable In oProcessedDocumentPage.Tables
                                    If Nothing = oRemoveItem Then
                                        oProcessedDocumentPage.Tables.Remove(oRemoveItem)
                                        bIsSkip = True
                                        Exit For
                                    End If
                                Next
                            End While

                        End If

                        ' Every field location is placed first and the values are read in a second
                        ' pass, so each value is read after its location has been set for these
                        ' pages.
                        For Each objField As OcrTemplateFieldRegion In Document.FieldRegions
                            SetFieldRegionLocation(objField, xDiff, yDiff, oDocPages)
                        Next

                        For Each objField As OcrTemplateFieldRegion In Document.FieldRegions
                            ' A value is cleaned twice: once by data type and language, and then
                            ' by field name. Only a non-empty result is checked for suspicion, so
                            ' an empty field is stored as not suspect.
                            Dim sValue As String = obFieldMgr.CleanupField(objField.RegionField.FieldFloatingValue, objField.RegionField.FieldDataType, m_obLanguage)
                            Dim bSuspect As Boolean = False
                            If sValue <> "" Then
                                Dim obInvoiceFieldMgr As New TrainerLib.InvoiceFieldMgr
                                sValue = obInvoiceFieldMgr.CleanupField(objField.RegionField.Name, sValue)

                                bSuspect = obFieldMgr.IsFieldSuspect(objField.RegionField.FieldFloatingValue, sValue, objField.RegionField.FieldDataType)
                            End If

                            'Merge field in docment result must set the page number.

                            obFieldMgr.AddDocResultField(objField.RegionField.Name, _
                                                    objField.RegionField.FieldPageNumber, _
                                                    objField.RegionField.FieldDataType, _
                                                    sValue, _
                                                    objField.RegionLocation.GetRegionRectangle, _
                                                    bSuspect, _
                                                    0, _
                                                   oProcessedDocumentPage)

                        Next

                        ' After the template fields are stored, any document fields still missing
                        ' are searched for on the pages.
                        FindDocMissingFields(m_obLanguage, oDocPages, oProcessedDocumentPage)

                    Else  'Get default best size rectangle table region
                        ' Without a usable template, rows come from the freeform table pass using
                        ' the class-level xDiff and yDiff.
                        obTable.PopulateDocTableRows(m_oLibGlobals, Wrapper.Defines.OcrDocumentScanType.TypeFreeForm, m_obLanguage, oDocPages, xDiff, yDiff, oProcessedDocumentPage, bDebugMode, VATPercentages)
                    End If
                End If

                ' These stage events are raised in this fixed order only after all extraction is
                ' done, so handlers see the finished result.
                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.FindFieldsOnPage)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateGLSTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateTSTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateDBTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateVATTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateAPIssuableTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateAccountTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateSerialTable)
                OnOcrLibProcessing(obArgs)

                obArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.AddSuccessiveTable)
                OnOcrLibProcessing(obArgs)

                ' The recognized pages are attached last, so the returned object carries the
                ' source pages alongside the extracted data.
                AddDocPagesToOcrResult(oProcessedDocumentPage, oDocPages)

                Return oProcessedDocumentPage
            End If

        End Function

        ''' <summary>
        ''' Copies each page into the DocumentPages of a general processing result, in collection
        ''' order.
        ''' </summary>
        Private Sub AddPagesToOcrResult(ByVal obResults As OcrEngineProcessingResults, ByVal obPages As OcrEngineDocumentPageCollection)
            For Each obPage As OcrEngineDocumentPage In obPages
                obResults.DocumentPages.Add(obPage)
            Next
        End Sub

        ''' <summary>
        ''' Same copy for document results; used by _ProcessDocResultList before it returns.
        ''' </summary>
        Private Sub AddDocPagesToOcrResult(ByVal obResults As OcrEngineDocProcessingResults, ByVal obPages As OcrEngineDocumentPageCollection)
            For Each obPage As OcrEngineDocumentPage In obPages
                obResults.DocumentPages.Add(obPage)
            Next
        End Sub

        ''' <summary>
        ''' Replaces ProcessingResults with a new object holding at most one field: the text found
        ''' inside obRect on the given page. A null or empty collection, or a page index at or past
        ''' Count, returns the result with no fields.
        ''' </summary>
        Public Function ProcessRectangle(ByVal obPages As OcrEngineDocumentPageCollection, ByVal iPageNumber As Integer, ByVal obRect As Rectangle) As OcrEngineProcessingResults

            ProcessingResults = New OcrEngineProcessingResults
            ProcessingResults.Fields.Clear()

            If Not obPages Is Nothing AndAlso obPages.Count > 0 Then
                If iPageNumber < obPages.Count Then

                    Dim objField As New OcrEngineResultField

                    ' The field is marked suspect and typed as a rectangle because the area is
                    ' chosen by the caller, not located by a field search.
                    objField.IsSuspect = True
                    objField.PageNumber = iPageNumber
                    objField.Name = "SelectedField"
                    objField.DataType = OcrEngineResultFieldDataType.RectangleType
                    objField.ResultRectangle = obRect
                    objField.Value = MyBase.LocateTextInPage(obPages.Item(iPageNumber), obRect)
                    ProcessingResults.Fields.Add(objField)
                End If
            End If

            Return ProcessingResults

        End Function

        ''' <summary>
        ''' Reads the text inside one rectangle of an image file. Before any engine work, it checks
        ''' the engine type, the file extension and the startup folder, throwing if any check fails.
        ''' </summary>
        Public Function ProcessRectangle(ByVal sImageFile As String, ByVal iPageNumber As Integer, ByVal obRect As Rectangle) As OcrEngineProcessingResults

            If m_emType <> Defines.OcrEngineType.FormRecognition Then
                Throw New Wrapper.OcrEngineImageReadException("Type does not exists (Should be FREngine)")
            End If

            If True <> IsValidFileExt(Path.GetExtension(sImageFile)) Then
                Throw New Wrapper.OcrEngineImageReadException("Image does not exists")
            End If

            If Not Directory.Exists(m_oLibGlobals.StartupPath) Then
                Throw New Wrapper.OcrEngineImageReadException("Root directory does not exists")
            End If

            Dim tStartLoadLib As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.LoadLibrary)
            OnOcrLibProcessing(tStartLoadLib)

            ' Attaches the field-value handler before the engine is started.
            AddHandler OcrLibFieldValue, AddressOf OnOcrLibFieldValue

            ' Each start-up failure disposes the engine first and then throws, so no half-started
            ' engine is left open.
            If Not m_bIsActivated Then
                _dispose("")
                Throw New Wrapper.OcrEngineNotInitializedException("Could not activate OCR Engine")
            End If

            ' The engine is initialized with the startup folder and its DB and Temp subfolders.
            If Not Initialize(m_oLibGlobals.StartupPath, _
                              m_oLibGlobals.StartupPath & "/DB", _
                              m_oLibGlobals.StartupPath & "/Temp") Then
                _dispose("")
                Throw New Wrapper.OcrEngineNotInitializedException("OCR Engine Initialization failed")
            End If

            Dim oImageEngine As PELMEVEL.Image.ImageEngine
            oImageEngine = New PELMEVEL.Image.ImageEngine(PELMEVEL.Engine.OcrLibGlobals.g_sDevLicKey, Wrapper.Defines.OcrEngineType.Unknown)

            Dim imgSize As Rectangle = oImageEngine.GetImageSize(sImageFile)
            ' Sets the shared xDiff and yDiff fields from the image size against the default size.
            ' An image twice the default height gives yDiff 2. GetRefPointByLines and the freeform
            ' table passes read these fields.
            yDiff = imgSize.Height / DEFAULT_IMG_HEIGHT
            xDiff = imgSize.Width / DEFAULT_IMG_WIDTH

            Dim iNumberOfPages As Integer
            iNumberOfPages = oImageEngine.GetNumberOfPages(sImageFile)

            ' These stage events are raised as progress notices in a fixed sequence around
            ' document creation; the stage names do not match work done in this method.
            Dim tStartCreateDocObj As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.FindKeywordsOnDocument)
            OnOcrLibProcessing(tStartCreateDocObj)

            Dim tStartRecognizeCharacters As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.LocateTableRegions)
            OnOcrLibProcessing(tStartRecognizeCharacters)

            Dim tStartRetrieveLine As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.FindFieldsOnPage)
            OnOcrLibProcessing(tStartRetrieveLine)

            Dim tStartGLSTable As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateGLSTable)
            OnOcrLibProcessing(tStartGLSTable)

            Dim tStartTSTable As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateTSTable)
            OnOcrLibProcessing(tStartTSTable)

            Dim tStartDBTable As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateDBTable)
            OnOcrLibProcessing(tStartDBTable)

            ' Recognizes the image file as a document in English text and keeps the pages in a
            ' local before the engine is disposed.
            Dim m_oDocumentPages As OcrEngineDocumentPageCollection = MyBase.CreateFRDigitalDocument(Wrapper.Defines.OcrTextType.Normal, _
                                                                                              Defines.DocumentLanguage.English, sImageFile)

            Dim tEndCreateDocObj As OCRLibProcessingEventArgs = New OCRLibProcessingEventArgs(Wrapper.Defines.OCRLibProcessStage.PopulateVATTable)
            OnOcrLibProcessing(tEndCreateDocObj)

            ' The engine is disposed before the rectangle is read, so the page-collection overload
            ' works only from the pages already captured.
            Dispose()

            Return ProcessRectangle(m_oDocumentPages, iPageNumber, obRect)
        End Function

        ''' <summary>
        ''' Finds a template for the pages and returns True when one is chosen. Each candidate file
        ''' in the template's folder is loaded into Me.Document in turn, so on success Me.Document
        ''' holds the chosen template. When none fits, it holds the last one loaded.
        ''' </summary>
        Private Function ExistsTemplateFile(ByVal obPages As OcrEngineDocumentPageCollection, ByVal sTemplateFile As String) As Boolean
            Dim bResult As Boolean = False
            ' An empty path or a missing file returns False before any template is loaded, so
            ' Me.Document stays as it was.
            If sTemplateFile = "" Then
                Return False
            End If
            If File.Exists(sTemplateFile) = False Then
                Return False
            End If

            Dim obDirectory As DirectoryInfo = New DirectoryInfo(System.IO.Path.GetDirectoryName(sTemplateFile))

            Dim fiInfo As FileInfo
            For Each fiInfo In obDirectory.GetFiles(ᙵ.ayn)
                Dim obTemplateDocument As New XmlDocument
                Dim obTemplateMgr As OcrTemplateMgr
                obTemplateDocument.Load(fiInfo.FullName)
                ProcessTemplateData(obTemplateDocument)
                If bResult = False Then
                    ' If the folder holds exactly one file matching this pattern, the first loaded
                    ' template is accepted without checking keywords.
                    If obDirectory.GetFiles(ᙵ.ayp).Length = 1 Then
                        'Check for just 1 template per doctype
                        bResult = True
                        Exit For
                    End If
                    obTemplateMgr = New OcrTemplateMgr
                    ' Otherwise a template is accepted when its select and not-select keywords,
                    ' just loaded into Me.Document, match the pages. The first match stops the
                    ' search.
                    If obTemplateMgr.FindTemplate(obPages, Me.Document.TemplateDocumentProperties.SelectKeywords, Me.Document.TemplateDocumentProperties.NotSelectKeywords) = True Then
                        bResult = True
                        Exit For
                    End If
                End If
            Next fiInfo
            Return bResult
        End Function

        ''' <summary>
        ''' Searches offsets from -100 to 100 in steps of 5 and writes to iMinY and iMinX the
        ''' offsets that line up the most template reference positions with lines on the page.
        ''' Returns False when either line list has three or fewer lines, when the page has no
        ''' reference entry, or when anything throws, including parse errors or missing list
        ''' entries.
        ''' </summary>
        Private Function GetRefPointByLines(ByVal obPages As OcrEngineDocumentPageCollection, ByVal obProperties As PELMEVEL.TemplateManagement.OcrTemplateDocumentProperties, _
                                            ByVal sFile As String, ByVal iPageNumber As Integer, ByRef iMinX As Integer, _
                                            ByRef iMinY As Integer, ByVal _NewPageRc As Rectangle) As Boolean
            Try
                Dim obImageEngine As New PELMEVEL.Image.ImageEngine(Engine.OcrLibGlobals.g_sDevLicKey, Wrapper.Defines.OcrEngineType.Unknown)
                obImageEngine.GetNumberOfPages(sFile)

                Dim obLicImageEngine As New PELMEVEL.Image.ImageEngine(Engine.OcrLibGlobals.g_sLicenseKey)
                Dim rcImageSize As Rectangle = obImageEngine.GetImageSize(sFile, iPageNumber)

                Dim obTable As New InvoiceLib.InvoiceFreeformTable(m_obLanguage)
                ' Vertical lines are filtered against the page image height and xDiff; horizontal
                ' lines are taken as found. Both lists are treated as rectangles below.
                Dim obVertList As ArrayList = obTable.RetrieveLinesVert(obPages(iPageNumber).VertLines, 0, rcImageSize.Height, xDiff)
                Dim obHorzList As ArrayList = obTable.RetrieveLinesHorz(obPages(iPageNumber).HorzLines)

                If obVertList.Count <= 3 OrElse obHorzList.Count <= 3 Then
                    Return False
                End If

                ' The reference string holds one block per page, split by a constant separator.
                ' Each block is split by "|" into entries, and each entry by ";" into a first and
                ' a second value.
                Dim sRefer() As String = Document.TemplateDocumentProperties.ReferencePoints.Split(New String() {ᙵ.ayr}, StringSplitOptions.None)
                If iPageNumber >= sRefer.Length Then
                    Return False
                End If

                Dim arr() As String = sRefer(iPageNumber).Split("|"c)

                Dim indexHorzFrom As Integer = 0
                Dim indexHorzTo As Integer = 0
                Dim indexVertFrom As Integer = 0
                Dim indexVertTo As Integer = 0

                ' Records the index of the last entry whose first value equals each of four marker
                ' constants. The entries between these markers are read as positions below, and a
                ' marker that is absent leaves its index at 0.
                For j As Integer = 0 To arr.Length - 1
                    If arr(j).Split(";"c)(0) = ᙵ.ayt Then
                        indexHorzFrom = j
                    End If
                    If arr(j).Split(";"c)(0) = ᙵ.ayv Then
                        indexHorzTo = j
                    End If
                    If arr(j).Split(";"c)(0) = ᙵ.ᠾᙉ Then
                        indexVertFrom = j
                    End If
                    If arr(j).Split(";"c)(0) = ᙵ.ayy Then
                        indexVertTo = j
                    End If
                Next

                ' The entry right after the fourth marker gives the base point, X;Y, that the
                ' template positions are measured from.
                Dim iImageLbX As Integer = Integer.Parse(arr(indexVertTo + 1).Split(";"c)(0))
                Dim iImageLbY As Integer = Integer.Parse(arr(indexVertTo + 1).Split(";"c)(1))

                Dim iAdjust As Integer = 0
                Dim iCounter As Integer = 0
                Dim tmp As Integer = 0

                ' For each trial offset, counts how many template Y positions, read from the
                ' entries between the second and third markers, fall within 4 pixels of a
                ' horizontal line once scaled by yDiff and shifted by the page rectangle's Y. For
                ' example, template Y 500, base Y 100, yDiff 1.5, page Y 0 and a line at 590 give
                ' |600 − 590 − i| < 4, which holds only at i = 10.
                For i As Integer = -100 To 100 Step 5
                    iCounter = 0
                    For p As Integer = indexHorzTo + 1 To indexVertFrom - 1
                        Dim iPosY As Integer = Integer.Parse(arr(p).Split(";"c)(1))
                        For q As Integer = 0 To obHorzList.Count - 1
                            Dim rcLine As Rectangle = CType(obHorzList(q), Rectangle)
                            Dim linepos As Integer = rcLine.Y
                            If Math.Abs((iPosY - iImageLbY) * yDiff - linepos - i + _NewPageRc.Y) < 4 Then
                                iCounter += 1
                                Exit For
                            End If
                        Next
                    Next

                    ' Ties among offsets up to zero move the pick toward zero, while a positive
                    ' offset must strictly beat the best count. With 6 matches at both -10 and +5,
                    ' -10 is kept, and when nothing matches at all the result is 0.
                    If i <= 0 Then
                        If iCounter >= tmp Then
                            tmp = iCounter
                            iMinY = i
                        End If
                    Else
                        If iCounter > tmp Then
                            tmp = iCounter
                            iMinY = i
                        End If
                    End If
                Next

                tmp = 0
                iCounter = 0

                ' The same search is repeated for X: template X positions, read from the entries
                ' between the first and second markers, are matched against vertical lines using
                ' xDiff and the page rectangle's X, with the same tie rule deciding iMinX.
                For i As Integer = -100 To 100 Step 5
                    iCounter = 0
                    For p As Integer = indexHorzFrom + 1 To indexHorzTo - 1
                        Dim iPosX As Integer = Integer.Parse(arr(p).Split(";"c)(0))
                        For q As Integer = 0 To obVertList.Count - 1
                            Dim linepos As Integer = CType((obVertList(q)), Rectangle).X
                            If Math.Abs((iPosX - iImageLbX) * xDiff - linepos - i + _NewPageRc.X) < 4 Then
                                iCounter += 1
                                Exit For
                            End If
                        Next
                    Next

                    If i <= 0 Then
                        If iCounter >= tmp Then
                            tmp = iCounter
                            iMinX = i
                        End If
                    Else
                        If iCounter > tmp Then
                            tmp = iCounter
                            iMinX = i
                        End If
                    End If
                Next

                Return True
            Catch
                Return False
            End Try
        End Function

#End Region

    End Class
End Namespace
