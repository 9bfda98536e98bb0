Option Strict On
Option Explicit On 
Option Compare Binary
Imports System.Runtime.InteropServices
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.OcrResults

Namespace [Lib]
Partial Public NotInheritable Class OcrEngine : Inherits PELMEVEL.Wrapper.OcrEngineBase : Implements IDisposable

#Region " Variable declarations "

#End Region ' Variable declarations 

#Region " Publicly available interfaces "

  ''' <summary>
  ''' Runs the field, table and template steps over already recognised pages and raises progress
  ''' events along the way. sDocTypeId is used only when the freeform step fails.
  ''' </summary>
  Private Function _ProcessText(ByVal obPages As OcrEngineDocumentPageCollection, ByVal sDossierId As String, _
                     ByVal sDocTypeId As Object, ByVal bIsInvoice As Boolean, ByVal bIsPurchase As Boolean, ByVal bDebugMode As Boolean, _
                     ByVal bUseSFS As Boolean) As OcrEngineProcessingResults


    ' Langt inne i ProcessText()
    Dim obFieldMgr As New OcrFieldMgr()

    Dim processingEventArgs As OCRLibProcessingEventArgs

    Dim iRows As Int32 = 0

    ' Find the largest recognized rectangle height among the pages.
    For Each obPage As OcrEngineDocumentPage In obPages
      ' iRows ends as the largest page height, for example 3508 for pages of 3300 and 3508. It
      ' stays 0 when obPages is empty, and it is passed on to ProcessPageTables.
      If obPage.RecognizedRectangle.Height > iRows Then iRows = obPage.RecognizedRectangle.Height
    Next

    '20081624: Invoice ProcessText SFS 1569 First run
    Trace.WriteLine("- Total time        (start)           : " & System.DateTime.Now.ToString)

    ' Keep this call ahead of LoadSearchFormats, the table steps and the freeform steps, all of
    ' which read m_obLanguage.
    GetDocumentLanguage(obPages)


    ' Get or create a processing results object used to create a processing report
    ' for each page within the processed dataset. Use this object to store extracted
    ' template data too.

    Dim eventArgs As OcrLibSearchEventArgs = New OcrLibSearchEventArgs
    ' Handlers fill SearchFormatDS and SearchGrpFormatDS during this event. The event must
    ' therefore be raised before they are handed to LoadSearchFormats on the next line.
    Me.OnOcrLibSearch(eventArgs)
    m_oLibGlobals.LoadSearchFormats(GetLanguageCode(m_obLanguage), eventArgs.SearchFormatDS, eventArgs.SearchGrpFormatDS)

    ' Skapat objekt innan loopar?
    Dim obTotalInfo As OcrEngineProcessingResults = Nothing

    'Loads the init info from the DossierMemClass table.
    Dim firmInfo As OcrFirmInfo = New OcrFirmInfo

    ' This copy is read only by AddOnlyKeyFields in the catch below.
    Dim oDocTypeId As Object = sDocTypeId

    ' 20081124
    Trace.WriteLine("Modify template (start)        : " & System.DateTime.Now.ToString)

    ' Rensa gamla fältinformation ifall bottenformulär (totalt eller delsummor) har tolkats tidigare
    Me.ProcessingResults = New OCRResults.OcrEngineProcessingResults
    obTotalInfo = ProcessingResults

    ' Progress steps are raised in rising order from 2 to 11. Invoices raise 3, 4 and 6 in their
    ' branch, while other documents raise 3, 4, 5 and 6. Both paths then share steps 7 to 11, so
    ' handlers must not expect step 5 for invoices.
    processingEventArgs = New OCRLibProcessingEventArgs(2)
    ' pPercent Comment="Events.PercValPreProcessing" */
    ' pMessage Comment="DocTypeID|DocumentId"explanation="DocTypeId includes the array index value and DocumentId the ID in the RegisterInvoice table" */
    OnOcrLibProcessing(processingEventArgs)

    ' Only invoices get a VAT list, page tables, a template search and line rows. For other
    ' documents firmInfo stays the new, empty OcrFirmInfo, and the catch below still reads it.
    If bIsInvoice Then ' 20100113
      ' Create an arraylist consisting of all VATs listed in the dossier
      obTotalInfo.VATPercentages = Me.m_obInvoiceFirm.GetDossierVATPercentages(sDossierId)

      ' 20081124
      Trace.WriteLine("PopulateListOfAmountsPerc (start)        : " & System.DateTime.Now.ToString)

      '20081210
      obFieldMgr.CreateListAmountsPerc(m_oLibGlobals, obPages, obTotalInfo.VATPercentages)

      ' 20081124
      Trace.WriteLine("PopulatePageTables (start)        : " & System.DateTime.Now.ToString)

      processingEventArgs = New OCRLibProcessingEventArgs(3)
      ' pPercent Comment="Events.PercLayoutPreProcessing" */
      ' pMessage Comment="" */
      OnOcrLibProcessing(processingEventArgs)

      Dim oTable As New InvoiceFreeformTable(m_obLanguage)
      ' The table columns are ofcourse not asigned rowcell names 20100113

      oTable.ProcessPageTables(m_oLibGlobals, m_obLanguage, "", xDiff, yDiff, iRows, obPages, m_oLibGlobals.StartupPath, False, obTotalInfo.VATPercentages)

      ' This runs after ProcessPageTables and before FindInvoiceTemplate, which receives the same
      ' obTotalInfo.
      oTable.ProcessTableDumps(obPages, obTotalInfo)

      ' 20081124
      Trace.WriteLine("Find firm (start)        : " & System.DateTime.Now.ToString)

      '--------new firmsearch-id procedure
      firmInfo = Me.m_obInvoiceFirm.FindInvoiceTemplate(m_oLibGlobals, m_obLanguage, obPages, sDossierId, bIsPurchase, obTotalInfo, bUseSFS)

      ' 20081124
      Trace.WriteLine("Perform icon search (start)        : " & System.DateTime.Now.ToString)

      processingEventArgs = New OCRLibProcessingEventArgs(4)
      ' pPercent Comment="Events.PercLayoutProcessing" */
      ' pMessage Comment="Events.MsgCheckDossierAttr" */
      OnOcrLibProcessing(processingEventArgs)

      processingEventArgs = New OCRLibProcessingEventArgs(6)
      ' pPercent Comment="Events.PercDataExtraction" */
      ' pMessage Comment="Events.MsgDoIconSearch" */
      OnOcrLibProcessing(processingEventArgs)

      ' Line rows are filled only when the found template asks for them. The same flag is passed
      ' to FuzzyLogicFreeform below.
      If firmInfo.m_bProcessLines Then
        oTable.PopulateTableRows(m_oLibGlobals, Wrapper.Defines.OcrDocumentScanType.Invoice, m_obLanguage, obPages, xDiff, yDiff, obTotalInfo, bDebugMode)
      End If
    Else
      processingEventArgs = New OCRLibProcessingEventArgs(3)
      ' pPercent Comment="Events.PercLayoutPreProcessing" */
      ' pMessage Comment="" */
      OnOcrLibProcessing(processingEventArgs)

      processingEventArgs = New OCRLibProcessingEventArgs(4)
      ' pPercent Comment="Events.PercLayoutProcessing" */
      ' pMessage Comment="Events.MsgCheckDossierAttr" */
      OnOcrLibProcessing(processingEventArgs)

      processingEventArgs = New OCRLibProcessingEventArgs(5)
      ' pPercent Comment="Events.PercDataPreExtraction" */
      ' pMessage Comment="" */
      OnOcrLibProcessing(processingEventArgs)

      processingEventArgs = New OCRLibProcessingEventArgs(6)
      ' pPercent Comment="Events.PercDataExtraction" */
      ' pMessage Comment="Events.MsgDoIconSearch" */
      OnOcrLibProcessing(processingEventArgs)
    End If

    processingEventArgs = New OCRLibProcessingEventArgs(7)
    ' pPercent Comment="Events.PercDataPostExtraction" */
    ' pMessage Comment="" */
    OnOcrLibProcessing(processingEventArgs)

    ' 20081104 added bIsInvoice
    '20081222
    '20090106
    Try
      ' The Try covers only this block. For non-invoice documents nothing inside can throw, so the
      ' catch below is reached only from the invoice steps.
      Dim bFreeformCaseFound As Boolean

      If bIsInvoice Then
        Dim oFreeform As New InvoiceFreeform(m_obLanguage)

        ' The ExtraPageCase field gets "0" when FuzzyLogicFreeform reports a case and "1" when it
        ' does not. Readers of that field depend on this mapping exactly as written.
        bFreeformCaseFound = oFreeform.FuzzyLogicFreeform( _
                                        m_oLibGlobals, _
                                        m_obLanguage, _
                                        obPages, _
                                        firmInfo, _
                                        xDiff, _
                                        yDiff, _
                                        firmInfo.m_bProcessLines, _
                                        obTotalInfo)
        ' Add reply field showing if any case is detected
        '
        ' This field is used for case search if a post 5.0 engine version
        ' is published without XML results.
        '
        ' As for now all pdf-files from post 5.0 clients are expecetd to be published in XML
        ' data exchange format.
        obFieldMgr.AddResultField(Wrapper.ResultDescriptionFields.ExtraPageCase.ToString, _
                                  OcrEngineResultFieldDataType.Text, _
                                  If(bFreeformCaseFound, "0", "1"), _
                                  0D, _
                                  obTotalInfo)

        ' The comparison runs only when at least one table was collected.
        If obTotalInfo.Tables.Count > 0 Then
          oFreeform.CompareTableWithFreeform( _
                                                    m_oLibGlobals, _
                                                     m_obLanguage, _
                                                     obPages, _
                                                     xDiff, _
                                                     obTotalInfo)
        End If
        '20081124
        Trace.WriteLine("- CompareTableWithFreeform    (end)   : " & System.DateTime.Now.ToString)
      End If


    Catch ' InvoiceFreeformMissingException
      ' 20090106 made the try catch to cover the whole area. This is a temp change
      ' This CruciallyImportantFields check is complicated. The boolean test
      ' will result in a delete Object being returned (can we compare objects?) or an expetion thrown
      ' If this happened and all the important fields were collected then the process was stopped.

      ' This should not happen on the normal run. Variable is now pre-set to be empty
      ' Since this check is not working and sometimes stopping processing solution is to remove it for a while.
      ' This can cause the expection mentioned above only happen in error situations.
      ' The addExceptionFields should instead be done in the callilng method during an aborted process.
      AddOnlyKeyFields(firmInfo.ID.ToString(), firmInfo.m_strInvoiceType, oDocTypeId, bIsInvoice)
      ' Any exception from the freeform block, whatever its type, ends here. The key fields are
      ' written first, then _dispose runs, then the template-missing exception is raised. The new
      ' exception carries only the OCRCaseMissing message and not the caught exception. Progress
      ' steps 8 to 11 and AddPagesToOcrResult are then never reached.
      _dispose("")
      Throw New Wrapper.OcrEngineTemplateMissingException(SRM.GetString("OCRCaseMissing"))

    End Try

    processingEventArgs = New OCRLibProcessingEventArgs(8)
    ' pPercent Comment="Events.PercCreateTotalTable" */
    ' pMessage Comment="Events.MsgCreateTotalTable" */
    OnOcrLibProcessing(processingEventArgs)

    If bIsInvoice Then
      ' The total table is built only for invoices, after the freeform step and before the pages
      ' are added to the result.
      InvoiceFreeformTable.CreateTotalTable(obTotalInfo)
    End If

    processingEventArgs = New OCRLibProcessingEventArgs(9)
    ' pPercent Comment="Events.PercFieldProcessing" */
    ' pMessage Comment="Events.MsgCheckDataLogic" */
    OnOcrLibProcessing(processingEventArgs)

    processingEventArgs = New OCRLibProcessingEventArgs(10)
    ' pPercent Comment="Events.PercFieldRefinement" */
    ' pMessage Comment="" */
    OnOcrLibProcessing(processingEventArgs)

    processingEventArgs = New OCRLibProcessingEventArgs(11)
    ' pPercent Comment="Events.PercSaveResults" */
    ' pMessage Comment="" */
    OnOcrLibProcessing(processingEventArgs)

    ' Save processing results to the global processing results object 
    AddPagesToOcrResult(obTotalInfo, obPages)

    ' This is the same object now held in Me.ProcessingResults.
    Return obTotalInfo
  End Function



  ''' <summary>
  ''' Main entry point, should not be used but kept for test/debug 
  ''' </summary>
  Public Sub ProcessBankForms(ByVal oDocPages As OCRResults.OcrEngineDocumentPageCollection, _
                              ByVal sImageFile As String, _
                              ByVal sOutputFile As String, _
                              ByVal iScanDocType As Integer, _
                              ByVal bDebugMode As Boolean)
    ' The doc type is "Bank", with currency and table recognition on, an empty VAT list, no XML
    ' file and no text mode. The result is written to sOutputFile.
    Dim processedPages As OcrEngineDocProcessingResults = _
        ProcessDocument(oDocPages, "Bank", sImageFile, bDebugMode, True, True, New ArrayList, "", False)
    Dim oProcessor As PELMEVEL.Bank.Bankforms = New PELMEVEL.Bank.Bankforms
    oProcessor.CreateOutputFile(m_oLibGlobals, processedPages, sOutputFile, iScanDocType)
  End Sub


  ' 20080729 removed sInputFile
  Public Function ProcessBankForms(ByVal oDocPages As OCRResults.OcrEngineDocumentPageCollection, _
                                   ByVal sImageFile As String, _
                                   ByVal iScanDocType As Integer, _
                                   ByVal bDebugMode As Boolean) As String

    ' This uses the same settings as the Sub above but returns the output as an XML string instead
    ' of writing a file.
    Dim processedPages As OcrEngineDocProcessingResults = _
        ProcessDocument(oDocPages, "Bank", sImageFile, bDebugMode, True, True, New ArrayList, "", False)
    Dim oProcessor As PELMEVEL.Bank.Bankforms = New PELMEVEL.Bank.Bankforms
    Return oProcessor.CreateOutputXML(m_oLibGlobals, processedPages, iScanDocType)


  End Function

  Public Sub ProcessMatching(ByVal oDocPages As OCRResults.OcrEngineDocumentPageCollection, _
                             ByVal sImageFile As String, _
                             ByVal oDoc As DocumentLib.Document, _
                             ByVal sBatchPath As String, _
                             ByVal sOutputPath As String, _
                             ByVal sExportType As String, _
                             ByVal IsSharePoint As Boolean, _
                             ByVal iExportFileType As Integer, _
                             ByVal bDebugMode As Boolean, _
                             ByRef finishInvoiceInfos As Hashtable, _
                             ByRef finishOrderInfos As Hashtable, _
                             ByRef bCompare As Boolean, _
                             ByRef mInfos As Hashtable, _
                             ByVal CreateIndex As Boolean)
    ' The doc type strings "Bank" and "matching" are passed exactly as spelled. Change them only
    ' together with the code that reads them.
    Dim processedPages As OcrEngineDocProcessingResults = ProcessDocument(oDocPages, "matching", sImageFile, _
                                         bDebugMode, True, True, New ArrayList, "", False)

    Dim oProcessor As PELMEVEL.OrderMatching.Matchingforms = New PELMEVEL.OrderMatching.Matchingforms
    ' The ByRef hashtables and bCompare are handed straight on to the output step.
    oProcessor.ReadyToCreateOutputFile(processedPages, _
                                       oDoc, _
                                       sBatchPath, _
                                       bDebugMode, _
                                       CreateIndex, _
                                       sOutputPath, _
                                       sExportType, _
                                       IsSharePoint, _
                                       iExportFileType, _
                                       finishInvoiceInfos, _
                                       finishOrderInfos, _
                                       bCompare, _
                                       mInfos)
  End Sub

  ''' <summary>
  ''' Interface that takes an already created OcrEngineDocumentPageCollection instance as input.
  ''' </summary>
  Public Function ProcessDocument(ByVal oDocPages As OCRResults.OcrEngineDocumentPageCollection, _
                                  ByVal sDocType As String, _
                                  ByVal sImageFile As String, _
                                  ByVal bDebugMode As Boolean, _
                                  ByVal bRecognizeCurrency As Boolean, _
                                  ByVal bRecognizedTable As Boolean, _
                                  ByVal VATPercentages As Collections.ArrayList, _
                                  ByVal sXmlFile As String, _
                                  ByVal IsTxt As Boolean) As OcrEngineDocProcessingResults

    ' The two ProcessDocument overloads put the doc type and the page collection in different
    ' orders. The compiler chooses between them by the type of the page collection. Note that
    ' _ProcessDocResultList takes the image file before the doc type.
    Return Me._ProcessDocResultList(oDocPages, sImageFile, sDocType, bDebugMode, _
                                    bRecognizeCurrency, bRecognizedTable, _
                                    VATPercentages, sXmlFile, IsTxt)

  End Function

  Public Function ProcessDocument(ByVal sDocType As String, _
                                  ByVal oDocPages As DocumentLib.DocumentPageCollection, _
                                  ByVal sImageFile As String, _
                                  ByVal bDebugMode As Boolean, _
                                  ByVal bRecognizedCurrency As Boolean, _
                                  ByVal bRecognizedTable As Boolean, _
                                  ByVal VATPercentages As Collections.ArrayList, _
                                  ByVal sXmlFile As String, _
                                  ByVal IsTxt As Boolean) As OcrEngineDocProcessingResults

    '20081111
    Dim oOcrDocPages As OcrEngineDocumentPageCollection = _
           _processDocumentWithOCR(oDocPages, sImageFile, bDebugMode)
    ' These pages are first run through OCR and converted into engine pages, then handed to the
    ' same result builder as the other overload.
    Return Me._ProcessDocResultList(oOcrDocPages, sImageFile, sDocType, bDebugMode, _
                                    bRecognizedCurrency, bRecognizedTable, _
                                    VATPercentages, sXmlFile, IsTxt)
  End Function

  ''' <summary>
  ''' Processes a single page with no image file, with debug, currency and table recognition off,
  ''' and with an empty VAT list.
  ''' </summary>
  Public Function ProcessDocumentPage(ByVal oDocPage As OCRResults.OcrEngineDocumentPage, _
                                      ByVal obLanguage As Wrapper.Defines.DocumentLanguage, _
                                      ByVal sDocType As String) As OcrEngineDocProcessingResults

    Dim obFieldMgr As New OcrFieldMgr
    Dim oDocumentPages As New OcrEngineDocumentPageCollection

    oDocumentPages.Add(oDocPage)

    Dim docResults As OcrEngineDocProcessingResults = Me._ProcessDocResultList(oDocumentPages, "", sDocType, _
                                                         False, False, False, _
                                                         New ArrayList, "", False)

    ' obLanguage is not passed to the processing above. It only sets the Language result field,
    ' and Autodetect and any language not listed are reported as ENGLISH.
    Select Case obLanguage
      Case Wrapper.Defines.DocumentLanguage.English : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "ENGLISH", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Danish : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "DANISH", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Dutch : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "DUTCH", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.French : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "FRENCH", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.German : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "GERMAN", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Italian : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "ITALIAN", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Norwegian : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "NORWEGIAN", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Portuguese : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "PORTUGUESE", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Spanish : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "SPANISH", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Swedish : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "SWEDISH", Nothing, False, 0, docResults)
      Case Wrapper.Defines.DocumentLanguage.Autodetect : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "ENGLISH", Nothing, False, 0, docResults)
      Case Else : obFieldMgr.AddDocResultField("Language", 0, OcrEngineResultFieldDataType.Text, "ENGLISH", Nothing, False, 0, docResults)
    End Select

    Return docResults
  End Function

#End Region ' Publicly available interfaces 

End Class ' OcrEngine
End Namespace
