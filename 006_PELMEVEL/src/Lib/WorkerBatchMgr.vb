' Runs OCR post-processing for one scanned document on a thread-pool thread and packages the
' outcome as a DocumentBatch. The constructor captures the header id, dossier, optional firm
' template, pages and flags. Start queues DoWork, which runs PostProcessDocument and then raises
' OnWorkComplete with this worker, so the listener can read DocumentInfo and HasError. While the
' engine runs, its search, keyword and dossier events are answered from the dossier's data.
' DocType 0 takes the invoice or delivery-note path and yields parsed results; any other DocType
' takes the bank-form path and yields XML.
Namespace [Lib]

    Friend Class WorkerBatchMgr
        ''' <summary>
        ''' Set to True only by the catch in PostProcessDocument and reset to False after a
        ''' successful run; exposed through HasError.
        ''' </summary>
        Private m_bError As Boolean
        Private m_bIsPdf As Boolean
        Private m_bUseSFS As Boolean
        Private m_oDossier As DossierInfo
        ''' <summary>
        ''' Stays Nothing until PostProcessDocument assigns it; the success and exception branches
        ''' each build a new batch.
        ''' </summary>
        Private m_oDocumentInfo As DocumentBatch
        Private m_oPageCollection As OcrResults.OcrEngineDocumentPageCollection
        Private m_oFirm As InvoiceLib.OcrFirmInfo
        Private m_iHeaderId As Int32
        ''' <summary>
        ''' Cached in the constructor and left Nothing when no firm is given, so FirmName on the
        ''' batch can be Nothing.
        ''' </summary>
        Private m_sFirmName As String

        Public Delegate Sub WorkCompletHandle(ByVal oWorker As WorkerBatchMgr)

        Public Sub New(ByVal iHeaderId As Int32, ByVal oDossier As DossierInfo, ByVal oFirm As InvoiceLib.OcrFirmInfo, ByVal oPageCollection As OcrResults.OcrEngineDocumentPageCollection, ByVal bIsPdf As Boolean, ByVal bUseSFS As Boolean)
            m_iHeaderId = iHeaderId
            m_oDossier = oDossier
            m_oFirm = oFirm
            If oFirm IsNot Nothing Then m_sFirmName = oFirm.Name
            m_oPageCollection = oPageCollection
            m_bIsPdf = bIsPdf
            m_bUseSFS = bUseSFS
        End Sub

        ''' <summary>
        ''' Raised on the pool thread that ran DoWork, not on the thread that called Start, so
        ''' handlers touching UI state must marshal themselves.
        ''' </summary>
        Public Event OnWorkComplete As WorkCompletHandle

        Public Sub Start()
            ' Returns at once; results are only readable once OnWorkComplete fires.
            Threading.ThreadPool.QueueUserWorkItem(AddressOf DoWork)
        End Sub

        Private Sub DoWork(ByVal stateInformation As Object)
            PostProcessDocument()
            RaiseEvent OnWorkComplete(Me)
        End Sub

        Private Sub PostProcessDocument()

            ' A fresh engine per run, so the handlers attached below belong to this worker alone.
            Dim oOcr As New OcrEngine(Engine.OcrLibGlobals.g_sDevLicKey)

            AddHandler oOcr.OcrLibSearch, AddressOf OnSearch

            ' Handlers must be attached before any Process call, because the engine raises these
            ' events during processing to pull dossier data; keyword data is wired only for bank
            ' forms, dossier identity only for DocType 0.
            If m_oDossier.DocType <> 0 Then
                AddHandler oOcr.OcrLibSearchKeyword, AddressOf OnSearchKeyword
            Else
                AddHandler oOcr.InvoiceFirm.OcrLibDossier, AddressOf OnDossier
            End If

            Try

                If m_oDossier.DocType = 0 Then
                    'GtoB
                    Dim oResults As New OcrResults.OcrEngineProcessingResults
                    ' PDF input always goes to text processing, ignoring ScanDocType and firm;
                    ' image input picks by scan type and by whether a firm template exists, e.g.
                    ' an image DeliveryNote with no firm goes to ProcessDeliveryNoteImage.
                    If m_bIsPdf Then
                        oResults = oOcr.ProcessText(m_oPageCollection, m_oDossier.CompanyName, m_oDossier.IsPurchase, False, m_bUseSFS)
                    Else
                        If m_oDossier.ScanDocType = InvoiceLib.DocumentType.DeliveryNote Then
                            If m_oFirm IsNot Nothing Then
                                oResults = oOcr.ProcessDeliveryNoteImageTemplate(m_oPageCollection, m_oFirm, "", m_oDossier.CompanyName, True, False, m_bUseSFS)
                            Else
                                oResults = oOcr.ProcessDeliveryNoteImage(m_oPageCollection, "", m_oDossier.CompanyName, True, False, False, m_bUseSFS)
                            End If
                        Else
                            If m_oFirm IsNot Nothing Then
                                oResults = oOcr.ProcessInvoiceImageTemplate(m_oPageCollection, m_oFirm, "", m_oDossier.CompanyName, m_oDossier.IsPurchase, False, m_bUseSFS)
                            Else
                                oResults = oOcr.ProcessInvoiceImage(m_oPageCollection, "", m_oDossier.CompanyName, m_oDossier.IsPurchase, False, False, m_bUseSFS)
                            End If
                        End If
                    End If

                    m_oDocumentInfo = New DocumentBatch
                    m_oDocumentInfo.Results = oResults
                    m_oDocumentInfo.HeaderId = m_iHeaderId
                    m_oDocumentInfo.ScanDocType = m_oDossier.ScanDocType
                    m_oDocumentInfo.Language = oOcr.DocumentLanguage
                    ' The layout name is read from the "FCLayoutSoort" field of the results.
                    m_oDocumentInfo.FCLayoutName = oResults.Fields.FindValue("FCLayoutSoort")
                    m_oDocumentInfo.FirmName = m_sFirmName
                    m_oDocumentInfo.ReturnValue = InvoiceLib.InvoiceLibResult.Ok

                Else
                    Dim sXML As String
                    ' The bank path produces an XML string only; Results on the batch is left
                    ' unset.
                    sXML = oOcr.ProcessBankForms(m_oPageCollection, "", m_oDossier.ScanDocType, False)

                    m_oDocumentInfo = New DocumentBatch
                    m_oDocumentInfo.HeaderId = m_iHeaderId
                    m_oDocumentInfo.ScanDocType = m_oDossier.ScanDocType
                    m_oDocumentInfo.Language = oOcr.DocumentLanguage
                    m_oDocumentInfo.ImageFilename = ""
                    m_oDocumentInfo.XML = sXML
                    ' ReturnValue tells the listener which path ran: Ok for invoices, Bank here,
                    ' Exception from the catch.
                    m_oDocumentInfo.ReturnValue = InvoiceLib.InvoiceLibResult.Bank
                End If

                m_bError = False

                Trace.WriteLine("Processing OK")

            Catch ex As Exception

                ' Only the message is traced, under the "DALTETECOcr" category.
                Trace.WriteLine(ex.Message, "DALTETECOcr")

                ' Replaces any batch built before the failure, so the listener sees ReturnValue
                ' Exception together with HasError True.
                m_oDocumentInfo = New DocumentBatch
                m_oDocumentInfo.HeaderId = m_iHeaderId
                m_oDocumentInfo.ScanDocType = m_oDossier.ScanDocType
                m_oDocumentInfo.Language = oOcr.DocumentLanguage
                m_oDocumentInfo.ImageFilename = ""
                m_oDocumentInfo.ReturnValue = InvoiceLib.InvoiceLibResult.Exception
                m_bError = True

            End Try

        End Sub


        ''' <summary>
        ''' Maps a bank scan type to a short label; any type not listed yields Nothing.
        ''' </summary>
        Private Function GetBankDescription(ByVal iScanDocType As Integer) As String
            Dim sScanDocDescr As String = Nothing
            Select Case iScanDocType
                Case InvoiceLib.DocumentType.ASN
                    sScanDocDescr = "ASN"
                Case InvoiceLib.DocumentType.ING
                    sScanDocDescr = "ING"
                Case InvoiceLib.DocumentType.Fortis
                    sScanDocDescr = "Fortis"
                Case InvoiceLib.DocumentType.KBC
                    sScanDocDescr = "KBC"
                Case InvoiceLib.DocumentType.Keytrade
                    sScanDocDescr = "Keytrade"
                Case InvoiceLib.DocumentType.Dexia
                    sScanDocDescr = "Dexia"
                Case InvoiceLib.DocumentType.CBC
                    sScanDocDescr = "CBC"
                Case InvoiceLib.DocumentType.Bpost
                    sScanDocDescr = "Bpost"
                Case InvoiceLib.DocumentType.Buitenlandse_KBC
                    sScanDocDescr = "KBC buiten"
                Case InvoiceLib.DocumentType.Creditcard_CBC
                    sScanDocDescr = "Credit CBC"
            End Select
            Return sScanDocDescr
        End Function

        ''' <summary>
        ''' Supplies the dossier's identity to the engine; FirmId is passed as a string.
        ''' </summary>
        Private Sub OnDossier(ByVal sender As Object, ByVal e As InvoiceLib.OcrLibDossierEventArgs)
            e.FirmID = m_oDossier.FirmId.ToString
            e.VATNumber = m_oDossier.VATNumber
            e.PhoneNumber = m_oDossier.PhoneNumber
            e.AccountNumber = m_oDossier.AccountNumber
            ' VAT percentages are copied item by item into a new ArrayList, so the engine receives
            ' its own list rather than the dossier's.
            e.VATPercentages = New ArrayList
            Dim i As Int32
            For i = 0 To m_oDossier.VATPercentages.Count - 1
                e.VATPercentages.Add(m_oDossier.VATPercentages.Item(i))
            Next

        End Sub

        Private Sub OnSearch(ByVal sender As Object, ByVal e As InvoiceLib.OcrLibSearchEventArgs)
            e.SearchFormatDS = m_oDossier.SearchFormatDS
            e.SearchGrpFormatDS = m_oDossier.SearchGrpFormatDS
        End Sub

        ''' <summary>
        ''' Attached only when DocType is not 0.
        ''' </summary>
        Private Sub OnSearchKeyword(ByVal sender As Object, ByVal e As InvoiceLib.OcrLibSearchKeywordEventArgs)
            e.KeywordDS = m_oDossier.KeywordDS
            e.SearchKeywordDS = m_oDossier.SearchKeywordDS
        End Sub

        ''' <summary>
        ''' Nothing until PostProcessDocument finishes; read it after OnWorkComplete.
        ''' </summary>
        Public ReadOnly Property DocumentInfo() As DocumentBatch
            Get
                Return m_oDocumentInfo
            End Get
        End Property

        Public ReadOnly Property HasError() As Boolean
            Get
                Return m_bError
            End Get

        End Property
    End Class
End Namespace
