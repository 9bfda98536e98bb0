' Finds the supplier firm of an OCR-recognized invoice and extracts invoice key fields into an
' OcrEngineProcessingResults set. Firm data comes from whoever handles the OcrLibDossier and
' OcrLibFirm events. FindFirmID and FindInvoiceTemplate reset the per-type candidate lists, raise
' OcrLibDossier to learn the dossier owner's numbers so they can be rejected later, and register
' the result fields before anything fills them. CreateFirmDateInfo then scans the first page for
' candidates, and PopulateFirmInfo merges, orders and cleans them, raises OcrLibFirm for each one
' and picks a firm by a fixed priority. FindInvoiceTemplate goes on to turn dates into result
' fields and to search every page for invoice values, keeping its progress in m_obFirmTemplate,
' which FindFirmTemplateInfo later reuses for a second, template-guided pass; handlers must write
' their answers into the event arguments, because every raise is followed by reads from those same
' arguments.
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Lib
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.Engine
Imports PELMEVEL.Util

Namespace InvoiceLib
    Public Class InvoiceFirm

#Region "Member Variables"
        ''' <summary>
        ''' Owner VAT number in the form StripVatNumber returns. CompareKeyFields rejects any VAT
        ''' candidate whose cleaned text equals it, so the dossier owner is not collected as a
        ''' supplier candidate. It is set anew on every FindFirmID or FindInvoiceTemplate call.
        ''' </summary>
        Private m_sOwnerVatNumber As String = ""
        ''' <summary>
        ''' Owner phone numbers as an ArrayList from StripPhoneNumbers. This list and the next four
        ''' are passed to CompareKeyFields by reference, and that method rejects a candidate equal
        ''' to any non-empty entry. An empty list means no owner check for that type.
        ''' </summary>
        Private m_sOwnerPhoneNumber As ArrayList = New ArrayList
        Private m_sOwnerAccountNumber As ArrayList = New ArrayList
        Private m_sOwnerSpecial As ArrayList = New ArrayList
        Private m_sOwnerKvkNumbers As ArrayList = New ArrayList
        Private m_sOwnerInternetAddress As ArrayList = New ArrayList
        ''' <summary>
        ''' Template file name taken from the firm format that an all-empty OcrLibFirm search
        ''' returns; it is used only for sales invoices. It is never cleared between runs, so when
        ''' GetFirmFormat returns Nothing, the value stored by an earlier run on this instance stays
        ''' in effect.
        ''' </summary>
        Private m_sTemplateXmlFile As String = ""
        ''' <summary>
        ''' Template stream stored in the dossier itself. For sales invoices it overrides the
        ''' TemplateXmlStream of every candidate firm and of the unknown-firm fallback. Like the
        ''' file name above, it is only ever overwritten, never reset.
        ''' </summary>
        Private m_sFirmSalesTemplateDS As String = ""
        ''' <summary>
        ''' Every key field whose OcrLibFirm lookup returned a firm other than the owner and the
        ''' target firm, in line order and with duplicates. PopulateFirmInfo joins it into the
        ''' ALL_SUPPLIER_IDS result and into m_strSupplierID.
        ''' </summary>
        Private m_obSupplierIDList As New InvoiceFirmKeyFieldCollection
        ''' <summary>
        ''' Merged list of VAT, phone, account, Kvk, internet, clearing and customer candidates,
        ''' which CleanupFirmInfoList sorts by line and prunes. PopulateFirmInfo drives its lookups
        ''' from this list, and FindFirmFieldValue and FindOwnerVATNumber read it and edit it.
        ''' </summary>
        Private m_obFirmInfoList As New InvoiceFirmKeyFieldCollection
        ''' <summary>
        ''' Per-type candidate lists filled by CreateFirmDateInfo. Each accepted value replaces the
        ''' whole list with a fresh clone, so a reference taken earlier no longer sees later
        ''' additions. CleanupFirmInfoList copies their item references into m_obFirmInfoList, so a
        ''' SearchFirm set through that list shows up here for GetFirmField.
        ''' </summary>
        Private m_obVATNbrList As New InvoiceFirmKeyFieldCollection
        Private m_obAccountNbrList As New InvoiceFirmKeyFieldCollection
        Private m_obClearingNbrList As New InvoiceFirmKeyFieldCollection
        Private m_obPhoneFaxList As New InvoiceFirmKeyFieldCollection
        Private m_obSpecialList As New InvoiceFirmKeyFieldCollection
        ''' <summary>
        ''' Date candidates with their strDateType, collected outside the table area unless only
        ''' firm data is wanted. PopulateInvoiceDates turns them into the invoice and due date
        ''' results.
        ''' </summary>
        Private m_obInvoiceDates As New InvoiceFirmKeyFieldCollection
        Private m_obKvkNumberList As New InvoiceFirmKeyFieldCollection
        Private m_obInternetList As New InvoiceFirmKeyFieldCollection
        Private m_obCustomerNbrList As New InvoiceFirmKeyFieldCollection
        ''' <summary>
        ''' Working firm record shared by FindInvoiceTemplate, PopulateInvoiceDates,
        ''' SearchFieldValueOnPage and GetFirmKeywords. The Is* helpers write the found text and
        ''' rectangle into its m_sKeyword and m_rcKeyword. Once one of its m_str fields is
        ''' non-empty, no further search runs for that value.
        ''' </summary>
        Private m_obFirmTemplate As OcrFirmInfo

#End Region

#Region "FirmLib Functions"

        ''' <summary>
        ''' Raised once per lookup with an OcrLibFirmEventArgs whose constructor carries one search
        ''' term. The handler is expected to fill FirmID, FirmName, FirmCount, FirmFormatDS and the
        ''' other outputs, which PopulateFirmInfo reads right after the raise. Without a handler,
        ''' the arguments keep their constructor values.
        ''' </summary>
        Public Event OcrLibFirm As OcrLibFirmEventHandler
        Public Event OcrLibDossier As OcrLibDossierEventHandler

        ''' <summary>
        ''' Raised by FindFirmID, FindInvoiceTemplate and GetDossierVATPercentages. The handler
        ''' writes the owner's numbers, FirmID, FirmTemplateDS and VATPercentages into the
        ''' arguments.
        ''' </summary>
        Friend Sub OnOcrLibDossier(ByVal e As OcrLibDossierEventArgs)
            RaiseEvent OcrLibDossier(Me, e)
        End Sub

        Friend Sub OnOcrLibFirm(ByVal e As OcrLibFirmEventArgs)
            RaiseEvent OcrLibFirm(Me, e)
        End Sub

        ''' <summary>
        ''' Firm-only pass. It registers the small set of firm result fields, collects candidates on
        ''' the first page without dates (bOnlyFirm True) and runs the firm selection. Unlike
        ''' FindInvoiceTemplate, it neither sets m_obFirmTemplate nor parses dates or searches
        ''' invoice values. The selected OcrFirmInfo is discarded, so the outcome lives only in
        ''' obResults.
        ''' </summary>
        Friend Sub FindFirmID(ByRef oGlobals As OcrLibGlobals,
                              ByVal obLanguage As DocumentLanguage,
                              ByVal obPages As OcrEngineDocumentPageCollection,
                              ByVal sDossierId As String, _
                              ByVal bIsPurchase As Boolean, _
                              ByRef obResults As OcrEngineProcessingResults)

            ' Fresh collections make a reused instance start from nothing. Without them,
            ' CreateFirmDateInfo's duplicate check and PopulateFirmInfo's lookups would see the
            ' previous document's candidates.
            Dim obFieldMgr As New OcrFieldMgr
            ' Clear firm lists.
            m_obVATNbrList = New InvoiceFirmKeyFieldCollection
            m_obPhoneFaxList = New InvoiceFirmKeyFieldCollection
            m_obSpecialList = New InvoiceFirmKeyFieldCollection
            m_obAccountNbrList = New InvoiceFirmKeyFieldCollection
            m_obClearingNbrList = New InvoiceFirmKeyFieldCollection
            m_obInvoiceDates = New InvoiceFirmKeyFieldCollection
            m_obSupplierIDList = New InvoiceFirmKeyFieldCollection
            m_obFirmInfoList = New InvoiceFirmKeyFieldCollection
            m_obKvkNumberList = New InvoiceFirmKeyFieldCollection
            m_obInternetList = New InvoiceFirmKeyFieldCollection
            m_obCustomerNbrList = New InvoiceFirmKeyFieldCollection


            ' Get all firm info for dossier
            Dim obDossierInfo As OcrLibDossierEventArgs
            ' The dossier ID is the only input. Everything read from obDossierInfo afterwards is
            ' whatever the OcrLibDossier handler wrote into it.
            obDossierInfo = New OcrLibDossierEventArgs(sDossierId)
            OnOcrLibDossier(obDossierInfo)

            ' At startup, temporary save the owner info in its own member variables to make sure the dossier owner
            ' is NEVER detected as the supplier.)
            m_sOwnerVatNumber = obFieldMgr.StripVatNumber(oGlobals, obDossierInfo.VATNumber)
            m_sOwnerPhoneNumber = obFieldMgr.StripPhoneNumbers(oGlobals, obDossierInfo.PhoneNumber)
            m_sOwnerAccountNumber = obFieldMgr.StripAccountNumbers(oGlobals, obDossierInfo.AccountNumber)
            m_sOwnerSpecial = obFieldMgr.StripSpecialFields(oGlobals, obDossierInfo.Special)
            ' The owner Kvk numbers and internet addresses are stripped with StripSpecialFields.
            ' CompareKeyFields compares them by plain string equality against each candidate's
            ' CleanupLine form, so both must yield the same text for an owner value to be
            ' recognised.
            m_sOwnerKvkNumbers = obFieldMgr.StripSpecialFields(oGlobals, obDossierInfo.KvkNumber)
            m_sOwnerInternetAddress = obFieldMgr.StripSpecialFields(oGlobals, obDossierInfo.InternetAddress)

            ' Sales invoices only. A template stream stored on the dossier wins. Otherwise an
            ' OcrLibFirm event with all seven search terms empty asks the handler for a default
            ' FirmFormatDS, whose OcrEngineDB format supplies m_sTemplateXmlFile. In VB a Nothing
            ' string compares equal to "", so the first test already rules out Nothing. Purchase
            ' invoices leave both template members as they are.
            If bIsPurchase = False Then
                ' try to read FirmFormat from the dossier first
                If (Not obDossierInfo.FirmTemplateDS = "") AndAlso (Not obDossierInfo.FirmTemplateDS Is Nothing) Then
                    m_sFirmSalesTemplateDS = obDossierInfo.FirmTemplateDS
                Else

                    Dim obDB As New OcrEngineDB
                    Dim obSearchTerm As New OcrLibFirmEventArgs("", "", "", "", "" _
                                                                , "", "")
                    OnOcrLibFirm(obSearchTerm)

                    Dim obTemplate As OcrFirmFormat
                    obTemplate = obDB.GetFirmFormat(obSearchTerm.FirmFormatDS)
                    If Not obTemplate Is Nothing Then
                        m_sTemplateXmlFile = obTemplate.TemplateXml
                    End If

                End If
            End If

            'Initializing the Result Object with field paramnames
            obFieldMgr.AddResultField("OwnerID", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      obDossierInfo.FirmID, Nothing, Nothing, obResults)
            ' Every field is registered here, empty or zero, before CreateFirmDateInfo and
            ' PopulateFirmInfo write any value into the result set.
            obFieldMgr.AddResultField("DossierName", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      sDossierId, Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("FirmID", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("SupplierID", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("FirmName", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            ' Seeded with "0". PopulateFirmInfo later writes the number of distinct firms found,
            ' which is the Count of its obKeyFieldList.
            obFieldMgr.AddResultField("CountFirms", _
                                      OcrEngineResultFieldDataType.TypeInt32, _
                                      "0", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("VATNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Phone", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("AccountNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("ClearingNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("KvkNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("InternetAddress", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("CompanyWebInfo", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("RecognizedValue", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("RecognizedType", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)

            ' These trace lines bracket the scan with wall-clock times for timing only.
            Trace.WriteLine("Load CreateFirmInfo start: " + System.DateTime.Now.ToString())
            ' Only obPages(0) is scanned, so obPages must hold at least one page. True keeps dates
            ' out of the candidate lists, because this pass needs firm data only.
            Call CreateFirmDateInfo(oGlobals, obLanguage, obPages(0), True)
            Trace.WriteLine("Load CreateFirmInfo end: " + System.DateTime.Now.ToString())

            ' The selected firm is returned but not kept. PopulateFirmInfo has already written the
            ' firm ID, name, lists and count into obResults.
            Call PopulateFirmInfo(oGlobals, obLanguage, obPages(0), sDossierId, bIsPurchase, obResults)

        End Sub

        ''' <summary>
        ''' Full pass: the same reset, owner capture and template choice as FindFirmID, a larger
        ''' result-field set, then firm selection, date parsing and a value search over all pages.
        ''' With bUseSFS, the firm and date steps are skipped and the search starts from an empty
        ''' OcrFirmInfo. Returns m_obFirmTemplate with m_bIsInvoice set, which a caller can hand
        ''' back to FindFirmTemplateInfo.
        ''' </summary>
        Friend Function FindInvoiceTemplate(ByRef oGlobals As OcrLibGlobals, _
                                            ByVal obLanguage As DocumentLanguage, _
                                            ByVal obPages As OcrEngineDocumentPageCollection, _
                                            ByVal sDossierId As String, _
                                            ByVal bIsPurchase As Boolean, _
                                            ByRef obResults As OcrEngineProcessingResults, _
                                            ByVal bUseSFS As Boolean) As OcrFirmInfo

            Dim obFieldMgr As New OcrFieldMgr
            ' Clear firm lists.
            m_obVATNbrList = New InvoiceFirmKeyFieldCollection
            m_obPhoneFaxList = New InvoiceFirmKeyFieldCollection
            m_obSpecialList = New InvoiceFirmKeyFieldCollection
            m_obAccountNbrList = New InvoiceFirmKeyFieldCollection
            m_obClearingNbrList = New InvoiceFirmKeyFieldCollection
            m_obInvoiceDates = New InvoiceFirmKeyFieldCollection
            m_obSupplierIDList = New InvoiceFirmKeyFieldCollection
            m_obFirmInfoList = New InvoiceFirmKeyFieldCollection
            m_obKvkNumberList = New InvoiceFirmKeyFieldCollection
            m_obInternetList = New InvoiceFirmKeyFieldCollection
            m_obCustomerNbrList = New InvoiceFirmKeyFieldCollection


            ' Get all firm info for dossier
            Dim obDossierInfo As OcrLibDossierEventArgs
            obDossierInfo = New OcrLibDossierEventArgs(sDossierId)
            OnOcrLibDossier(obDossierInfo)

            ' At startup, temporary save the owner info in its own member variables to make sure the dossier owner
            ' is NEVER detected as the supplier.)
            m_sOwnerVatNumber = obFieldMgr.StripVatNumber(oGlobals, obDossierInfo.VATNumber)
            m_sOwnerPhoneNumber = obFieldMgr.StripPhoneNumbers(oGlobals, obDossierInfo.PhoneNumber)
            m_sOwnerAccountNumber = obFieldMgr.StripAccountNumbers(oGlobals, obDossierInfo.AccountNumber)
            m_sOwnerSpecial = obFieldMgr.StripSpecialFields(oGlobals, obDossierInfo.Special)
            ' Here the owner Kvk value is stripped with StripNumbers before CompareKeyFields
            ' compares candidates against it.
            m_sOwnerKvkNumbers = obFieldMgr.StripNumbers(oGlobals, obDossierInfo.KvkNumber)
            m_sOwnerInternetAddress = obFieldMgr.StripSpecialFields(oGlobals, obDossierInfo.InternetAddress)

            If bIsPurchase = False Then
                ' try to read FirmFormat from the dossier first
                If (Not obDossierInfo.FirmTemplateDS = "") AndAlso (Not obDossierInfo.FirmTemplateDS Is Nothing) Then
                    m_sFirmSalesTemplateDS = obDossierInfo.FirmTemplateDS
                Else

                    Dim obDB As New OcrEngineDB
                    Dim obSearchTerm As New OcrLibFirmEventArgs("", "", "", "", "" _
                                                                , "", "")
                    OnOcrLibFirm(obSearchTerm)

                    Dim obTemplate As OcrFirmFormat
                    obTemplate = obDB.GetFirmFormat(obSearchTerm.FirmFormatDS)
                    If Not obTemplate Is Nothing Then
                        m_sTemplateXmlFile = obTemplate.TemplateXml
                    End If

                End If
            End If

            'Initializing the Result Object with field paramnames
            obFieldMgr.AddResultField("OwnerID", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      obDossierInfo.FirmID, Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("DossierName", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      sDossierId, Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Owner VATNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)

            obFieldMgr.AddResultField("FirmID", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("SupplierID", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("FirmName", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("InvoiceType", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            ' Seeded "0". SearchFieldValueOnPage reads the invoice flag at the start of each page
            ' and stops testing lines once it holds "1", so the first page that shows the keyword
            ' decides.
            obFieldMgr.AddResultField("IsInvoice", _
                                      OcrEngineResultFieldDataType.TypeInt32, _
                                      "0", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Payment Reference", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Date", _
                                      OcrEngineResultFieldDataType.TypeDate, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Due Date", _
                                      OcrEngineResultFieldDataType.TypeDate, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Number", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice PO Number", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Order Number", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Order Number(year)", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Customer Number", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Kvk Number", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Internet Address", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice Currency", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Invoice DeliveryNote", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Reference", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Reference2", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Analytical Number", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Deposit", _
                                      OcrEngineResultFieldDataType.TypeDecimal, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("DepositBack", _
                                      OcrEngineResultFieldDataType.TypeDecimal, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Points", _
                                      OcrEngineResultFieldDataType.TypeDecimal, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("CountFirms", _
                                      OcrEngineResultFieldDataType.TypeInt32, _
                                      "0", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("VATNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("Phone", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("AccountNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("CustomerNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("ClearingNumber", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("TypeVAT", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("RecognizedValue", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            obFieldMgr.AddResultField("RecognizedType", _
                                      OcrEngineResultFieldDataType.TypeString, _
                                      "", Nothing, Nothing, obResults)
            ' A decimal field seeded "0". It gets a value only when a page has a transfer form
            ' starting more than 100 pixels down and its last lines show the transfer currency.
            obFieldMgr.AddResultField("Invoice Transfer CurrencyList", _
                                      OcrEngineResultFieldDataType.TypeDecimal, _
                                      "0", Nothing, Nothing, obResults)

            ' Without bUseSFS, the firm is found first, so the value search that follows can use
            ' the winner's keywords and formats.
            If Not bUseSFS Then
                ' complete the firm info search
                Trace.WriteLine("Load CreateFirmDateInfo start: " + System.DateTime.Now.ToString())
                ' False lets dates be collected, because PopulateInvoiceDates below needs them.
                Call CreateFirmDateInfo(oGlobals, obLanguage, obPages(0), False)
                Trace.WriteLine("Load CreateFirmDateInfo end: " + System.DateTime.Now.ToString())

                ' find the firm
                m_obFirmTemplate = PopulateFirmInfo(oGlobals, obLanguage, obPages(0), sDossierId, bIsPurchase, obResults)
                ' Line-item processing stays on only if the winning firm asked for it and the
                ' first page has a recognised table; a table rectangle with Y = 0 counts as none.
                ' For example, a firm with m_bProcessLines True on a page without a table ends
                ' with False. PopulateInvoiceDates writes into m_obFirmTemplate, so it must follow
                ' the assignment above.
                If m_obFirmTemplate.m_bProcessLines Then
                    m_obFirmTemplate.m_bProcessLines = (Not (obPages(0).RecognizedTableRectangle.Y = 0))
                End If

                ' find the dates
                PopulateInvoiceDates(obResults, obLanguage)
            Else
                ' bUseSFS: no firm lookup and no dates. Every m_str and keyword field starts
                ' empty, so SearchFieldValueOnPage searches each value generically.
                m_obFirmTemplate = New OcrFirmInfo
            End If

            ' find invoice keyfields: total amount, amount excl. tax, tax
            Trace.WriteLine("Load SearchFieldValues start: " + System.DateTime.Now.ToString())
            ' Runs in both branches. The result is True when any page showed the invoice keyword;
            ' oGlobals.Pagewidth is reset per page inside.
            m_obFirmTemplate.m_bIsInvoice = SearchFieldValues(oGlobals, obLanguage, obPages, obResults)
            Trace.WriteLine("Load SearchFieldValues end: " + System.DateTime.Now.ToString())
            ' Derived from values already in obResults, so it must come after the value search.
            obFieldMgr.GetCurrencyType(oGlobals, obResults)

            Return m_obFirmTemplate

        End Function

        ''' <summary>
        ''' Second pass for a known firm. The caller's template replaces m_obFirmTemplate, and
        ''' GetFirmKeywords searches the pages again using its keywords and formats. Values already
        ''' present in the template's m_str fields are not searched again, and the same object, now
        ''' updated, is returned.
        ''' </summary>
        Friend Function FindFirmTemplateInfo(ByVal oGlobals As OcrLibGlobals, _
                                             ByVal obFirmTemplate As OcrFirmInfo, _
                                             ByVal obLanguage As DocumentLanguage, _
                                             ByVal obPages As OcrEngineDocumentPageCollection, _
                                             ByRef obResults As OcrEngineProcessingResults) As OcrFirmInfo

            m_obFirmTemplate = obFirmTemplate

            GetFirmKeywords(oGlobals, obLanguage, obPages, obResults)

            Return m_obFirmTemplate

        End Function

        ''' <summary>
        ''' Turns the collected candidates into one chosen firm. After CleanupFirmInfoList orders
        ''' and prunes m_obFirmInfoList, each candidate is looked up through OcrLibFirm: first VAT,
        ''' account, phone, Kvk and internet values, then customer numbers on sales invoices, then
        ''' special keywords. Accepted hits get a SearchFirm snapshot and add to a per-type count,
        ''' and a fixed priority over those counts picks the firm. The firm, list and template
        ''' result fields are written last. Returns the winner or a new unknown-firm record.
        ''' </summary>
        Private Function PopulateFirmInfo(ByVal oGlobals As OcrLibGlobals, _
                                          ByVal oLanguage As DocumentLanguage, _
                                          ByVal oPage As OcrEngineDocumentPage, _
                                          ByVal sDossierId As String, _
                                          ByVal bIsPurchase As Boolean, _
                                          ByRef obResults As OcrEngineProcessingResults) As OcrFirmInfo

            ' Holds one entry per distinct firm ID, through AddFirmToList. Its Count becomes the
            ' COUNT_FIRMS result.
            Dim obKeyFieldList As New InvoiceFirmKeyFieldCollection
            Dim obFieldMgr As New OcrFieldMgr
            ' get current owner id 
            Dim sOwnerID As String = obFieldMgr.GetResultFieldValue(OcrFieldNames.OWNER_ID, obResults).ToString
            ' sOwnerID above is compared with every lookup answer, so the owner's own firm is
            ' never accepted. obFirmInfo starts blank; the first accepted lookup records its ID
            ' here until the selection below replaces the whole object.
            Dim obFirmInfo As New OcrFirmInfo
            ' FirmFormatDS of the first accepted lookup of any type, which is not necessarily the
            ' winning firm's. GetFirmFormats at the end reads template data from it. It stays
            ' Nothing when no lookup is accepted.
            Dim obFormats As DataTable = Nothing
            Dim bFirstFieldFound As Boolean = False

            Dim sVatNumber As String = ""
            Dim sAccountNumber As String = ""
            Dim sPhoneFax As String = ""
            Dim sSpecial As String = ""
            Dim sKvkNumber As String = ""
            Dim sInternetAddress As String = ""
            Dim sCustomerNumber As String = ""
            ' Sums of FirmCount per key type over accepted lookups. The selection below only tests
            ' them for zero or non-zero.
            Dim iKvkNumber As Integer = 0
            Dim iInternetAddress As Integer = 0
            Dim iVatNumberCount As Integer = 0
            Dim iAccountNumberCount As Integer = 0
            Dim iPhoneFaxCount As Integer = 0
            Dim iSpecialCount As Integer = 0
            Dim iCustomerCount As Integer = 0

            Dim obFirmEventArgs As OcrLibFirmEventArgs = Nothing

            ' Must run first. It builds and prunes m_obFirmInfoList, and for purchase invoices it
            ' also removes the owner's VAT candidate from it, so that value is never looked up as
            ' a supplier.
            CleanupFirmInfoList(oGlobals, oLanguage, oPage, sDossierId, bIsPurchase, obResults)

            ' GET ALL RELEVANT FIRMS FOR SUPPLIER ID FROM VAT NUMBERS
            For Each obFld As InvoiceFirmKeyField In m_obFirmInfoList
                ' Filter the customer number lines.
                If obFld.FieldType <> InvoiceFirmKeyField.OcrKeyFieldType.ClearingNumber _
                            AndAlso obFld.FieldType <> InvoiceFirmKeyField.OcrKeyFieldType.CustomerNumber Then

                    ' Strip values for searching and use this value to find firm information.
                    Select Case obFld.FieldType
                        ' Each key type fills one slot of the seven-argument constructor: first
                        ' special keyword, second VAT, third phone, fourth account, fifth customer
                        ' number, sixth Kvk, seventh internet address. VAT, account and phone
                        ' values are stripped first; Kvk and internet values are sent as found.
                        ' Clearing and customer entries were filtered out above, so every entry
                        ' reaching here matches one case.
                        Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                            sVatNumber = obFieldMgr.StripVatNumber(oGlobals, obFld.SearchKeyword)
                            obFirmEventArgs = New OcrLibFirmEventArgs("", sVatNumber, "", "", "", "", "")
                            OnOcrLibFirm(obFirmEventArgs)
                        Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                            sAccountNumber = obFieldMgr.StripAccountNumber(oGlobals, obFld.SearchKeyword)
                            obFirmEventArgs = New OcrLibFirmEventArgs("", "", "", sAccountNumber, "", "", "")
                            OnOcrLibFirm(obFirmEventArgs)
                        Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                            sPhoneFax = obFieldMgr.StripPhoneNumber(oGlobals, obFld.SearchKeyword)
                            obFirmEventArgs = New OcrLibFirmEventArgs("", "", sPhoneFax, "", "", "", "")
                            OnOcrLibFirm(obFirmEventArgs)
                        Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                            sKvkNumber = obFld.SearchKeyword
                            obFirmEventArgs = New OcrLibFirmEventArgs("", "", "", "", "", sKvkNumber, "")
                            OnOcrLibFirm(obFirmEventArgs)
                        Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                            sInternetAddress = obFld.SearchKeyword
                            obFirmEventArgs = New OcrLibFirmEventArgs("", "", "", "", "", "", sInternetAddress)
                            OnOcrLibFirm(obFirmEventArgs)
                    End Select

                    'Suppress firms Dossier, Payment and currently processing Dossier (targetfirm)
                    If obFirmEventArgs.FirmID <> sOwnerID _
                      AndAlso obFirmEventArgs.FirmID <> OcrConst.TARGET_FIRMID Then
                        'Remember ID of first firm found
                        If obFirmInfo.ID = OcrConst.EMPTY_ORGANIZATION_ID Then
                            ' The ID of the first accepted firm is recorded once;
                            ' EMPTY_ORGANIZATION_ID marks that none has been recorded yet. Lookups
                            ' answering with the owner's ID or TARGET_FIRMID were already skipped
                            ' by the test above.
                            obFirmInfo.ID = obFirmEventArgs.FirmID
                        End If

                        ' create firmdetail for result
                        obFld.SearchFirm = New OcrFirmInfo
                        ' A new OcrFirmInfo snapshot per key field, copied from the handler's
                        ' answer. GetFirmField later returns these objects themselves, so the
                        ' values copied here are what the winner carries.
                        obFld.SearchFirm.ID = obFirmEventArgs.FirmID
                        obFld.SearchFirm.Name = obFirmEventArgs.FirmName
                        obFld.SearchFirm.VatNumber = obFirmEventArgs.VATNumber
                        obFld.SearchFirm.Phone = obFirmEventArgs.PhoneNumber
                        obFld.SearchFirm.AccountNumber = obFirmEventArgs.AccountNumber
                        obFld.SearchFirm.CustomerNumber = obFirmEventArgs.CustomerNumber
                        obFld.SearchFirm.m_bProcessLines = obFirmEventArgs.ProcessLines
                        obFld.SearchFirm.CompanyWebInfo = obFirmEventArgs.CompanyWebInfo
                        obFld.SearchFirm.FCLayoutName = obFirmEventArgs.FCLayoutName
                        obFld.SearchFirm.RecognizedValue = obFirmEventArgs.RecognizedValue
                        obFld.SearchFirm.RecognizedType = obFirmEventArgs.RecognizedType
                        obFld.SearchFirm.KvkNumber = obFirmEventArgs.KvkNumber
                        obFld.SearchFirm.InternetAddress = obFirmEventArgs.InternetAddress
                        ' FirmCount comes from the handler. GetFirmField only considers entries
                        ' with a count above zero, so a key that matched no firm is listed but
                        ' cannot win.
                        obFld.SearchKeywordCount = obFirmEventArgs.FirmCount
                        obFld.SearchFirm.TemplateXmlStream = obFirmEventArgs.FirmTemplateDS

                        ' Sales invoices get the default template file. When the dossier has a
                        ' template stream, it replaces the firm's own stream.
                        If bIsPurchase = False Then
                            obFld.SearchFirm.TemplateXmlFile = m_sTemplateXmlFile
                            ' use firmtemplate stored in dossier
                            If m_sFirmSalesTemplateDS <> "" AndAlso m_sFirmSalesTemplateDS IsNot Nothing Then
                                obFld.SearchFirm.TemplateXmlStream = m_sFirmSalesTemplateDS
                            End If
                        End If

                        If obFormats Is Nothing Then
                            obFormats = obFirmEventArgs.FirmFormatDS
                        End If

                        Select Case obFld.FieldType
                            Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                                iVatNumberCount += obFirmEventArgs.FirmCount
                            Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                                iAccountNumberCount += obFirmEventArgs.FirmCount
                            Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                                iPhoneFaxCount += obFirmEventArgs.FirmCount
                            Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                                iKvkNumber += obFirmEventArgs.FirmCount
                            Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                                iInternetAddress += obFirmEventArgs.FirmCount
                        End Select

                        ' Add firm output info to supplierlist
                        AddFirmToList(obFld, obKeyFieldList)

                        ' Add all SupplierIDs to list, not just the first one
                        m_obSupplierIDList.Add(obFld)

                        ' Set first field as template result field
                        If bFirstFieldFound = False Then
                            ' AddFirmToList above keeps one entry per firm ID for counting, while
                            ' m_obSupplierIDList keeps every accepted field. Only the first
                            ' accepted field in line order writes its type-specific supplier ID
                            ' result, with page, text, rectangle and suspect percentage; later
                            ' fields leave it alone.
                            Select Case obFld.FieldType
                                Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                                    obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_SUPPLIERID_VAT_RESULT, obFld.PageNumber, obFld.SearchKeyword, obFld.Rectangle, obFld.SuspectPercentage, obResults)

                                Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                                    obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_SUPPLIERID_ACCOUNT_RESULT, obFld.PageNumber, obFld.SearchKeyword, obFld.Rectangle, obFld.SuspectPercentage, obResults)

                                Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                                    obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_SUPPLIERID_PHONE_RESULT, obFld.PageNumber, obFld.SearchKeyword, obFld.Rectangle, obFld.SuspectPercentage, obResults)
                                Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                                    obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_SUPPLIERID_KVK_RESULT, obFld.PageNumber, obFld.SearchKeyword, obFld.Rectangle, obFld.SuspectPercentage, obResults)
                                Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                                    obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_SUPPLIERID_INTERNET_RESULT, obFld.PageNumber, obFld.SearchKeyword, obFld.Rectangle, obFld.SuspectPercentage, obResults)
                            End Select
                            bFirstFieldFound = True
                        End If

                    End If
                End If
            Next
            ' Customer numbers are looked up only for sales invoices, through the fifth
            ' constructor slot after StripNumber. bFirstFieldFound is cleared, so the first
            ' accepted customer number writes its own supplier ID result even when a VAT or other
            ' field already wrote one.
            If bIsPurchase = False Then
                bFirstFieldFound = False
                For Each obFld As InvoiceFirmKeyField In m_obCustomerNbrList
                    sCustomerNumber = obFieldMgr.StripNumber(oGlobals, obFld.SearchKeyword)
                    obFirmEventArgs = New OcrLibFirmEventArgs("", "", "", "", sCustomerNumber _
                                                                , "", "")
                    OnOcrLibFirm(obFirmEventArgs)

                    'Suppress firms Dossier, Payment and currently processing Dossier (targetfirm)
                    If obFirmEventArgs.FirmID <> sOwnerID _
                      AndAlso obFirmEventArgs.FirmID <> OcrConst.TARGET_FIRMID Then
                        'Remember ID of first firm found
                        If obFirmInfo.ID = OcrConst.EMPTY_ORGANIZATION_ID Then
                            obFirmInfo.ID = obFirmEventArgs.FirmID
                        End If

                        ' create firmdetail for result
                        obFld.SearchFirm = New OcrFirmInfo
                        obFld.SearchFirm.ID = obFirmEventArgs.FirmID
                        obFld.SearchFirm.Name = obFirmEventArgs.FirmName
                        obFld.SearchFirm.VatNumber = obFirmEventArgs.VATNumber
                        obFld.SearchFirm.Phone = obFirmEventArgs.PhoneNumber
                        obFld.SearchFirm.AccountNumber = obFirmEventArgs.AccountNumber
                        obFld.SearchFirm.CustomerNumber = obFirmEventArgs.CustomerNumber
                        obFld.SearchFirm.m_bProcessLines = obFirmEventArgs.ProcessLines
                        obFld.SearchFirm.CompanyWebInfo = obFirmEventArgs.CompanyWebInfo
                        obFld.SearchFirm.FCLayoutName = obFirmEventArgs.FCLayoutName
                        obFld.SearchFirm.RecognizedValue = obFirmEventArgs.RecognizedValue
                        obFld.SearchFirm.RecognizedType = obFirmEventArgs.RecognizedType
                        obFld.SearchFirm.KvkNumber = obFirmEventArgs.KvkNumber
                        obFld.SearchFirm.InternetAddress = obFirmEventArgs.InternetAddress
                        obFld.SearchKeywordCount = obFirmEventArgs.FirmCount
                        obFld.SearchFirm.TemplateXmlStream = obFirmEventArgs.FirmTemplateDS

                        ' No bIsPurchase test is needed here, because this loop runs for sales
                        ' invoices only.
                        obFld.SearchFirm.TemplateXmlFile = m_sTemplateXmlFile
                        ' use firmtemplate stored in dossier
                        If m_sFirmSalesTemplateDS <> "" AndAlso m_sFirmSalesTemplateDS IsNot Nothing Then
                            obFld.SearchFirm.TemplateXmlStream = m_sFirmSalesTemplateDS
                        End If

                        If obFormats Is Nothing Then
                            obFormats = obFirmEventArgs.FirmFormatDS
                        End If

                        iCustomerCount += obFirmEventArgs.FirmCount

                        ' Add firm output info to supplierlist
                        AddFirmToList(obFld, obKeyFieldList)

                        ' Add all SupplierIDs to list, not just the first one
                        m_obSupplierIDList.Add(obFld)

                        ' Set first field as template result field
                        If bFirstFieldFound = False Then
                            obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_SUPPLIERID_CUSTOMER_RESULT, obFld.PageNumber, obFld.SearchKeyword, obFld.Rectangle, obFld.SuspectPercentage, obResults)
                            bFirstFieldFound = True
                        End If

                    End If
                Next
            End If

            ' Get first found SPECIAL FIRM
            For Each obFld As InvoiceFirmKeyField In m_obSpecialList
                ' Special keywords go in unstripped through the first slot. They are excluded when
                ' the answer is TARGET_COMPANY_FIRMID or the owner; TARGET_FIRMID is not tested
                ' here. Unlike the loops above, they are not added to m_obSupplierIDList and write
                ' no supplier ID result field.
                sSpecial = obFld.SearchKeyword
                obFirmEventArgs = New OcrLibFirmEventArgs(sSpecial, "", "", "", "" _
                                                            , "", "")
                OnOcrLibFirm(obFirmEventArgs)

                'Suppress firms PaymentCom and Dossier
                If obFirmEventArgs.FirmID <> OcrConst.TARGET_COMPANY_FIRMID _
                  AndAlso obFirmEventArgs.FirmID <> sOwnerID Then

                    'Remember ID of first firm found
                    If obFirmInfo.ID = OcrConst.EMPTY_ORGANIZATION_ID Then
                        obFirmInfo.ID = obFirmEventArgs.FirmID
                    End If

                    ' create firmdetail for result
                    obFld.SearchFirm = New OcrFirmInfo
                    obFld.SearchFirm.ID = obFirmEventArgs.FirmID
                    obFld.SearchFirm.Name = obFirmEventArgs.FirmName
                    obFld.SearchFirm.VatNumber = obFirmEventArgs.VATNumber
                    obFld.SearchFirm.Phone = obFirmEventArgs.PhoneNumber
                    obFld.SearchFirm.AccountNumber = obFirmEventArgs.AccountNumber
                    obFld.SearchFirm.CustomerNumber = obFirmEventArgs.CustomerNumber
                    obFld.SearchFirm.m_bProcessLines = obFirmEventArgs.ProcessLines
                    obFld.SearchFirm.CompanyWebInfo = obFirmEventArgs.CompanyWebInfo
                    obFld.SearchFirm.FCLayoutName = obFirmEventArgs.FCLayoutName
                    obFld.SearchFirm.RecognizedValue = obFirmEventArgs.RecognizedValue
                    obFld.SearchFirm.RecognizedType = obFirmEventArgs.RecognizedType
                    obFld.SearchFirm.KvkNumber = obFirmEventArgs.KvkNumber
                    obFld.SearchFirm.InternetAddress = obFirmEventArgs.InternetAddress

                    obFld.SearchKeywordCount = obFirmEventArgs.FirmCount
                    obFld.SearchFirm.TemplateXmlStream = obFirmEventArgs.FirmTemplateDS

                    If bIsPurchase = False Then
                        obFld.SearchFirm.TemplateXmlFile = m_sTemplateXmlFile
                        ' use firmtemplate stored in dossier
                        If m_sFirmSalesTemplateDS <> "" AndAlso m_sFirmSalesTemplateDS IsNot Nothing Then
                            obFld.SearchFirm.TemplateXmlStream = m_sFirmSalesTemplateDS
                        End If
                    End If

                    If obFormats Is Nothing Then
                        obFormats = obFirmEventArgs.FirmFormatDS
                    End If
                    iSpecialCount += obFirmEventArgs.FirmCount

                    ' Add firm output info to supplierlist
                    AddFirmToList(obFld, obKeyFieldList)

                End If
            Next

            '
            ' Select Firm from all fields presented, prioritize: special, customer nr, nummer, phone, (file) 
            '
            '------------------------------------------------
            '      Special
            '------------------------------------------------
            If iSpecialCount <> 0 Then
                ' Priority as coded: special, customer number, Kvk, internet, then VAT, account
                ' and phone according to which of their counts are non-zero. Each GetFirmField
                ' returns the first entry in list order that has a positive SearchKeywordCount and
                ' a firm other than the owner; Nothing falls through to the next rule. The
                ' per-type lists share item objects with m_obFirmInfoList, so they carry the
                ' SearchFirm values set above.
                obFirmInfo = GetFirmField(m_obSpecialList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      Customer Number
            '------------------------------------------------
            If iCustomerCount <> 0 Then
                obFirmInfo = GetFirmField(m_obCustomerNbrList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      KVK
            '------------------------------------------------
            If iKvkNumber <> 0 Then
                obFirmInfo = GetFirmField(m_obKvkNumberList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      Internet
            '------------------------------------------------
            If iInternetAddress <> 0 Then
                obFirmInfo = GetFirmField(m_obInternetList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      VAT
            '------------------------------------------------
            If iVatNumberCount <> 0 AndAlso iAccountNumberCount = 0 AndAlso iPhoneFaxCount = 0 Then
                ' A single VAT, account or phone type decides alone only when the other two counts
                ' are zero. For example, counts of VAT 2, account 0 and phone 0 use the first
                ' usable VAT entry.
                obFirmInfo = GetFirmField(m_obVATNbrList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      Account
            '------------------------------------------------
            If iVatNumberCount = 0 AndAlso iAccountNumberCount <> 0 AndAlso iPhoneFaxCount = 0 Then
                obFirmInfo = GetFirmField(m_obAccountNbrList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process

            End If

            '------------------------------------------------
            '      Phone
            '------------------------------------------------
            If iVatNumberCount = 0 AndAlso iAccountNumberCount = 0 AndAlso iPhoneFaxCount <> 0 Then
                obFirmInfo = GetFirmField(m_obPhoneFaxList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      VAT and Account
            '------------------------------------------------
            If iVatNumberCount <> 0 AndAlso iAccountNumberCount <> 0 AndAlso iPhoneFaxCount = 0 Then
                ' With two types present, a firm must appear in both lists. The first entry of the
                ' first list whose firm ID matches an entry of the second list wins, and that
                ' second-list entry's firm is returned. For example, VAT entries for firms 7 and 9
                ' plus one account entry for firm 9 select firm 9. If no ID is shared, control
                ' ends at the unknown firm.
                obFirmInfo = GetFirmField(m_obVATNbrList, m_obAccountNbrList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      VAT and Phone
            '------------------------------------------------
            If iVatNumberCount <> 0 AndAlso iAccountNumberCount = 0 AndAlso iPhoneFaxCount <> 0 Then
                obFirmInfo = GetFirmField(m_obVATNbrList, m_obPhoneFaxList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      Account and Phone
            '------------------------------------------------
            If iVatNumberCount = 0 AndAlso iAccountNumberCount <> 0 AndAlso iPhoneFaxCount <> 0 Then
                obFirmInfo = GetFirmField(m_obAccountNbrList, m_obPhoneFaxList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      VAT and Account and Phone
            '------------------------------------------------
            If iVatNumberCount <> 0 AndAlso iAccountNumberCount <> 0 AndAlso iPhoneFaxCount <> 0 Then
                ' All three types present: the VAT/account, VAT/phone and account/phone pairings
                ' are tried in that order, and the first shared firm wins.
                obFirmInfo = GetFirmField(m_obVATNbrList, m_obAccountNbrList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
                obFirmInfo = GetFirmField(m_obVATNbrList, m_obPhoneFaxList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
                obFirmInfo = GetFirmField(m_obAccountNbrList, m_obPhoneFaxList, sOwnerID)
                If Not obFirmInfo Is Nothing Then GoTo end_process
            End If

            '------------------------------------------------
            '      Not found, set firm to UNKNOWN
            '------------------------------------------------
            obFirmInfo = New OcrFirmInfo
            ' No rule chose a firm. An unknown-firm record gets EMPTY_ORGANIZATION_ID and
            ' UNKNOWN_FIRMNAME, and sales templates are applied the same way as for candidates.
            obFirmInfo.ID = OcrConst.EMPTY_ORGANIZATION_ID
            obFirmInfo.Name = OcrConst.UNKNOWN_FIRMNAME
            If bIsPurchase = False Then
                obFirmInfo.TemplateXmlFile = m_sTemplateXmlFile
                ' use firmtemplate stored in dossier
                If m_sFirmSalesTemplateDS <> "" AndAlso m_sFirmSalesTemplateDS IsNot Nothing Then
                    obFirmInfo.TemplateXmlStream = m_sFirmSalesTemplateDS
                End If
            End If

' Every path arrives here. FIRM_ID is always written with the winner's suspect percentage;
' FIRM_NAME is written only for a real firm.
end_process:
            ' Update firmid 
            obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_ID, _
                                         obFirmInfo.ID.ToString, _
                                         obFirmInfo.m_iSuspectPercentage, _
                                         obResults)

            If Not (obFirmInfo.ID = OcrConst.EMPTY_ORGANIZATION_ID) Then
                obFieldMgr.UpdateResultField(OcrFieldNames.FIRM_NAME, obFirmInfo.Name, obFirmInfo.m_iSuspectPercentage, obResults)
            End If

            ' make a list of the amount of each field found for the winning FirmId
            Dim sAllVatNumbers As String = ""
            Dim sAllPhoneNumbers As String = ""
            Dim sAllClearingNumbers As String = ""
            Dim sAllAccountNumbers As String = ""
            Dim sAllCustomerNumbers As String = ""
            Dim sAllKvkNumbers As String = ""
            Dim sAllInternetAddress As String = ""

            ' Other VAT numbers: every VAT candidate except the one equal to the VATNUMBER result
            ' with spaces removed, with colons dropped and joined with "|". The separator depends
            ' on the position in the full list, so skipping the last entry leaves a trailing one.
            ' For example, candidates A, B and C, with C equal to the result, give "A|B|".
            Dim strVatNumberExclQuotes As String = obFieldMgr.GetResultFieldValue(OcrFieldNames.VATNUMBER, obResults).Replace(" ", "")
            For iCounter As Integer = 0 To m_obVATNbrList.Count - 1
                If (Not strVatNumberExclQuotes = m_obVATNbrList(iCounter).SearchKeyword) Then
                    Dim str As String = If(iCounter + 1 < m_obVATNbrList.Count, "|", "")
                    sAllVatNumbers += m_obVATNbrList(iCounter).SearchKeyword.Replace(":", "") + str
                End If
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherVatNumbers, sAllVatNumbers, Nothing, obResults)

            ' The remaining lists are joined the same way without exclusions. For example, phone
            ' candidates "020: 123" and "456" give "020 123|456"; an empty list gives an empty
            ' string.
            For iCounter As Integer = 0 To m_obPhoneFaxList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obPhoneFaxList.Count, "|", "")
                sAllPhoneNumbers += m_obPhoneFaxList(iCounter).SearchKeyword.Replace(":", "") + str
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherPhoneNumbers, sAllPhoneNumbers, Nothing, obResults)

            For iCounter As Integer = 0 To m_obClearingNbrList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obClearingNbrList.Count, "|", "")
                sAllClearingNumbers += m_obClearingNbrList(iCounter).SearchKeyword.Replace(":", "") + str
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherClearingNumbers, sAllClearingNumbers, Nothing, obResults)

            For iCounter As Integer = 0 To m_obAccountNbrList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obAccountNbrList.Count, "|", "")
                sAllAccountNumbers += m_obAccountNbrList(iCounter).SearchKeyword.Replace(":", "") + str
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherAccountNumbers, sAllAccountNumbers, Nothing, obResults)

            For iCounter As Integer = 0 To m_obCustomerNbrList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obCustomerNbrList.Count, "|", "")
                sAllCustomerNumbers += m_obCustomerNbrList(iCounter).SearchKeyword.Replace(":", "") + str
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherCustomerNumbers, sAllCustomerNumbers, Nothing, obResults)

            For iCounter As Integer = 0 To m_obKvkNumberList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obKvkNumberList.Count, "|", "")
                sAllKvkNumbers += m_obKvkNumberList(iCounter).SearchKeyword.Replace(":", "") + str
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherKvkNumbers, sAllKvkNumbers, Nothing, obResults)

            For iCounter As Integer = 0 To m_obInternetList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obInternetList.Count, "|", "")
                sAllInternetAddress += m_obInternetList(iCounter).SearchKeyword.Replace(":", "") + str
            Next
            obFieldMgr.UpdateResultField(OcrFieldNames.OtherInternetAddress, sAllInternetAddress, Nothing, obResults)


            ' website result
            obFieldMgr.UpdateResultField(OcrFieldNames.COMPANY_WEB_INFO, obFirmInfo.CompanyWebInfo, Nothing, obResults)
            ' Web and recognition values come from the winner's SearchFirm snapshot. For the
            ' unknown firm they are whatever a new OcrFirmInfo holds.
            obFieldMgr.UpdateResultField(OcrFieldNames.RECOGNIZED_VALUE, obFirmInfo.RecognizedValue, Nothing, obResults)
            obFieldMgr.UpdateResultField(OcrFieldNames.RECOGNIZED_TYPE, obFirmInfo.RecognizedType, Nothing, obResults)

            ' get FIRM TEMPLATE INFORMAITON
            Dim obDB As New OcrEngineDB
            ' GetFirmFormats reads the format table of the first accepted lookup. When it returns
            ' a record, that record's name, keywords, formats, VAT percentage and line-processing
            ' flag replace the winner's, and m_bHasTemplate is set. When it returns Nothing, the
            ' winner keeps its own values.
            Dim obFiles As OcrFirmInfo = obDB.GetFirmFormats(obFormats)
            If Not obFiles Is Nothing Then
                obFirmInfo.Name = obFiles.Name
                ' On sales invoices, a blank template file name from the format does not overwrite
                ' the default or dossier one. On purchase invoices it is copied as is, blank or
                ' not.
                If bIsPurchase = False Then
                    ' Save the Templates from the xml-files 
                    If (Not obFiles.TemplateXmlFile = "") Then
                        obFirmInfo.TemplateXmlFile = obFiles.TemplateXmlFile
                    End If
                Else
                    obFirmInfo.TemplateXmlFile = obFiles.TemplateXmlFile
                End If
                obFirmInfo.m_strVATPercentage = obFiles.m_strVATPercentage
                obFirmInfo.m_strFormat_Reference = obFiles.m_strFormat_Reference
                obFirmInfo.m_strFormat_Analytical_Number = obFiles.m_strFormat_Analytical_Number
                obFirmInfo.m_strFormat_InvoiceNumber = obFiles.m_strFormat_InvoiceNumber
                obFirmInfo.m_strFormat_PaymentReference = obFiles.m_strFormat_PaymentReference
                obFirmInfo.m_strKeyword_Reference = obFiles.m_strKeyword_Reference
                obFirmInfo.m_strKeyword_Analytical_Number = obFiles.m_strKeyword_Analytical_Number
                obFirmInfo.m_strKeyword_InvoiceNumber = obFiles.m_strKeyword_InvoiceNumber
                obFirmInfo.m_strKeyword_InvoiceDate = obFiles.m_strKeyword_InvoiceDate
                obFirmInfo.m_strKeyword_DueDate = obFiles.m_strKeyword_DueDate
                obFirmInfo.m_strKeyword_PaymentReference = obFiles.m_strKeyword_PaymentReference
                obFirmInfo.m_strKeyword_Language = obFiles.m_strKeyword_Language
                obFirmInfo.m_strKeyword_Deposit = obFiles.m_strKeyword_Deposit
                obFirmInfo.m_strKeyword_DepositBack = obFiles.m_strKeyword_DepositBack
                obFirmInfo.m_strKeyword_Points = obFiles.m_strKeyword_Points
                obFirmInfo.m_bMultipleVATPercentage = obFiles.m_bMultipleVATPercentage
                obFirmInfo.m_bProcessLines = obFiles.m_bProcessLines
                obFirmInfo.m_bHasTemplate = True
            End If

            ' make a list of the template supplierids found for the winning FirmId
            Dim sAllSupplierIDs As String = ""
            ' Each supplier ID entry becomes its keyword with colons removed, then ":" and the
            ' Rectangle.ToString text, joined with "|". For example, two entries give
            ' "A:{X=10,Y=20,Width=90,Height=14}|B:{...}".
            For iCounter As Integer = 0 To m_obSupplierIDList.Count - 1
                Dim str As String = If(iCounter + 1 < m_obSupplierIDList.Count, "|", "")
                sAllSupplierIDs += m_obSupplierIDList(iCounter).SearchKeyword.Replace(":", "") + ":" + m_obSupplierIDList(iCounter).Rectangle.ToString + str
            Next
            obFirmInfo.m_strSupplierID = sAllSupplierIDs
            obFieldMgr.UpdateResultField(OcrFieldNames.ALL_SUPPLIER_IDS, obFirmInfo.m_strSupplierID, obFirmInfo.m_iSuspectPercentage, obResults)

            ' Number of distinct firm IDs among accepted lookups, special keywords included.
            obFieldMgr.UpdateResultField(OcrFieldNames.COUNT_FIRMS, obKeyFieldList.Count.ToString, Nothing, obResults)

            Return obFirmInfo
        End Function

        ''' <summary>
        ''' Builds m_obFirmInfoList from the per-type lists. VAT candidates are first
        ''' length-filtered; then all types are merged, ordered by line, and pruned of values that
        ''' are not numeric enough or are contained in another value. For purchase invoices it then
        ''' searches a fixed upper-left page zone for the owner's address block, writes the owner
        ''' name and VAT, and fills the FROM_* results with the best remaining candidate of each
        ''' type.
        ''' </summary>
        Private Sub CleanupFirmInfoList(ByVal oGlobals As OcrLibGlobals, _
                                        ByVal oLanguage As DocumentLanguage, _
                                        ByVal oPage As OcrEngineDocumentPage, _
                                        ByVal sDossierId As String, _
                                        ByVal bIsPurchase As Boolean, _
                                        ByRef obResults As OcrEngineProcessingResults)

            ' make a new list in the perfect order
            Dim obTempFirmInfoList As InvoiceFirmKeyFieldCollection = New InvoiceFirmKeyFieldCollection

            ' Cleanup the value list.
            CleanupFirmValues(m_obVATNbrList)

            ' Items are added in this type order. That is also the order they keep within one line
            ' after the re-insertion below, because each pass scans the temporary list from the
            ' front.
            AddFirmInfoToList(m_obVATNbrList, obTempFirmInfoList)
            AddFirmInfoToList(m_obPhoneFaxList, obTempFirmInfoList)
            AddFirmInfoToList(m_obAccountNbrList, obTempFirmInfoList)
            AddFirmInfoToList(m_obKvkNumberList, obTempFirmInfoList)
            AddFirmInfoToList(m_obInternetList, obTempFirmInfoList)
            AddFirmInfoToList(m_obClearingNbrList, obTempFirmInfoList)
            AddFirmInfoToList(m_obCustomerNbrList, obTempFirmInfoList)

            ' reset the mainfirmlist
            m_obFirmInfoList = New InvoiceFirmKeyFieldCollection

            ' re-insert all temp firm values
            Do

                ' find the first line (upper line) of the temp firm list
                Dim iLineNr As Integer = -1
                ' Finds the smallest LineNumber left. Each outer pass moves the items on that
                ' line, so m_obFirmInfoList ends in ascending line order. With an empty temporary
                ' list, the body runs once and does nothing.
                For i As Integer = 0 To obTempFirmInfoList.Count - 1

                    Dim obInfo As InvoiceFirmKeyField = obTempFirmInfoList(i)

                    If iLineNr = -1 OrElse obInfo.LineNumber <= iLineNr Then

                        iLineNr = obInfo.LineNumber

                    End If

                Next

                ' add everything on that line and remove it (removing while adding)
                Dim iCounter As Integer = 0
                ' After a removal the scan resets, because RemoveAt shifts later items down. Any
                ' item still left on this line is picked up by the next outer pass, which finds
                ' the same smallest line again.
                Do While iCounter < obTempFirmInfoList.Count
                    Dim obInfo As InvoiceFirmKeyField = obTempFirmInfoList(iCounter)
                    If obInfo.LineNumber = iLineNr Then
                        m_obFirmInfoList.Add(obInfo)
                        ' remove the item we just added
                        obTempFirmInfoList.RemoveAt(iCounter)
                        ' and start again....
                        iCounter = 0
                    End If
                    iCounter += 1

                Loop

                ' repeat until the temp is empty
            Loop While obTempFirmInfoList.Count > 0

            ' for phone numbers, account numbers etc...cleanup parts of strings that are already present 
            ' i.e. that are present in another string starting earlier.
            ' for now we remove really small parts but we should use a much higher number somewhere in the future
            Dim obFieldMgr As OcrFieldMgr
            obFieldMgr = New OcrFieldMgr
            Dim iFirm As Integer = 0
            ' Second pruning step. A value is dropped when its CleanupValue form fails
            ' OcrFieldMgr.IsNumeric with 75 as the second argument (internet addresses are
            ' exempt). It is also dropped when its cleaned form occurs inside the cleaned form of
            ' another entry with different raw text. For example, "020-1234567" cleans to
            ' "0201234567", which occurs in "310201234567" from "+31 (0)20 1234567", so the
            ' shorter one goes. Entries with identical raw text are both kept.
            Do While iFirm < m_obFirmInfoList.Count

                ' we will use cleaned up searchkeywords....
                Dim sOriginalKeyword As String = m_obFirmInfoList(iFirm).SearchKeyword

                Dim sCleanedKeyword As String = CleanupValue(m_obFirmInfoList(iFirm).SearchKeyword)

                ' Remove line, when the value is not a numeric or when the value is a substring of another number.
                ' Skip internet addresses
                If Not obFieldMgr.IsNumeric(sCleanedKeyword, 75) AndAlso _
                    m_obFirmInfoList(iFirm).FieldType <> InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress Then
                    m_obFirmInfoList.RemoveAt(iFirm)

                    'Reset counter, to start over again for the processing of the next firm keyfield.
                    ' This way, after removing item from the list we are sure every item is compared against each other.
                    iFirm = 0
                    Continue Do

                Else
                    Dim bIsRemoved As Boolean = False
                    ' j runs over the whole list, including iFirm itself. The raw-text inequality
                    ' test keeps an entry from matching itself.
                    For j As Integer = 0 To m_obFirmInfoList.Count - 1

                        Dim obTempFirmKeyField As InvoiceFirmKeyField = m_obFirmInfoList(j)

                        ' Is there an other field with the searchkeyword (not an exact match), contained within the value list.
                        If sOriginalKeyword <> obTempFirmKeyField.SearchKeyword AndAlso CleanupValue(obTempFirmKeyField.SearchKeyword).IndexOf(sCleanedKeyword) <> -1 Then

                            ' Yes, so remove the keyfield of the current item.
                            m_obFirmInfoList.RemoveAt(iFirm)
                            bIsRemoved = True

                            Exit For
                        End If
                    Next

                    ' If the the current item is removed, process the remaining items again.
                    If bIsRemoved Then

                        ' Reset counter, to start over again with processing of the firm keyfields.
                        ' This way, after removing item from the list we are sure every item is compared against each other.
                        iFirm = 0
                        Continue Do

                    End If
                End If
                iFirm += 1
            Loop


            If bIsPurchase Then
                ' save dates row for purchase invoice only, others ignore dates
                ' Find Address details
                Dim obFieldLines As OcrEngineRecognizedLineCollection = New OcrEngineRecognizedLineCollection
                Dim obOwnerInfo As New AddressField
                obOwnerInfo.FieldType = AddressField.AddressFieldType.DossierOwner
                Dim iDosflag As Integer = 0

                ' Get the x/y coordinates to search
                Dim RowX As Integer = 0
                Dim ColX As Integer = 0
                Dim RowY As Integer = 0
                Dim ColY As Integer = 0
                ' Owner search zone, as fractions of the recognised page: lines with Y from 10.1%
                ' to 38.04% of the height, and zipcodes with X strictly between 8% and 62.5% of
                ' the width. For example, a 2480 x 3000 page gives RowX 303, RowY 1141, ColX 198
                ' and ColY 1550, since Convert.ToInt32 rounds. A zero height or width gives zero
                ' bounds.
                With oPage.RecognizedRectangle
                    RowX = If(.Height > 0, System.Convert.ToInt32((oPage.RecognizedRectangle.Height * 0.101)), 0)
                    RowY = If(.Height > 0, System.Convert.ToInt32((oPage.RecognizedRectangle.Height * 0.3804)), 0)
                    ColX = If(.Width > 0, System.Convert.ToInt32((oPage.RecognizedRectangle.Width * 0.08)), 0)
                    ColY = If(.Width > 0, System.Convert.ToInt32((oPage.RecognizedRectangle.Width * 0.625)), 0)
                End With

                ' First copy al ines from the dossier information part to a list
                For index As Integer = 0 To oPage.Lines.Count - 1
                    Dim obOcrLine As OcrEngineRecognizedLine
                    obOcrLine = oPage.Lines(index)
                    If (obOcrLine.RecognizedRectangle.Y >= RowX) Then
                        If (obOcrLine.RecognizedRectangle.Y > RowY) Then Exit For

                        ' Get the address info if company name is previously found
                        If obOwnerInfo.CompanyName = "" Then
                            For Each obWord As OcrEngineRecognizedWord In obOcrLine.Words
                                If obWord.RecognizedText.ToLower.IndexOf(sDossierId.ToLower) <> -1 Then
                                    obOwnerInfo.CompanyName = obWord.RecognizedText
                                    obOwnerInfo.Rectangle = obWord.RecognizedRectangle
                                End If
                            Next

                        End If

                        obFieldLines.Add(obOcrLine)
                    End If
                Next

                ' Start the search for street and zipcode.
                Dim obLine As OcrEngineRecognizedLine
                ' Each zone line is tried for a zipcode. Only a zipcode whose keyword X falls
                ' inside the column bounds starts the walk upward from that line.
                For i As Integer = 0 To obFieldLines.Count - 1
                    obLine = obFieldLines(i)
                    If (obLine.RecognizedRectangle.Y >= RowX) Then
                        ' When the current found element in invoice reach the currently processing 
                        ' company/debtor's address line we must stop the iteration
                        If (obLine.RecognizedRectangle.Y > RowY) Then Exit For

                        Dim oFirm As New OcrFirmInfo
                        ' Search for Zipcode in current line.
                        If (IsInvoiceZipcode(oGlobals, oLanguage, obFieldLines, i, oFirm, False)) Then

                            ' A zipcode outside the column bounds is ignored. For example, X 150
                            ' with ColX 198 does not count as the owner's address.
                            If (oFirm.m_rcKeyword.X > ColX AndAlso oFirm.m_rcKeyword.X < ColY) Then

                                Dim obCompanyInfo As New AddressField
                                obCompanyInfo.Rectangle = oFirm.m_rcKeyword
                                obCompanyInfo.Zipcode = oFirm.m_sKeyword

                                ' Set the current keyword x/y coordinates
                                Dim rc As System.Drawing.Rectangle
                                rc = oFirm.m_rcKeyword

                                Dim strKeyword As String = ""
                                Dim bFound As Boolean = False

                                ' If the zipcode is found then search for keyword city
                                If (FindStartKeyword(obLine, rc.Y, rc.Y, rc.X, rc, strKeyword)) Then
                                    obOwnerInfo.Rectangle = rc
                                    obOwnerInfo.ZipcodeCity = strKeyword

                                    ' Initialize the variables
                                    ' Company Address found then set the company and its corresponding 
                                    ' information depending on the iDosFlag value
                                    Dim rcX As Integer = rc.X
                                    Dim rcY As Integer = rc.Y
                                    Dim index As Integer = 1

                                    ' Set company street if X found else
                                    '  search for the company name from the lines above street
                                    bFound = SearchDossierName(oGlobals, obFieldLines, i, obOwnerInfo, _
                                                               rcX, rcY, ColX, index, False)
                                    If Not bFound Then
                                        ' To identify the second line from the city_zipcode keyword
                                        bFound = SearchDossierName(oGlobals, obFieldLines, i, obOwnerInfo, rcX, rcY, ColX, index + 1, False)
                                        If (Not bFound) Then
                                            ' Iterate more places to find out the company Street
                                            If SearchDossierName(oGlobals, obFieldLines, i, obOwnerInfo, rcX, rcY, ColX, index + 2, False) Then
                                                index += 2
                                                bFound = True
                                            End If
                                        Else
                                            index += 1
                                        End If
                                    End If

                                    If (bFound) Then
                                        index += 1

                                        ' Identify the Company name same way like Company name
                                        If Not SearchDossierName(oGlobals, obFieldLines, i, obOwnerInfo, rcX, rcY, ColX, index, True) Then
                                            If Not SearchDossierName(oGlobals, obFieldLines, i, obOwnerInfo, rcX, rcY, ColX, index + 1, True) Then
                                                If SearchDossierName(oGlobals, obFieldLines, i, obOwnerInfo, rcX, rcY, ColX, index + 2, True) Then
                                                    index += 1
                                                    iDosflag = 1
                                                End If
                                            Else
                                                index += 2
                                                iDosflag = 1
                                            End If
                                        Else
                                            iDosflag = 1
                                        End If
                                    End If
                                End If


                                ' Once the owner's company name is found, the zipcode loop stops,
                                ' so the first qualifying zipcode from the top decides.
                                If (iDosflag = 1) Then Exit For
                            End If
                        End If
                    End If
                Next

                ' Owner VAT: the first VAT candidate whose space-free text occurs in a zone line
                ' at or below the owner rectangle's Y. FindOwnerVATNumber removes that candidate
                ' from m_obFirmInfoList. This keeps it out of the FROM_VATNUMBER choice and out of
                ' the supplier lookups that run after this method.
                If (iDosflag = 1) Then
                    obOwnerInfo.VATNumber = FindOwnerVATNumber(obFieldLines, obOwnerInfo.Rectangle.Y)
                    ' Using the results the company name, zipecode, street name, vatnumber are assigned to dataset
                    obFieldMgr.UpdateResultField(OcrFieldNames.OWNER_NAME, obOwnerInfo.CompanyName, Nothing, obResults)
                    obFieldMgr.UpdateResultField(OcrFieldNames.Owner_VATNUMBER, obOwnerInfo.VATNumber, Nothing, obResults)
                End If
                ' Third-party values: for each type, the longest remaining candidate (see
                ' FindFirmFieldValue). The VAT search also skips the owner's VAT text, and among
                ' equally long values it can prefer one lying below RowY.
                Dim obFromInfo As New AddressField
                obFromInfo.FieldType = AddressField.AddressFieldType.Thirdparty
                ' get the zerovalues
                obFromInfo.VATNumber = FindFirmFieldValue(InvoiceFirmKeyField.OcrKeyFieldType.VATNumber, obOwnerInfo.VATNumber.Trim, RowY)
                obFromInfo.AccountNumber = FindFirmFieldValue(InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber)
                obFromInfo.PhoneNumber = FindFirmFieldValue(InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax)
                obFromInfo.ClearingNumber = FindFirmFieldValue(InvoiceFirmKeyField.OcrKeyFieldType.ClearingNumber)
                obFromInfo.KvkNumber = FindFirmFieldValue(InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber)
                obFromInfo.Internet = FindFirmFieldValue(InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress)

                ' Name of the company can be constructed from the website info
                If obFromInfo.Internet <> "" Then
                    Dim strInternet As String
                    strInternet = obFromInfo.Internet
                    Dim pos As Integer
                    pos = strInternet.IndexOf(OcrConst.http)
                    If pos <> -1 Then
                        strInternet = strInternet.Substring(pos + 2)
                    End If
                    pos = strInternet.IndexOf("@")
                    If pos <> -1 Then
                        strInternet = strInternet.Substring(pos + 1)
                    End If
                    pos = strInternet.IndexOf(".")
                    If pos <> -1 Then
                        ' Length - (Length - pos) equals pos, so this keeps the text before the
                        ' first dot.
                        Dim iPos As Integer = strInternet.Length - (strInternet.Length - pos)
                        strInternet = strInternet.Substring(0, iPos)
                    End If
                    obFromInfo.CompanyName = strInternet
                End If

                ' The FROM_* results are written even when empty, and only on purchase invoices.
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_NAME, obFromInfo.CompanyName, Nothing, obResults)
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_KVK, obFromInfo.KvkNumber, Nothing, obResults)
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_INTERNET, obFromInfo.Internet, Nothing, obResults)
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_VATNUMBER, obFromInfo.VATNumber, Nothing, obResults)
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_PHONE, obFromInfo.PhoneNumber, Nothing, obResults)
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_ACCOUNTNUMBER, obFromInfo.AccountNumber, Nothing, obResults)
                obFieldMgr.UpdateResultField(OcrFieldNames.FROM_CLEARINGNUMBER, obFromInfo.ClearingNumber, Nothing, obResults)


            End If
        End Sub

        ''' <summary>
        ''' Checks the line iIndex above line i for a word aligned with the keyword column and right
        ''' of iMinX. For a street, it stores the word and returns True. For a company, it stores
        ''' the word and, unless the word contains one of the SearchNames markers Bv through Gmbh,
        ''' walks further up to replace it with higher aligned lines. Returns False when the line
        ''' index is negative, no word is aligned, the lines lie over 200 pixels apart, or the word
        ''' is at or left of iMinX.
        ''' </summary>
        Private Function SearchDossierName(ByVal oGlobals As OcrLibGlobals, _
                                           ByVal oDossierLines As OcrEngineRecognizedLineCollection, _
                                           ByVal i As Integer, ByRef oDossierInfo As AddressField, _
                                           ByVal iKeywordX As Integer, ByVal iKeywordY As Integer, _
                                           ByVal iMinX As Integer, ByVal iIndex As Integer, ByVal bIsCompany As Boolean) As Boolean
            Dim rc As System.Drawing.Rectangle = Nothing
            Dim strKeyword As String = ""
            Dim bFound As Boolean = False

            If (i - iIndex >= 0) Then

                If FindStartKeyword(oDossierLines(i - iIndex), iKeywordY, oDossierLines(i - iIndex).RecognizedRectangle.Y, iKeywordX, rc, strKeyword) Then
                    If (rc.X <= iMinX) Then Return bFound

                    ' If company name then set the word as company name
                    ' else it is street name and set the return value respectively
                    If bIsCompany Then
                        oDossierInfo.CompanyName = strKeyword

                        ' Find firmnames and keywords, if found, don't look any further
                        Dim sTemp As String = strKeyword.Replace(".", "")
                        ' The markers are tested against the word upper-cased and with its dots
                        ' removed.
                        If sTemp.ToUpper.IndexOf(SearchNames.Bv) <> -1 OrElse sTemp.ToUpper.IndexOf(SearchNames.Nv) <> -1 _
                         OrElse sTemp.ToUpper.IndexOf(SearchNames.Sa) <> -1 OrElse sTemp.ToUpper.IndexOf(SearchNames.As) <> -1 _
                         OrElse sTemp.ToUpper.IndexOf(SearchNames.Ab) <> -1 OrElse sTemp.ToUpper.IndexOf(SearchNames.Ag) <> -1 _
                         OrElse sTemp.ToUpper.IndexOf(SearchNames.Ltd) <> -1 OrElse sTemp.ToUpper.IndexOf(SearchNames.Inc) <> -1 _
                         OrElse sTemp.ToUpper.IndexOf(SearchNames.Gmbh) <> -1 Then
                            bFound = True
                        End If

                        If Not bFound Then
                            Dim index As Integer = 1

                            ' Maximum of 3 more file are required to check if it is a company name if firmnames, keywords are not found.
                            For k As Integer = i - iIndex - 1 To 2 Step -1

                                ' if the text contains a keyword (but not a firmname) then we can stop,
                                ' we are in the header,footer or somewhere where we do not want to look
                                Dim ObOcrDB As New OcrEngineDB
                                If ObOcrDB.NotKeywordExist(oGlobals, SearchNames.NOTKeyword, oDossierLines(k).RecognizedText, True, False) Then
                                    If index > 1 Then
                                        Exit For
                                    End If
                                    index += 1

                                ElseIf Not FindStartKeyword(oDossierLines(k), iKeywordY, oDossierLines(k).RecognizedRectangle.Y, iKeywordX, rc, strKeyword) Then

                                    If index > 1 Then
                                        Exit For
                                    End If
                                    index += 1
                                Else
                                    oDossierInfo.CompanyName = strKeyword
                                End If

                            Next

                            bFound = True

                        End If

                    Else
                        oDossierInfo.Street = strKeyword
                        bFound = True
                    End If

                End If
            End If

            Return bFound
        End Function

        ''' <summary>
        ''' Overload without a skip value and with a bottom of 0.
        ''' </summary>
        Private Function FindFirmFieldValue(ByVal oType As InvoiceFirmKeyField.OcrKeyFieldType) As String
            Return FindFirmFieldValue(oType, "", 0)
        End Function

        ''' <summary>
        ''' Returns the longest candidate of type oType in m_obFirmInfoList, skipping one equal to
        ''' sSkipValue ignoring case. The first candidate below iBottom is also taken when met, so
        ''' among equally long values it can replace an earlier one. For example, with A (length 10,
        ''' Y 50), B (length 10, Y 2000) and iBottom 1000, A is taken for its length, then B for its
        ''' position, and B is returned. An empty string means no candidate.
        ''' </summary>
        Private Function FindFirmFieldValue(ByVal oType As InvoiceFirmKeyField.OcrKeyFieldType, _
                                            ByVal sSkipValue As String, _
                                            ByVal iBottom As Integer) As String
            'Search for other vat,acocunt,invoice,clearing, special and phone numbers.
            Dim sOwnerValues As String = ""

            Dim bFirstTime As Boolean = False
            For Each obInfo As InvoiceFirmKeyField In m_obFirmInfoList
                If obInfo.FieldType = oType Then
                    If sSkipValue = "" OrElse sSkipValue.ToLower <> obInfo.SearchKeyword.ToLower Then

                        If Not bFirstTime Then
                            If obInfo.Rectangle.Y > iBottom Then
                                sOwnerValues = obInfo.SearchKeyword
                                bFirstTime = True
                            End If
                        End If

                        If sOwnerValues.Length < obInfo.SearchKeyword.Length Then
                            sOwnerValues = obInfo.SearchKeyword
                        End If
                    End If
                End If
            Next
            Return sOwnerValues
        End Function

        ''' <summary>
        ''' Scans the given lines from Y = iY onward, in list order. Returns the first VAT candidate
        ''' whose space-free text occurs in a line's lower-cased, space-free text, or "" when none
        ''' matches. The matched candidate is removed from m_obFirmInfoList.
        ''' </summary>
        Private Function FindOwnerVATNumber(ByVal oLines As OcrEngineRecognizedLineCollection, ByVal iY As Integer) As String
            Dim sOwnerVat As String = ""
            For Each obLine As OcrEngineRecognizedLine In oLines
                If obLine.RecognizedRectangle.Y >= iY Then
                    For i As Integer = 0 To m_obFirmInfoList.Count - 1
                        Dim obInfo As InvoiceFirmKeyField = m_obFirmInfoList(i)
                        If obInfo.FieldType = InvoiceFirmKeyField.OcrKeyFieldType.VATNumber _
                        AndAlso obLine.RecognizedText.Replace(" ", "").ToLower.Contains(obInfo.SearchKeyword.Replace(" ", "")) Then
                            sOwnerVat = obInfo.SearchKeyword
                            ' The loop over m_obFirmInfoList exits right after RemoveAt, so the
                            ' shifted indexes are never read.
                            m_obFirmInfoList.RemoveAt(i)
                            Exit For
                        End If
                    Next
                    If sOwnerVat <> "" Then
                        Exit For
                    End If
                End If
            Next
            Return sOwnerVat
        End Function

        ''' <summary>
        ''' Finds the first word of oLine whose X + 30 lies within 100 of iKeywordX, that is, X from
        ''' iKeywordX - 130 to iKeywordX + 70; for iKeywordX 500, that is 370 to 570. Returns False
        ''' at once when iY1 and iY2 differ by more than 200. rcKeyword and sKeyword change only on
        ''' success.
        ''' </summary>
        Private Function FindStartKeyword(ByVal oLine As OcrEngineRecognizedLine, _
                                          ByVal iY1 As Integer, _
                                          ByVal iY2 As Integer, _
                                          ByVal iKeywordX As Integer, _
                                          ByRef rcKeyword As System.Drawing.Rectangle, _
                                          ByRef sKeyword As String) As Boolean
            Dim bFound As Boolean = False


            ' make sure we dont go all over the page to find a column
            '
            Dim Absolute As Integer
            Absolute = Math.Abs(iY1 - iY2)
            If Absolute > 200 Then Return bFound

            Dim iColumn As Integer
            For Each obWord As OcrEngineRecognizedWord In oLine.Words
                iColumn = obWord.RecognizedRectangle.X + 30
                'If the X is about the same as the keyword's X return the value
                If iColumn >= (iKeywordX - 100) AndAlso iColumn <= (iKeywordX + 100) Then
                    ' found it
                    rcKeyword = obWord.RecognizedRectangle
                    sKeyword = obWord.RecognizedText
                    bFound = True
                    Exit For
                End If
            Next

            Return bFound

        End Function

        ''' <summary>
        ''' Keeps only VAT candidates whose length is within 3 of the longest; for example, a
        ''' longest of 14 keeps lengths 11 to 14. The upper bound never fires, since nothing is
        ''' longer than the longest. The scan restarts after each removal, and an empty list is left
        ''' as it is.
        ''' </summary>
        Private Sub CleanupFirmValues(ByRef obFirmList As InvoiceFirmKeyFieldCollection)

            ' Get the longest searchkeyword.
            Dim iLongestLength As Integer = 0
            For ii As Integer = 0 To obFirmList.Count - 1
                Dim obInfo As InvoiceFirmKeyField = obFirmList(ii)
                If iLongestLength < obInfo.SearchKeyword.Length Then

                    ' longer length found.
                    iLongestLength = obInfo.SearchKeyword.Length

                End If
            Next

            ' check all values against the longest searchkeyword, remove those with a difference of more than 3 chars
            Dim i As Integer = 0
            Do While i < obFirmList.Count

                ' compare length.
                If (iLongestLength - 3 > obFirmList(i).SearchKeyword.Length OrElse iLongestLength + 3 < obFirmList(i).SearchKeyword.Length) Then

                    ' Length differs more than 3 chars, remove keyfield. The searchkeyword length should be within a certain range.
                    obFirmList.RemoveAt(i)

                    ' Start processing all over again.
                    i = 0
                    Continue Do

                End If
                i += 1
            Loop

        End Sub

        ''' <summary>
        ''' Removes spaces and + - / ( ) . , &gt; so numbers written differently compare equal. For
        ''' example, "+31 (0)20-123.45" becomes "3102012345".
        ''' </summary>
        Private Function CleanupValue(ByVal sLine As String) As String

            sLine = sLine.Replace(" ", "")
            sLine = sLine.Replace("+", "")
            sLine = sLine.Replace("-", "")
            sLine = sLine.Replace("/", "")
            sLine = sLine.Replace("(", "")
            sLine = sLine.Replace(")", "")
            sLine = sLine.Replace(".", "")
            sLine = sLine.Replace(",", "")
            sLine = sLine.Replace(">", "")

            Return sLine
        End Function

        ''' <summary>
        ''' Adds obFld only when obFirmList.FindFirmId finds no entry for it, so the list keeps one
        ''' entry per firm.
        ''' </summary>
        Private Sub AddFirmToList(ByVal obFld As InvoiceFirmKeyField, _
                                  ByRef obFirmList As InvoiceFirmKeyFieldCollection)

            If obFirmList.FindFirmId(obFld) Is Nothing Then
                obFirmList.Add(obFld)
            End If

        End Sub

        ''' <summary>
        ''' Copies references, not clones, so edits to items made through the merged list show
        ''' through the source list.
        ''' </summary>
        Private Sub AddFirmInfoToList(ByVal obFirmList As InvoiceFirmKeyFieldCollection, _
                                      ByRef obFirmInfoList As InvoiceFirmKeyFieldCollection)

            For Each obField As InvoiceFirmKeyField In obFirmList

                obFirmInfoList.Add(obField)

            Next

        End Sub
        ''' <summary>
        ''' Maps DocumentLanguage to a culture for date parsing. Spanish gets the neutral "es"
        ''' culture, and any unlisted language falls back to en-US. This class always passes
        ''' bUserOverride False, so user overrides of the culture settings do not affect parsing.
        ''' </summary>
        Public Overloads Function GetCultureInfo(ByVal lang As DocumentLanguage, ByVal bUserOverride As Boolean) As System.Globalization.CultureInfo
            Select Case lang
                Case DocumentLanguage.English
                    Return New System.Globalization.CultureInfo("en-US", bUserOverride)
                Case DocumentLanguage.EnglishGB
                    Return New System.Globalization.CultureInfo("en-GB", bUserOverride)
                Case DocumentLanguage.EnglishUS
                    Return New System.Globalization.CultureInfo("en-US", bUserOverride)

                Case DocumentLanguage.Dutch
                    Return New System.Globalization.CultureInfo("nl-NL", bUserOverride)
                Case DocumentLanguage.DutchNL
                    Return New System.Globalization.CultureInfo("nl-NL", bUserOverride)
                Case DocumentLanguage.French
                    Return New System.Globalization.CultureInfo("fr-FR", bUserOverride)
                Case DocumentLanguage.German
                    Return New System.Globalization.CultureInfo("de-DE", bUserOverride)
                Case DocumentLanguage.Italian
                    Return New System.Globalization.CultureInfo("it-IT", bUserOverride)
                Case DocumentLanguage.Norwegian
                    Return New System.Globalization.CultureInfo("nb-NO", bUserOverride)
                Case DocumentLanguage.Portugese
                    Return New System.Globalization.CultureInfo("pt-PT", bUserOverride)
                Case DocumentLanguage.Spanish
                    Return New System.Globalization.CultureInfo("es", bUserOverride)
                Case DocumentLanguage.Swedish
                    Return New System.Globalization.CultureInfo("sv-SE", bUserOverride)


                Case Else
                    Return New System.Globalization.CultureInfo("en-US", bUserOverride)
            End Select
        End Function
        ''' <summary>
        ''' Chooses the invoice and due dates from m_obInvoiceDates and writes them to
        ''' m_obFirmTemplate and obResults, parsing with the document language's culture. A single
        ''' date becomes the invoice date. With more dates, typed ones are preferred, English gets a
        ''' month/day plausibility check, and untyped lists fall back to list position and the
        ''' latest date. A due date earlier than the invoice date is not written, and each case uses
        ''' its own result field name and format constant.
        ''' </summary>
        Private Sub PopulateInvoiceDates(ByRef obResults As OcrEngineProcessingResults, ByVal obLanguage As DocumentLanguage)
            ''
            '' find the important dates
            ''
            Dim obFieldMgr As New OcrFieldMgr
            Dim obDbUtil As New DbUtil
            Dim i As Integer

            ' Dates that IsNumeric accepts for the date type have their blanks removed, so the
            ' later parses see a compact string.
            If m_obInvoiceDates.Count <> 0 Then
                ' Invoiceday: convert to dates and take care of SDF
                For i = 0 To m_obInvoiceDates.Count - 1

                    ' now replace any abracodabra that's left in the format

                    If obFieldMgr.IsNumeric(m_obInvoiceDates(i).SearchKeyword, InvoiceFirmKeyField.OcrKeyFieldType.InvoiceDate) Then
                        ' handle date fields with no date keywords...
                        ' strip all blanks (i.e. late-payment-fee)
                        m_obInvoiceDates(i).SearchKeyword = m_obInvoiceDates(i).SearchKeyword.Replace(" ", "")
                    End If
                Next
            End If

            ' With no date candidates, nothing is written and m_obFirmTemplate keeps its date
            ' fields.
            If m_obInvoiceDates.Count = 0 Then
                ' no dates on page: abort
                Exit Sub
            End If

            ' Index 0 by default, so without a typed invoice date the first collected date stands
            ' in for it.
            Dim iInvoiceDateIndex As Integer ' default
            Dim iDueDateIndex As Integer = 0
            Dim obnativeprovider As System.Globalization.CultureInfo
            obnativeprovider = GetCultureInfo(obLanguage, False)
            ' A single date is taken as the invoice date whatever its date type, and no due date
            ' is written.
            If m_obInvoiceDates.Count = 1 Then
                Dim dateInvoice As Date = obDbUtil.GetValueDate(m_obInvoiceDates(iInvoiceDateIndex).SearchKeyword, obnativeprovider)
                m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMAT, dateInvoice)
                obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)

            ElseIf m_obInvoiceDates.Count > 1 Then

                ' The first date typed SearchNames.Invoice and the first typed SearchNames.DueDate
                ' are parsed. Date.MinValue marks a type not seen.
                Dim dateInvoice As Date = Date.MinValue
                Dim dateDue As Date = Date.MinValue
                For iCounter As Integer = 0 To m_obInvoiceDates.Count - 1

                    If m_obInvoiceDates(iCounter).strDateType = SearchNames.Invoice AndAlso dateInvoice = Date.MinValue Then
                        dateInvoice = obDbUtil.GetValueDate(m_obInvoiceDates(iCounter).SearchKeyword, obnativeprovider)
                        iInvoiceDateIndex = iCounter
                    End If
                    If m_obInvoiceDates(iCounter).strDateType = SearchNames.DueDate AndAlso dateDue = Date.MinValue Then
                        dateDue = obDbUtil.GetValueDate(m_obInvoiceDates(iCounter).SearchKeyword, obnativeprovider)
                        iDueDateIndex = iCounter
                    End If
                Next

                ' English only. The month-first parse is kept when the due date lies from the
                ' invoice date up to, but not including, one month later. Otherwise both strings
                ' are parsed again day-first with the French culture. If that pair passes the same
                ' test, it is written with the English format constant; if not, the original
                ' invoice date is written, and the due date only when it is not before the invoice
                ' date.
                If dateInvoice <> Date.MinValue AndAlso dateDue <> Date.MinValue Then
                    ' both dates found
                    If obLanguage = DocumentLanguage.English Then
                        ' English language bug in DMP. If English and datesmonth difference is not one,
                        ' try if dates in month day order work better.
                        If (dateDue < dateInvoice.AddMonths(1) AndAlso dateDue >= dateInvoice) Then
                            m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMAT, dateInvoice)
                            obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                            m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMAT, dateDue)
                            obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                        Else
                            Dim obconvertnativeprovider As System.Globalization.CultureInfo
                            obconvertnativeprovider = GetCultureInfo(DocumentLanguage.French, False)
                            Dim dateInvoiceConvert As Date = obDbUtil.GetValueDate(m_obInvoiceDates(iInvoiceDateIndex).SearchKeyword, obconvertnativeprovider)
                            Dim dateDueConvert As Date = obDbUtil.GetValueDate(m_obInvoiceDates(iDueDateIndex).SearchKeyword, obconvertnativeprovider)

                            If (dateDueConvert < dateInvoiceConvert.AddMonths(1) AndAlso dateDueConvert >= dateInvoiceConvert) Then
                                m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMATENGLISH, dateInvoiceConvert)
                                obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_ENGLISH_LANG, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                                m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMATENGLISH, dateDueConvert)
                                obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE_ENGLISH_LANG, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                            Else
                                m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMAT, dateInvoice)
                                obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_ENGLISH_LANG_CONVERT, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                                If (dateDue >= dateInvoice) Then
                                    m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMATENGLISH, dateDue)
                                    obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE_ENGLISH_LANG_CONVERT, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                                End If
                            End If
                        End If

                    Else
                        ' Other languages, no date bug.
                        m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMATDMP, dateInvoice)
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_DMP, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                        ' The invoice date is written in every case; the due date only when it is
                        ' not earlier than the invoice date.
                        If (dateDue >= dateInvoice) Then
                            m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMATDMPDUEDATE, dateDue)
                            obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE_DMP, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                        End If

                    End If
                    Return

                ElseIf dateInvoice = Date.MinValue AndAlso dateDue <> Date.MinValue Then

                    ' Only DUEDATE found.
                    If iDueDateIndex <> 0 Then

                        ' Only a due date was typed. If it is not the first entry, the first entry
                        ' (index 0) serves as invoice date; if the due date is itself first, the
                        ' second entry does.
                        dateInvoice = obDbUtil.GetValueDate(m_obInvoiceDates(iInvoiceDateIndex).SearchKeyword, obnativeprovider)
                        m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMATONLYINVOICEDATE, dateInvoice)
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_ONLY, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                        If (dateDue >= dateInvoice) Then
                            m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMATONLYDUEDATE, dateDue)
                            obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE_ONLY, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                        End If
                    Else

                        dateInvoice = obDbUtil.GetValueDate(m_obInvoiceDates.Item(1).SearchKeyword, obnativeprovider)
                        m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMATONLYINVOICEDATENONE, dateInvoice)
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_ONLY_NONE, m_obInvoiceDates.Item(1).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates.Item(1).Rectangle, m_obInvoiceDates.Item(1).SuspectPercentage, obResults)
                        If (dateDue >= dateInvoice) Then
                            m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMATONLYDUEDATEONLY_NONE, dateDue)
                            obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE_ONLY_NONE, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                        End If

                    End If
                    Return

                Else

                    ' Only an invoice date was typed. The due date starts as entry 1 when the
                    ' invoice is entry 0, else as entry 0. It then moves to any later-listed entry
                    ' with a later date. For example, dates at 0 (invoice), 1 and 2, with entry 2
                    ' the latest, end with due date index 2.
                    If dateInvoice <> Date.MinValue Then
                        ' Only INVOICEDATE found.
                        If (iInvoiceDateIndex = 0) Then
                            dateDue = obDbUtil.GetValueDate(m_obInvoiceDates.Item(1).SearchKeyword, obnativeprovider)
                            iDueDateIndex = 1
                        Else
                            dateDue = obDbUtil.GetValueDate(m_obInvoiceDates(iDueDateIndex).SearchKeyword, obnativeprovider)
                        End If

                        ' get the last date from the list
                        For i = 0 To m_obInvoiceDates.Count - 1
                            ' this way, we keep dateminor at minimum
                            If iInvoiceDateIndex <> i Then
                                ' Only entries after the current due index count, and the invoice
                                ' entry is skipped, so the due date can only move later in the
                                ' list.
                                If (i > iDueDateIndex) Then
                                    If (dateDue < obDbUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, obnativeprovider)) Then
                                        dateDue = obDbUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, obnativeprovider)
                                        iDueDateIndex = i
                                    End If
                                End If
                            End If
                        Next

                    Else
                        ' No date was typed at all. Entry 0 is the invoice date, and the latest of
                        ' entries 1 onward is the due date.
                        dateInvoice = obDbUtil.GetValueDate(m_obInvoiceDates.Item(iInvoiceDateIndex).SearchKeyword, obnativeprovider)
                        dateDue = obDbUtil.GetValueDate(m_obInvoiceDates.Item(1).SearchKeyword, obnativeprovider)
                        iDueDateIndex = 1

                        ' get the last date from the list
                        For iCounter2 As Integer = 2 To m_obInvoiceDates.Count - 1
                            If (dateDue < obDbUtil.GetValueDate(m_obInvoiceDates(iCounter2).SearchKeyword, obnativeprovider)) Then
                                dateDue = obDbUtil.GetValueDate(m_obInvoiceDates(iCounter2).SearchKeyword, obnativeprovider)
                                iDueDateIndex = iCounter2
                            End If
                        Next

                    End If


                    ' A due date not before the invoice date gives both CONVERT results. Otherwise
                    ' only the invoice date is written, under INVOICEDATE_NOTGT.
                    If (dateDue >= dateInvoice) Then
                        m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMATCONVERTINVOICE, dateInvoice)
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_CONVERT, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                        If iDueDateIndex <> 0 OrElse iInvoiceDateIndex <> 0 Then
                            m_obFirmTemplate.m_strDueDate = String.Format(OcrConst.DATEFORMATCONVERTDUE, dateDue)
                            obFieldMgr.UpdateResultField(OcrFieldNames.DUEDATE_CONVERT, m_obInvoiceDates(iDueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(iDueDateIndex).Rectangle, m_obInvoiceDates(iDueDateIndex).SuspectPercentage, obResults)
                        End If
                    Else
                        m_obFirmTemplate.m_strInvoiceDate = String.Format(OcrConst.DATEFORMATCONVERTDUENOTGT, dateInvoice)
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEDATE_NOTGT, m_obInvoiceDates(iInvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(iInvoiceDateIndex).Rectangle, m_obInvoiceDates(iInvoiceDateIndex).SuspectPercentage, obResults)
                    End If
                End If
            End If

        End Sub
        ''' <summary>
        ''' Two-list match. For each usable entry of obResults1 (positive count, firm not the
        ''' owner), it looks for the first usable entry of obResults2 with the same firm ID. That
        ''' entry is returned after its owner ID and suspect percentage are stamped on it. Its own
        ''' firm is not compared with the owner, but its ID equals one that passed that test.
        ''' </summary>
        Private Function GetFirmField(ByVal obResults1 As InvoiceFirmKeyFieldCollection, _
                                      ByVal obResults2 As InvoiceFirmKeyFieldCollection, _
                                      ByVal sOwnerID As String) As OcrFirmInfo

            For Each obEntry1 As InvoiceFirmKeyField In obResults1
                If obEntry1.SearchKeywordCount > 0 AndAlso obEntry1.SearchFirm.ID <> sOwnerID Then
                    For Each obEntry2 As InvoiceFirmKeyField In obResults2
                        If obEntry2.SearchKeywordCount > 0 AndAlso obEntry1.SearchFirm.ID = obEntry2.SearchFirm.ID Then
                            'found it
                            obEntry2.SearchFirm.OwnerID = sOwnerID
                            obEntry2.SearchFirm.m_iSuspectPercentage = obEntry2.SuspectPercentage
                            Return obEntry2.SearchFirm
                        End If
                    Next
                End If
            Next

            ' nope
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns the SearchFirm of the first entry with a positive count whose firm is not the
        ''' owner, after stamping sOwnerID and the key field's SuspectPercentage on it. Returns
        ''' Nothing when no entry qualifies.
        ''' </summary>
        Private Function GetFirmField(ByVal obResults As InvoiceFirmKeyFieldCollection, ByVal sOwnerID As String) As OcrFirmInfo

            For Each obEntry As InvoiceFirmKeyField In obResults
                If obEntry.SearchKeywordCount > 0 AndAlso obEntry.SearchFirm.ID <> sOwnerID Then
                    'found it
                    obEntry.SearchFirm.OwnerID = sOwnerID
                    obEntry.SearchFirm.m_iSuspectPercentage = obEntry.SuspectPercentage
                    Return obEntry.SearchFirm
                End If
            Next

            ' nope
            Return Nothing

        End Function
        ''' <summary>
        ''' Scans every line and word of one page for firm key values and dates and appends new ones
        ''' to the per-type member lists. Most types are taken only outside a vertical amounts band.
        ''' Dates are taken only outside the table rectangle, and not at all when bOnlyFirm is True.
        ''' Values equal to the owner's or already collected are rejected through CompareKeyFields,
        ''' and any exception ends the scan with what was collected so far.
        ''' </summary>
        Private Sub CreateFirmDateInfo(ByRef oGlobals As OcrLibGlobals, _
                                       ByVal obLanguage As DocumentLanguage, _
                                       ByVal obPage As OcrEngineDocumentPage, _
                                       ByVal bOnlyFirm As Boolean)
            Try

                Dim obFieldMgr As New OcrFieldMgr
                Dim bSearchDates As Boolean = False

                ' Check if the invoice should be processed using the new invoice structure.
                Dim iPageTempYMin As Integer = obPage.RecognizedTransferFormRectangle.Y
                Dim iPageTempYMax As Integer = obPage.RecognizedTransferFormRectangle.Bottom
                Dim iPageAmountsYMin As Integer = obPage.RecognizedAmountsRectangle.Y
                ' The band bottom is the lesser of the transfer-form top and the amounts bottom;
                ' for example, transfer Y 2600 with amounts bottom 2400 gives 2400. A page without
                ' a transfer form (Y 0) gives 0, which the fallback below replaces.
                Dim iPageAmountsYMax As Integer = If(iPageTempYMin < obPage.RecognizedAmountsRectangle.Bottom, iPageTempYMin, obPage.RecognizedAmountsRectangle.Bottom)
                ' set the pagewdth for the firmliblobal Pagewidth

                oGlobals.Pagewidth = obPage.RecognizedRectangle.Width

                ' Can we find the begin of table coordinates. Try the Y of the last specific currency text found.
                If (iPageTempYMin <> 0) Then
                    ' With a transfer form, the band bottom is pulled up to the Y of the previous
                    ' currency text when that lies higher.
                    Dim iPrevCurrencyY As Integer = obFieldMgr.GetPrevCurrencyY(oGlobals, iPageTempYMin)
                    iPageAmountsYMax = If(iPrevCurrencyY < iPageAmountsYMax, iPrevCurrencyY, iPageAmountsYMax)
                End If

                ' If no table begin found, then set is at 75% of the page.
                If (iPageAmountsYMax = 0) Then
                    ' Fallback: if the amounts bottom reaches 75% of the last line's bottom, the
                    ' band ends at that 75% mark, for example 2400 for a last line ending at 3200;
                    ' otherwise it ends at the amounts bottom. This needs at least one line on the
                    ' page; an empty page throws here and ends in the Catch.
                    If (obPage.RecognizedAmountsRectangle.Bottom >= obPage.Lines(obPage.Lines.Count - 1).RecognizedRectangle.Bottom * 0.75) Then
                        iPageAmountsYMax = System.Convert.ToInt32(obPage.Lines(obPage.Lines.Count - 1).RecognizedRectangle.Bottom * 0.75)
                    Else
                        iPageAmountsYMax = obPage.RecognizedAmountsRectangle.Bottom
                    End If
                End If

                ' The band top is pushed down to at least half the height on landscape pages and
                ' 60% on portrait ones, for example 1980 on a 3300-high portrait page. Key values
                ' in the upper part of the page are therefore always taken.
                If (obPage.RecognizedRectangle.Height <= obPage.RecognizedRectangle.Width) Then
                    If iPageAmountsYMin <= obPage.RecognizedRectangle.Height * 0.5 Then
                        iPageAmountsYMin = System.Convert.ToInt32(obPage.RecognizedRectangle.Height * 0.5)
                    End If
                Else
                    If iPageAmountsYMin <= obPage.RecognizedRectangle.Height * 0.6 Then
                        iPageAmountsYMin = System.Convert.ToInt32(obPage.RecognizedRectangle.Height * 0.6)
                    End If
                End If


                ' Get all lines below top rectangle (because in top you find ie: sender info
                For i As Integer = 0 To obPage.Lines.Count - 1
                    Dim obLine As OcrEngineRecognizedLine
                    obLine = obPage.Lines(i)

                    ' Each j from 0 to 8 is matched against the OcrKeyFieldType values. Each case
                    ' works on a clone of its member list and sets whether the line's position
                    ' qualifies.
                    For j As Integer = 0 To 8
                        Dim m_obKeyFieldList As InvoiceFirmKeyFieldCollection = Nothing
                        ' date is not important if it is on the left side of the invoice (done by comparing the X value of the keyword)
                        Dim bValidateKey As Boolean = True
                        Dim sFldName As String = ""
                        bSearchDates = False
                        Select Case j

                            Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                                sFldName = SearchNames.Phone
                                m_obKeyFieldList = CloneFirmKeyfields(m_obPhoneFaxList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                            Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                                sFldName = SearchNames.VatNumber
                                m_obKeyFieldList = CloneFirmKeyfields(m_obVATNbrList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                            Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                                sFldName = SearchNames.AccountNumber
                                m_obKeyFieldList = CloneFirmKeyfields(m_obAccountNbrList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                            Case InvoiceFirmKeyField.OcrKeyFieldType.CustomerNumber
                                sFldName = SearchNames.CustomerNr
                                m_obKeyFieldList = CloneFirmKeyfields(m_obCustomerNbrList)
                                ' Customer numbers are also taken inside the band while none has
                                ' been found yet, but never near the page bottom. For example, on
                                ' a 3300-high page, lines at Y 3102 or more are excluded.
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse ((obLine.RecognizedRectangle.Y > iPageAmountsYMax OrElse m_obCustomerNbrList.Count = 0) AndAlso obLine.RecognizedRectangle.Y < obPage.RecognizedRectangle.Height * 0.94)
                                ' When we cannot find the customer number then Invoice number will be present at middle or bottom.
                            Case InvoiceFirmKeyField.OcrKeyFieldType.ClearingNumber
                                sFldName = SearchNames.ClearingNumber
                                m_obKeyFieldList = CloneFirmKeyfields(m_obClearingNbrList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                            Case InvoiceFirmKeyField.OcrKeyFieldType.Special
                                sFldName = SearchNames.SpecialKeywords
                                m_obKeyFieldList = CloneFirmKeyfields(m_obSpecialList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                            Case InvoiceFirmKeyField.OcrKeyFieldType.InvoiceDate
                                sFldName = SearchNames.InvoiceDate
                                bSearchDates = True
                                m_obKeyFieldList = CloneFirmKeyfields(m_obInvoiceDates)
                                ' Dates qualify only above or below the recognised table. When
                                ' bOnlyFirm is True they never qualify.
                                bValidateKey = obLine.RecognizedRectangle.Y < obPage.RecognizedTableRectangle.Top OrElse obLine.RecognizedRectangle.Y > obPage.RecognizedTableRectangle.Bottom
                                If bValidateKey Then
                                    If bOnlyFirm Then
                                        bValidateKey = False
                                    End If
                                End If

                            Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                                sFldName = SearchNames.InternetAddress
                                m_obKeyFieldList = CloneFirmKeyfields(m_obInternetList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                            Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                                sFldName = SearchNames.KvKNumber
                                m_obKeyFieldList = CloneFirmKeyfields(m_obKvkNumberList)
                                bValidateKey = obLine.RecognizedRectangle.Y < iPageAmountsYMin OrElse obLine.RecognizedRectangle.Y > iPageAmountsYMax

                        End Select

                        If bValidateKey Then
                            Dim iIndex As Integer
                            Dim iMiddleIndex As Integer
                            Dim obFirm As OcrFirmInfo
                            For iIndex = 0 To obLine.Words.Count - 1

                                iMiddleIndex = iIndex 'Set index to current coordinates X/Y

                                obFirm = New OcrFirmInfo
                                ' GetFormatValue tests the text starting at word iIndex. On
                                ' success, obFirm holds the value, and iMiddleIndex comes back as
                                ' the word position to continue from, or -1 to end the line's
                                ' scan.
                                If obFieldMgr.GetFormatValue(oGlobals, obLanguage, obPage.Lines, i, iIndex, sFldName, False, False, obFirm, iMiddleIndex) Then

                                    'Add firm key field
                                    Dim bIsValueValid As Boolean = bSearchDates OrElse Me.CompareKeyFields(oGlobals, sFldName, obFirm.m_sKeyword, m_obKeyFieldList)
                                    ' Dates skip CompareKeyFields, so duplicates and owner values
                                    ' can occur among them. Other types need a value that is
                                    ' non-empty, not the owner's and not yet in the list.
                                    If bIsValueValid Then

                                        ' Add item to the list of Firmkeyfields found so far.
                                        Dim obFirmKeyField As New InvoiceFirmKeyField(j)
                                        obFirmKeyField.PageNumber = 1
                                        obFirmKeyField.LineNumber = i
                                        obFirmKeyField.Rectangle = obFirm.m_rcKeyword

                                        ' The stored keyword is the CleanupLine form for this
                                        ' field, which is also what CompareKeyFields compares
                                        ' against.
                                        obFirmKeyField.SearchKeyword = obFieldMgr.CleanupLine(oGlobals, sFldName, obFirm.m_sKeyword)
                                        obFirmKeyField.SuspectPercentage = obFirm.m_iSuspectPercentage
                                        ' A date lying inside the table rectangle is skipped once
                                        ' some date has been collected; Continue For moves on to
                                        ' the next word.
                                        If (sFldName.ToLower() = SearchNames.InvoiceDate) Then
                                            obFirmKeyField.strDateType = obFirm.m_strKeyword_InvoiceDate

                                            ' If the invoicedate not found inside the table then don't consider it.
                                            If (obFirm.m_rcKeyword.Y > obPage.RecognizedTableRectangle.Top) AndAlso
                                                (obFirm.m_rcKeyword.Y < obPage.RecognizedTableRectangle.Bottom) AndAlso m_obInvoiceDates.Count > 0 Then
                                                Continue For
                                            End If
                                        End If
                                        ' The new item goes into the clone, and the clone is
                                        ' cloned again into the member list, so m_obKeyFieldList
                                        ' stays a separate copy for the rest of this j.
                                        m_obKeyFieldList.Add(obFirmKeyField)
                                        Select Case CType(j, InvoiceFirmKeyField.OcrKeyFieldType)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                                                m_obPhoneFaxList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                                                m_obVATNbrList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.ClearingNumber
                                                m_obClearingNbrList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                                                m_obAccountNbrList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.CustomerNumber
                                                m_obCustomerNbrList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.Special
                                                m_obSpecialList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.InvoiceDate
                                                m_obInvoiceDates = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                                                m_obInternetList = CloneFirmKeyfields(m_obKeyFieldList)
                                            Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                                                m_obKvkNumberList = CloneFirmKeyfields(m_obKeyFieldList)

                                        End Select


                                        ' iIndex jumps to iMiddleIndex and Next adds one, so the
                                        ' scan resumes right after the words the value used.
                                        If iMiddleIndex = -1 Then
                                            Exit For 'Exit when end of file is reached
                                        End If
                                        iIndex = iMiddleIndex

                                    End If
                                End If
                            Next
                        Else
                            '---------------------------------------
                            '  Date conversion, but only in table
                            '---------------------------------------
                            ' Using the length of the date format we cannot get the correct format when end with
                            ' seperator. Coz for DMP both end with seperator and have character formate.

                            ' If we found not in the auto detection with the valid length then we can search the DMP format
                            ' when this format is present inside the table only
                            If (sFldName = SearchNames.DMPFormat AndAlso m_obInvoiceDates.Count = 0) Then
                                Dim iIndex As Integer
                                Dim iMiddleIndex As Integer
                                Dim obFirm As OcrFirmInfo

                                For iIndex = 0 To obLine.Words.Count - 1
                                    iMiddleIndex = iIndex 'Set index to current X/Y coordinates
                                    obFirm = New OcrFirmInfo
                                    If obFieldMgr.getDateKeywordValueInTable(oGlobals, obLanguage, obPage.Lines, i, iIndex, sFldName, False, False, True, obFirm, iMiddleIndex, m_obInvoiceDates.Count()) Then
                                        Dim bIsValueValid As Boolean = bSearchDates OrElse Me.CompareKeyFields(oGlobals, sFldName, obFirm.m_sKeyword, m_obKeyFieldList)
                                        'Add firm key field
                                        If bIsValueValid Then

                                            Dim obFirmKeyField As New InvoiceFirmKeyField(j)
                                            obFirmKeyField.PageNumber = 1
                                            obFirmKeyField.LineNumber = i
                                            obFirmKeyField.Rectangle = obFirm.m_rcKeyword
                                            obFirmKeyField.SearchKeyword = obFieldMgr.CleanupLine(oGlobals, sFldName, obFirm.m_sKeyword)
                                            obFirmKeyField.SuspectPercentage = obFirm.m_iSuspectPercentage
                                            obFirmKeyField.strDateType = obFirm.m_strKeyword_InvoiceDate
                                            m_obKeyFieldList.Add(obFirmKeyField)
                                            m_obInvoiceDates = CloneFirmKeyfields(m_obKeyFieldList)


                                            If iMiddleIndex = -1 Then
                                                Exit For 'Exit when end of file is reached
                                            End If
                                            iIndex = iMiddleIndex
                                        End If

                                    End If
                                Next
                            End If
                        End If

                    Next

                Next
            Catch ex As Exception
                ' Errors are traced under OcrConst.DATEFILL and swallowed. The per-type lists keep
                ' what was added before the failure.
                Trace.WriteLine(ex.Message, OcrConst.DATEFILL)
            End Try

        End Sub


        ''' <summary>
        ''' Copies each key field's properties into a new InvoiceFirmKeyField. SearchFirm is the
        ''' same OcrFirmInfo object, not a copy.
        ''' </summary>
        Private Function CloneFirmKeyfields(ByVal obColFirmKeyFields As InvoiceFirmKeyFieldCollection) As InvoiceFirmKeyFieldCollection

            Dim obCloned As New InvoiceFirmKeyFieldCollection
            Dim obFirmKeyField As InvoiceFirmKeyField
            For Each obKeyField As InvoiceFirmKeyField In obColFirmKeyFields
                obFirmKeyField = New InvoiceFirmKeyField(obKeyField.FieldType)
                obFirmKeyField.PageNumber = obKeyField.PageNumber
                obFirmKeyField.LineNumber = obKeyField.LineNumber
                obFirmKeyField.Rectangle = obKeyField.Rectangle
                obFirmKeyField.SearchFirm = obKeyField.SearchFirm
                obFirmKeyField.SearchKeyword = obKeyField.SearchKeyword
                obFirmKeyField.SearchKeywordCount = obKeyField.SearchKeywordCount
                obFirmKeyField.strDateType = obKeyField.strDateType
                obFirmKeyField.SuspectPercentage = obKeyField.SuspectPercentage
                obCloned.Add(obFirmKeyField)
            Next

            Return obCloned

        End Function

        ''' <summary>
        ''' Returns False for an empty value, for a value equal to a non-empty owner value of the
        ''' same type, and for a value already present as a SearchKeyword in obResults; it returns
        ''' True otherwise. The owner list is chosen by the lower-cased sFldName. Customer and
        ''' clearing numbers match no case and get only the duplicate test.
        ''' </summary>
        Private Function CompareKeyFields(ByVal oGlobals As OcrLibGlobals, _
                                          ByVal sFldName As String, _
                                          ByVal sText As String, _
                                          ByRef obResults As InvoiceFirmKeyFieldCollection) As Boolean
            Dim bResult As Boolean = True
            ' Suppress results that have the same value as the value mentioned on the invoice by the sender.
            If sText = "" Then
                Return False
            End If
            Dim obFieldMgr As New OcrFieldMgr
            Dim aryText As New ArrayList

            ' The VAT case builds a new one-item list. The other cases alias the owner ArrayLists,
            ' which this method only reads.
            Select Case sFldName.ToLower
                Case SearchNames.VatNumber
                    aryText.Add(m_sOwnerVatNumber)
                Case SearchNames.Phone
                    aryText = m_sOwnerPhoneNumber
                Case SearchNames.AccountNumber
                    aryText = m_sOwnerAccountNumber
                Case SearchNames.SpecialKeywords
                    aryText = m_sOwnerSpecial
                Case SearchNames.KvKNumber
                    aryText = m_sOwnerKvkNumbers
                Case SearchNames.InternetAddress
                    aryText = m_sOwnerInternetAddress
            End Select

            For i As Integer = 0 To aryText.Count - 1
                sText = obFieldMgr.CleanupLine(oGlobals, sFldName, sText)

                If aryText(i).ToString <> "" AndAlso aryText(i).ToString = sText Then
                    Return False
                End If
            Next

            ' Find double entries but skip the ones having the same keyword except for the case
            For Each obLoopField As InvoiceFirmKeyField In obResults
                If obLoopField.SearchKeyword = sText Then
                    bResult = False
                    Exit For
                End If
            Next

            Return bResult

        End Function

#End Region

#Region "OcrEngine"

        ''' <summary>
        ''' Searches every page in order, setting oGlobals.Pagewidth first for the field searches.
        ''' Returns True when any page showed the invoice keyword. All pages share m_obFirmTemplate,
        ''' so a value found on an earlier page is not searched for again.
        ''' </summary>
        Private Function SearchFieldValues(ByRef oGlobals As OcrLibGlobals, _
                                           ByVal obLanguage As DocumentLanguage, _
                                           ByVal docPages As OcrEngineDocumentPageCollection, _
                                           ByRef obResults As OcrEngineProcessingResults) As Boolean

            Dim bIsInvoice As Boolean = False

            For iCounter As Integer = 0 To docPages.Count - 1

                oGlobals.Pagewidth = docPages(iCounter).RecognizedRectangle.Width
                If SearchFieldValueOnPage(oGlobals, obLanguage, docPages(iCounter), iCounter, obResults, False) Then
                    'Document has at least one invoice in it
                    bIsInvoice = True
                End If
            Next

            Return bIsInvoice

        End Function
        ''' <summary>
        ''' Removes the SearchNames order tokens from the lower-cased text. When more than three
        ''' characters remain, it checks that the first four form an integer from 2005 to 2100. Such
        ''' a value is accepted at 11 to 13 characters, cut to 11 when longer, and cleared when it
        ''' contains "/". A value under 11 characters makes Substring throw, and the Catch turns
        ''' that into an empty string and False; a non-numeric start ends the same way. Three
        ''' characters or fewer return False with the stripped text kept.
        ''' </summary>
        Private Function InvoiceOrderNumberWithYear(ByRef InvoiceOrderNumber As String) As Boolean

            InvoiceOrderNumber = InvoiceOrderNumber.ToLower()
            InvoiceOrderNumber = InvoiceOrderNumber.ToLower().Replace(SearchNames.Order, "")
            InvoiceOrderNumber = InvoiceOrderNumber.Replace(SearchNames.ordeR2, SearchNames.ordeR1)
            InvoiceOrderNumber = InvoiceOrderNumber.Replace(SearchNames.ordeR5, "")
            InvoiceOrderNumber = InvoiceOrderNumber.Replace(SearchNames.ordeR6, "")
            Try
                If (InvoiceOrderNumber.Length > 3) Then
                    If (System.Convert.ToInt32(InvoiceOrderNumber.Trim.Substring(0, 4)) <= 2100 AndAlso System.Convert.ToInt32(InvoiceOrderNumber.Trim.Substring(0, 4)) >= 2005) Then
                        If InvoiceOrderNumber.Contains("/") Then
                            InvoiceOrderNumber = ""
                            Return False
                        End If
                        If InvoiceOrderNumber.Length >= 11 AndAlso InvoiceOrderNumber.Length <= 13 Then
                            Return True
                        Else
                            InvoiceOrderNumber = InvoiceOrderNumber.Substring(0, 11)
                            Return True
                        End If
                    Else
                        InvoiceOrderNumber = ""
                        Return False
                    End If
                End If
            Catch ex As Exception
                InvoiceOrderNumber = ""
                Trace.WriteLine(ex.Message, OcrConst.INVOICEORDERNUMBER)
            End Try

            Return False
        End Function

        ''' <summary>
        ''' Searches one page, line by line, for invoice values not yet found. Lines in the amounts
        ''' band are skipped entirely, and lines in the transfer-form band only take currency,
        ''' payment reference and transfer currency. A field is searched only while the template
        ''' gives no keyword or format for it and its m_str value is still empty, so the first hit
        ''' anywhere wins. Returns whether the document counts as an invoice so far.
        ''' </summary>
        Private Function SearchFieldValueOnPage(ByVal oGlobals As OcrLibGlobals, _
                                                ByVal obLanguage As DocumentLanguage, _
                                                ByVal obPage As OcrEngineDocumentPage, _
                                                ByVal iPage As Integer, _
                                                ByRef obResults As OcrEngineProcessingResults, _
                                                ByVal bNewInvoice As Boolean) As Boolean

            Dim bIsInvoice As Boolean
            Dim obFieldMgr As New OcrFieldMgr
            ' Carries over an invoice decision from an earlier page, so later pages no longer test
            ' their lines for the invoice keyword.
            bIsInvoice = (obFieldMgr.GetResultFieldValue(OcrFieldNames.ISINVOICE, obResults) = "1")

            ' Don't find keyfield already found on previous page.
            Dim bIsNewPage As Boolean = (m_obFirmTemplate.m_bIsNewPage)

            ' strings to avoid multiple searching on one page
            Dim bGetInvoiceNumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceNumber = "" AndAlso m_obFirmTemplate.m_strFormat_InvoiceNumber = "")
            ' These bGet flags, bGetInvoiceNumber included, are True when the template gives no
            ' keyword or format for the field; values the template does cover are left to
            ' GetFirmKeywords.
            Dim bGetInvoicePONumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoicePONumber = "" AndAlso m_obFirmTemplate.m_strFormat_InvoicePONumber = "")
            Dim bGetInvoiceOrderNumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceOrderNumber = "" AndAlso m_obFirmTemplate.m_strFormat_InvoiceOrderNumber = "")
            Dim bGetInvoiceCustomerNumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceCustomerNumber = "" AndAlso m_obFirmTemplate.m_strFormat_InvoiceCustomerNumber = "")
            Dim bGetInvoiceCurrency As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceCurrency = "")
            Dim bGetInvoiceDeliveryNote As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceDeliveryNote = "")
            Dim bGetPaymentReference As Boolean = (m_obFirmTemplate.m_strKeyword_PaymentReference = "" AndAlso m_obFirmTemplate.m_strFormat_PaymentReference = "")
            Dim bGetAnalyticalNumber As Boolean = (m_obFirmTemplate.m_strKeyword_Analytical_Number = "" AndAlso m_obFirmTemplate.m_strFormat_Analytical_Number = "")
            Dim bGetReference As Boolean = (m_obFirmTemplate.m_strKeyword_Reference = "" AndAlso m_obFirmTemplate.m_strFormat_Reference = "")
            Dim bGetReference2 As Boolean = (m_obFirmTemplate.m_strKeyword_Reference2 = "" AndAlso m_obFirmTemplate.m_strFormat_Reference2 = "")
            Dim bGetDeposits As Boolean = (m_obFirmTemplate.m_strKeyword_Deposit = "")
            Dim bGetDepositsBack As Boolean = (m_obFirmTemplate.m_strKeyword_DepositBack = "")
            Dim bGetPoints As Boolean = (m_obFirmTemplate.m_strKeyword_Points = "")

            ' Condition added for the new invoice structure to find the keyfield on the 
            ' currency keyword present in invoice footer area. This is only requried for the new invoice
            ' structure. To avoid the negative flows we are recognizing the new structure only when 
            ' the Transfer form structure placed below the 100 px from the header of the invoice.
            Dim bGetInvoiceTransfCurrency As Boolean = (obPage.RecognizedTransferFormRectangle.Y > 100)

            ' Get the x/y coordinates to search
            Dim iPageTransferTempYMin As Integer = obPage.RecognizedTransferFormRectangle.Y
            Dim iPageTransferTempYMax As Integer = obPage.RecognizedTransferFormRectangle.Bottom
            Dim iPageAmountsTempYMin As Integer = obPage.RecognizedAmountsRectangle.Y
            ' As in CreateFirmDateInfo, the band bottom is the lesser of the transfer-form top and
            ' the amounts bottom, but without the 75% fallback. A page without a transfer form (Y
            ' 0) gets a bottom of 0, so no line is skipped as amounts.
            Dim iPageAmountsTempYMax As Integer = If(iPageTransferTempYMin >= obPage.RecognizedAmountsRectangle.Bottom, obPage.RecognizedAmountsRectangle.Bottom, iPageTransferTempYMin)

            ' The band top is at least 40% of the page height, for example 1320 on a 3300-high
            ' page.
            If (iPageAmountsTempYMin <= obPage.RecognizedRectangle.Height * 0.4) Then
                iPageAmountsTempYMin = System.Convert.ToInt32(obPage.RecognizedRectangle.Height * 0.4)
            End If

            For i As Integer = 0 To obPage.Lines.Count - 1
                Dim obLine As OcrEngineRecognizedLine
                obLine = obPage.Lines(i)

                'If obLine is in the table area continue
                If (obLine.RecognizedRectangle.Y >= iPageAmountsTempYMin) AndAlso (obLine.RecognizedRectangle.Y <= iPageAmountsTempYMax) Then
                    Continue For
                End If

                If (obLine.RecognizedRectangle.Y >= iPageTransferTempYMin) AndAlso (obLine.RecognizedRectangle.Y <= iPageTransferTempYMax) Then
                    ' Transfer-form lines skip the header fields and go straight to the
                    ' table-value searches.
                    GoTo search_table_values
                End If

                ' InvoiceKeyFieldNames.
                If (bGetInvoiceNumber _
                    AndAlso m_obFirmTemplate.m_strInvoiceNumber = "" _
                    AndAlso IsInvoiceNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then

                    ' The text is stored upper-cased in the template, while the result field gets
                    ' m_sKeyword as returned.
                    m_obFirmTemplate.m_strInvoiceNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                    obFieldMgr.UpdateResultField(OcrFieldNames.INVOICENUMBER, iPage, m_obFirmTemplate.m_sKeyword _
                                                , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                End If

                ' SearchFieldValues always passes False for bNewInvoice, so these searches run on
                ' every page it handles.
                If Not bNewInvoice Then
                    ' Searching for below fields only when we used the invoice page structure finding for a page.
                    If (bGetInvoicePONumber _
                        AndAlso m_obFirmTemplate.m_strInvoicePONumber = "" _
                        AndAlso IsInvoicePONumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then

                        m_obFirmTemplate.m_strInvoicePONumber = m_obFirmTemplate.m_sKeyword.ToUpper
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEPONUMBER, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                    End If

                    If (bGetInvoiceOrderNumber AndAlso m_obFirmTemplate.m_strInvoiceOrderNumber = "") Then
                        ' Order numbers are not taken from the bottom 10% of the page, and
                        ' customer numbers below are not taken from the bottom 6%.
                        If obLine.RecognizedRectangle.Y < obPage.RecognizedRectangle.Height * 0.9 Then
                            If (IsInvoiceOrderNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then
                                m_obFirmTemplate.m_strInvoiceOrderNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                                obFieldMgr.UpdateResultField(OcrFieldNames.INVOICEORDERNUMBER, iPage, m_obFirmTemplate.m_sKeyword _
                                                            , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                            End If
                        End If
                    End If

                    If (bGetInvoiceCustomerNumber AndAlso m_obFirmTemplate.m_strInvoiceCustomerNumber = "") Then
                        If obLine.RecognizedRectangle.Y < obPage.RecognizedRectangle.Height * 0.94 Then
                            If (IsInvoiceCustomerNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then
                                m_obFirmTemplate.m_strInvoiceCustomerNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                                obFieldMgr.UpdateResultField(OcrFieldNames.INVOICE_CUSTOMER_NUMBER, iPage, m_obFirmTemplate.m_sKeyword _
                                                            , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                            End If
                        End If
                    End If
                    'call credit keyword
                    If obLine.RecognizedText.IndexOf(SearchNames.credit) > -1 Then
                        ' Each line containing SearchNames.credit writes "2" to CREDIT; otherwise
                        ' a line containing SearchNames.invoice writes "1" to INVOICE. This
                        ' repeats for every such line, using whatever rectangle the last keyword
                        ' search left in the template. IndexOf here is case-sensitive.
                        obFieldMgr.UpdateResultField(OcrFieldNames.CREDIT, iPage, "2", m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    ElseIf obLine.RecognizedText.IndexOf(SearchNames.invoice) > -1 Then
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICE, iPage, "1", m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If
                    If bGetInvoiceDeliveryNote AndAlso m_obFirmTemplate.m_strInvoiceDeliveryNote = "" _
                        AndAlso IsInvoiceDeliveryNote(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then

                        m_obFirmTemplate.m_strInvoiceDeliveryNote = m_obFirmTemplate.m_sKeyword.ToUpper
                        obFieldMgr.UpdateResultField(OcrFieldNames.INOICE_DELIVERY_NOTE, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                    If bGetAnalyticalNumber AndAlso m_obFirmTemplate.m_strAnalytical_Number = "" _
                        AndAlso IsAnalyticalNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then

                        m_obFirmTemplate.m_strAnalytical_Number = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.ANALYTICAL_NUMBER, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                    If bGetReference AndAlso m_obFirmTemplate.m_strReference = "" _
                            AndAlso IsReference(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then

                        m_obFirmTemplate.m_strReference = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.REFERENCE, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If
                    If bGetReference2 AndAlso m_obFirmTemplate.m_strReference2 = "" _
                            AndAlso IsReference2(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then

                        m_obFirmTemplate.m_strReference2 = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.REFERENCE2, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If
                    If bGetDeposits AndAlso m_obFirmTemplate.m_strDeposit = "" _
                            AndAlso IsDeposit(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then
                        m_obFirmTemplate.m_strDeposit = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.DEPOSIT, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If
                    If bGetDepositsBack AndAlso m_obFirmTemplate.m_strDepositBack = "" _
                            AndAlso IsDepositBack(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then

                        m_obFirmTemplate.m_strDepositBack = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.DEPOSITBACK, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If
                    If bGetPoints AndAlso m_obFirmTemplate.m_strPoints = "" _
                            AndAlso IsPoints(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then

                        m_obFirmTemplate.m_strPoints = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.POINTS, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If
                End If

search_table_values:
                ' for searching values inside the table
                ' these keywords only needed for new invoice page searching.
                ' This will prevent to call the framework function
                If Not bNewInvoice Then

                    ' Currency and payment reference are searched on transfer-form lines too,
                    ' because the GoTo lands here.
                    If (bGetInvoiceCurrency AndAlso m_obFirmTemplate.m_strInvoiceCurrency = "" _
                                AndAlso IsInvoiceCurrency(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then

                        m_obFirmTemplate.m_strInvoiceCurrency = m_obFirmTemplate.m_sKeyword.ToUpper
                        obFieldMgr.UpdateResultField(OcrFieldNames.INOICECURRENCY, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                    If (bGetPaymentReference AndAlso m_obFirmTemplate.m_strPaymentReference = "" _
                                AndAlso IsPaymentReference(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then

                        m_obFirmTemplate.m_strPaymentReference = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.PAYMENT_REF, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                    If (bGetInvoiceTransfCurrency AndAlso m_obFirmTemplate.m_strInvoiceTransfCurrency = "" _
                                AndAlso (obPage.Lines.Count - 5 <= i) _
                                AndAlso IsInvoiceTransferFormCurrency(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False)) Then
                        m_obFirmTemplate.m_strInvoiceTransfCurrency = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.TRANSFERCURRENCYLIST, iPage, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                End If

                ' Get CreditInvoice
                If (m_obFirmTemplate.m_strInvoiceType = "") Then
                    ' Credit type "C" is set once, from a line above the band top.
                    If (obPage.Lines(i).RecognizedRectangle.Y < iPageAmountsTempYMin AndAlso IsCreditInvoice(oGlobals, obPage.Lines, i)) Then
                        m_obFirmTemplate.m_strInvoiceType = "C"
                        obFieldMgr.UpdateResultField(OcrFieldNames.INVOICETYPE, m_obFirmTemplate.m_strInvoiceType, Nothing, obResults)

                    End If
                End If

                ' Get is invoice
                If bIsInvoice = False Then
                    ' when invoice is not found for this document find if this page contain invoice
                    bIsInvoice = IsInvoiceKeyword(oGlobals, obPage.Lines, i)

                    ' add invoice keyfield to result set
                    obFieldMgr.UpdateResultField(OcrFieldNames.ISINVOICE, If(bIsInvoice = True, "1", "0"), Nothing, obResults)
                End If

            Next

            ' Until the invoice flag reads "1", each line rewrites it with that line's outcome.
            ' The first match fixes it at "1" for the rest of the page and the document.
            Return bIsInvoice

        End Function

        ''' <summary>
        ''' Second, firm-guided pass over all pages with the selected firm's template. Invoice, PO,
        ''' order, order-year and customer numbers are searched when the template has neither
        ''' keyword nor format for them. Delivery note, analytical number, references, deposits,
        ''' points, currency and payment reference are searched when it has one. The Is* helpers get
        ''' bFirmSpecific True, and results go to the KV_* fields with the zero-based page index.
        ''' </summary>
        Private Sub GetFirmKeywords(ByVal oGlobals As OcrLibGlobals, _
                                    ByVal obLanguage As DocumentLanguage, _
                                    ByVal docPages As OcrEngineDocumentPageCollection, _
                                    ByRef obResults As OcrEngineProcessingResults)

            Dim obFieldMgr As New OcrFieldMgr

            Dim bGetInvoiceNumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceNumber <> "" OrElse m_obFirmTemplate.m_strFormat_InvoiceNumber <> "")
            Dim bGetInvoicePONumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoicePONumber <> "" OrElse m_obFirmTemplate.m_strFormat_InvoicePONumber <> "")
            Dim bGetInvoiceOrderNumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceOrderNumber <> "" OrElse m_obFirmTemplate.m_strFormat_InvoiceOrderNumber <> "")
            Dim bGetInvoice_Order_Number_Year As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceOrderNumber_year <> "" OrElse m_obFirmTemplate.m_strFormat_InvoiceOrderNumber_year <> "")
            Dim bGetInvoiceCustomerNumber As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceCustomerNumber <> "" OrElse m_obFirmTemplate.m_strFormat_InvoiceCustomerNumber <> "")
            Dim bGetInvoiceCurrency As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceCurrency <> "")
            Dim bGetInvoiceDeliveryNote As Boolean = (m_obFirmTemplate.m_strKeyword_InvoiceDeliveryNote <> "")
            Dim bGetPaymentReference As Boolean = (m_obFirmTemplate.m_strKeyword_PaymentReference <> "" OrElse m_obFirmTemplate.m_strFormat_PaymentReference <> "")
            Dim bGetAnalyticalNumber As Boolean = (m_obFirmTemplate.m_strKeyword_Analytical_Number <> "" OrElse m_obFirmTemplate.m_strFormat_Analytical_Number <> "")
            Dim bGetReference As Boolean = (m_obFirmTemplate.m_strKeyword_Reference <> "" OrElse m_obFirmTemplate.m_strFormat_Reference <> "")
            Dim bGetReference2 As Boolean = (m_obFirmTemplate.m_strKeyword_Reference2 <> "" OrElse m_obFirmTemplate.m_strFormat_Reference2 <> "")
            Dim bGetDeposits As Boolean = (m_obFirmTemplate.m_strKeyword_Deposit <> "")
            Dim bGetDepositsBack As Boolean = (m_obFirmTemplate.m_strKeyword_DepositBack <> "")
            Dim bGetPoints As Boolean = (m_obFirmTemplate.m_strKeyword_Points <> "")

            For iCounter As Integer = 0 To docPages.Count - 1
                Dim obPage As OcrEngineDocumentPage
                obPage = docPages(iCounter)

                ' Get the x/y coordinates to search
                Dim RowX As Integer = obPage.RecognizedTransferFormRectangle.Y
                Dim ColX As Integer = obPage.RecognizedTransferFormRectangle.Bottom
                Dim RowY As Integer = obPage.RecognizedAmountsRectangle.Y
                Dim ColY As Integer = If(RowX >= obPage.RecognizedAmountsRectangle.Bottom, obPage.RecognizedAmountsRectangle.Bottom, RowX)

                ' Search keywords for owner information
                For i As Integer = 0 To obPage.Lines.Count - 1
                    Dim obLine As OcrEngineRecognizedLine
                    obLine = obPage.Lines(i)

                    If (obLine.RecognizedRectangle.Y >= RowY) AndAlso (obLine.RecognizedRectangle.Y <= ColY) Then
                        Continue For
                    End If

                    If (obLine.RecognizedRectangle.Y < RowX OrElse obLine.RecognizedRectangle.Y > ColX) Then


                        If Not bGetInvoiceNumber AndAlso m_obFirmTemplate.m_strInvoiceNumber = "" _
                                AndAlso IsInvoiceNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then

                            m_obFirmTemplate.m_strInvoiceNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_INVOICENUMBER, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                        End If

                        If Not bGetInvoicePONumber AndAlso m_obFirmTemplate.m_strInvoicePONumber = "" _
                                AndAlso IsInvoicePONumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then

                            m_obFirmTemplate.m_strInvoicePONumber = m_obFirmTemplate.m_sKeyword.ToUpper
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_INVOICEPONUMBER, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                        End If

                        If Not bGetInvoiceOrderNumber AndAlso m_obFirmTemplate.m_strInvoiceOrderNumber = "" _
                                AndAlso IsInvoiceOrderNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then

                            m_obFirmTemplate.m_strInvoiceOrderNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_INVOICEORDERNUMBER, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                        End If
                        ' Uses the same detector as the order number, so on a line where both are
                        ' still empty they receive the same text.
                        If Not bGetInvoice_Order_Number_Year AndAlso m_obFirmTemplate.m_strInvoiceOrderNumber_year = "" _
                                AndAlso IsInvoiceOrderNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then

                            m_obFirmTemplate.m_strInvoiceOrderNumber_year = m_obFirmTemplate.m_sKeyword.ToUpper
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_INVOICE_ORDER_NUMBER_YEAR, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                        End If

                        If Not bGetInvoiceCustomerNumber AndAlso m_obFirmTemplate.m_strInvoiceCustomerNumber = "" _
                                AndAlso IsInvoiceCustomerNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strInvoiceCustomerNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_INVOICE_CUSTOMER_NUMBER, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If

                        If bGetInvoiceDeliveryNote AndAlso m_obFirmTemplate.m_strInvoiceDeliveryNote = "" _
                            AndAlso IsInvoiceDeliveryNote(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strInvoiceDeliveryNote = m_obFirmTemplate.m_sKeyword.ToUpper
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_INOICE_DELIVERY_NOTE, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If

                        If bGetAnalyticalNumber AndAlso m_obFirmTemplate.m_strAnalytical_Number = "" _
                                AndAlso IsAnalyticalNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strAnalytical_Number = m_obFirmTemplate.m_sKeyword
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_ANALYTICAL_NUMBER, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If

                        If bGetReference AndAlso m_obFirmTemplate.m_strReference = "" _
                            AndAlso IsReference(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strReference = m_obFirmTemplate.m_sKeyword
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_REFERENCE, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If
                        If bGetReference2 AndAlso m_obFirmTemplate.m_strReference2 = "" _
                            AndAlso IsReference2(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strReference2 = m_obFirmTemplate.m_sKeyword
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_REFERENCE2, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If
                        If bGetDeposits AndAlso m_obFirmTemplate.m_strDeposit = "" _
                           AndAlso IsDeposit(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strDeposit = m_obFirmTemplate.m_sKeyword
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_DEPOSIT, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If
                        If bGetDepositsBack AndAlso m_obFirmTemplate.m_strDepositBack = "" _
                            AndAlso IsDepositBack(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strDepositBack = m_obFirmTemplate.m_sKeyword
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_DEPOSIT_BACK, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If
                        If bGetPoints AndAlso m_obFirmTemplate.m_strPoints = "" _
                            AndAlso IsPoints(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True) Then
                            m_obFirmTemplate.m_strPoints = m_obFirmTemplate.m_sKeyword
                            obFieldMgr.UpdateResultField(OcrFieldNames.KV_POINTS, iCounter, m_obFirmTemplate.m_sKeyword _
                                                        , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If
                    End If

                    ' for searching values inside the table

                    If (bGetInvoiceCurrency AndAlso m_obFirmTemplate.m_strInvoiceCurrency = "" _
                        AndAlso IsInvoiceCurrency(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True)) Then

                        m_obFirmTemplate.m_strInvoiceCurrency = m_obFirmTemplate.m_sKeyword.ToUpper
                        obFieldMgr.UpdateResultField(OcrFieldNames.KV_INOICECURRENCY, iCounter, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                    If (bGetPaymentReference AndAlso m_obFirmTemplate.m_strPaymentReference = "" _
                        AndAlso IsPaymentReference(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, True)) Then

                        m_obFirmTemplate.m_strPaymentReference = m_obFirmTemplate.m_sKeyword
                        obFieldMgr.UpdateResultField(OcrFieldNames.KV_PAYMENT_REF, iCounter, m_obFirmTemplate.m_sKeyword _
                                                    , m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                    End If

                Next

            Next

        End Sub

        ''' <summary>
        ''' Invoice number: the keyword value is cleaned by CleanUpWordAtLast, which returns it
        ''' lower-cased, and is then upper-cased.
        ''' </summary>
        Private Function IsInvoiceNumber(ByVal oGlobals As OcrLibGlobals, _
                                         ByVal obLanguage As DocumentLanguage, _
                                         ByVal obLines As OcrEngineRecognizedLineCollection, _
                                         ByVal iCurLine As Integer, _
                                         ByRef obFirm As OcrFirmInfo, _
                                         ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get invoice number
            If obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.InvoiceNumber, bFirmSpecific, False, obFirm) Then

                obFirm.m_sKeyword = CleanUpWordAtLast(obFirm.m_sKeyword)
                obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper
                Return True

            End If

            Return False

        End Function


        ''' <summary>
        ''' Trims invoice-number text through a fixed sequence of SearchNames patterns. Each of the
        ''' first five steps fires on one marker and keeps the text after the position of a second
        ''' marker plus a fixed offset. Later steps replace or remove patterns. Dots, colons,
        ''' percent signs and semicolons are removed, and the text is cut at
        ''' SearchNames.MemoSeparator when SearchNames.MemoP occurs.
        ''' </summary>
        Private Function CleanUpWordAtLast(ByVal filedResult As String) As String

            Dim CleanedResult As String = filedResult
            ' Positions are found in the trimmed, lower-cased text and applied to the trimmed
            ' text, which has the same length.
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.Factuurnummer) <> -1) Then
                Dim iIndex As Integer = CleanedResult.ToLower.Trim.IndexOf(OcrConst.NUMMER)
                CleanedResult = CleanedResult.Trim.Substring(iIndex + 13)
            End If

            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.FACTNR) <> -1) Then
                Dim iIndex As Integer = CleanedResult.ToLower.Trim.IndexOf(SearchNames.NR)
                CleanedResult = CleanedResult.Trim.Substring(iIndex + 7)
            End If

            If (CleanedResult.ToLower.Trim.IndexOf(OcrConst.INVOICENUMBER) <> -1) Then
                Dim iIndex As Integer = CleanedResult.ToLower.Trim.IndexOf(OcrConst.NO)
                CleanedResult = CleanedResult.Trim.Substring(iIndex + 11)
            End If

            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.INV) <> -1) Then
                Dim iIndex As Integer = CleanedResult.ToLower.Trim.IndexOf(SearchNames.NO1)
                CleanedResult = CleanedResult.Trim.Substring(iIndex + 2)
            End If

            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.Number) <> -1) Then
                Dim iIndex As Integer = CleanedResult.ToLower.Trim.IndexOf(SearchNames.No2)
                CleanedResult = CleanedResult.Trim.Substring(iIndex + 3)
            End If

            ' handle "invoice no. 1100" including years
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.abcYear) <> -1) Then
                Dim iIndex As Integer = CleanedResult.ToLower.Trim.IndexOf(SearchNames.year)
                CleanedResult = CleanedResult.Replace(OcrConst.endYear, "")
            End If

            ' handle "Invoice no. 1Q20P"
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.AlphabetNumeric) <> -1) Then
                CleanedResult = CleanedResult.Replace(SearchNames.abcDigit, "")
            End If

            ' handle "Invoice no. 10-2004-250"
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.NumConNum) <> -1) Then
                CleanedResult = CleanedResult.Replace(SearchNames.digeCon, "")
            End If

            ' handle "Invoice no. BE20-11"
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.AlphAlph) <> -1) Then
                ' This pattern is replaced by a line break rather than removed.
                CleanedResult = CleanedResult.Replace(SearchNames.dgeNum, vbCrLf)
            End If

            ' handle "Invoice no. 1.234.5.6.9.11100"
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.NumConYear) <> -1) Then
                CleanedResult = CleanedResult.Replace(SearchNames.dgeSpaceNum, "")
            End If

            ' handle "invoice no. 793-59 0608 as Service S"
            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.strAs) <> -1) Then
                CleanedResult = CleanedResult.ToLower.Replace(SearchNames.strAs2, "")
            End If

            If (CleanedResult.ToLower.Trim.IndexOf(SearchNames.strAs3) <> -1) Then
                CleanedResult = CleanedResult.ToLower.Replace(SearchNames.strAs4, "")
            End If


            ' Applied to every value, so the result is always lower-case.
            CleanedResult = CleanedResult.ToLower.Replace(SearchNames.dgeNum1, SearchNames.dgeNum2)
            CleanedResult = CleanedResult.Replace(".", "")
            CleanedResult = CleanedResult.Replace(":", "")
            CleanedResult = CleanedResult.Trim
            CleanedResult = CleanedResult.Replace("%", "")

            If CleanedResult.Contains(SearchNames.MemoP) Then
                CleanedResult = CleanedResult.Substring(0, CleanedResult.IndexOf(SearchNames.MemoSeparator))
            End If

            CleanedResult = CleanedResult.Replace(";", "")

            Return CleanedResult
        End Function

        ''' <summary>
        ''' PO number: the keyword value upper-cased, with no further cleaning.
        ''' </summary>
        Private Function IsInvoicePONumber(ByVal oGlobals As OcrLibGlobals, _
                                           ByVal obLanguage As DocumentLanguage, _
                                           ByVal obLines As OcrEngineRecognizedLineCollection, _
                                           ByVal iCurLine As Integer, _
                                           ByRef obFirm As OcrFirmInfo, _
                                           ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get invoice number
            If obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.InvoicePONumber, bFirmSpecific, False, obFirm) Then
                obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Order number, validated by oGlobals.IsStandardOrderNumber. Non-standard: more than four
        ''' characters starting with a number from 2005 to 2100, accepted at 11 to 13 characters and
        ''' cut to 11 when longer; a "/" clears it, and 5 to 10 characters or a non-numeric start
        ''' return False. Standard: 3 to 13 characters pass, and longer ones pass too. A longer one
        ''' that does not start with a letter keeps only its left half when its first "/" sits
        ''' exactly in the middle, so "12345678901/12345678901" becomes "12345678901". Two
        ''' characters or fewer are cleared.
        ''' </summary>
        Private Function IsInvoiceOrderNumber(ByVal oGlobals As OcrLibGlobals, _
                                              ByVal obLanguage As DocumentLanguage, _
                                              ByVal obLines As OcrEngineRecognizedLineCollection, _
                                              ByVal iCurLine As Integer, _
                                              ByRef obFirm As OcrFirmInfo, _
                                              ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get invoiceordernumber
            If obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.OrderNumber, bFirmSpecific, False, obFirm) Then
                If (Not oGlobals.IsStandardOrderNumber) Then
                    If (obFirm.m_sKeyword.Length > 4) Then
                        Try
                            If (System.Convert.ToInt32(obFirm.m_sKeyword.Trim.Substring(0, 4)) <= 2100 AndAlso System.Convert.ToInt32(obFirm.m_sKeyword.Trim.Substring(0, 4)) >= 2005) Then
                                If obFirm.m_sKeyword.Contains("/") Then
                                    obFirm.m_sKeyword = ""
                                Else
                                    If obFirm.m_sKeyword.Length >= 11 AndAlso obFirm.m_sKeyword.Length <= 13 Then
                                        Return True
                                    ElseIf obFirm.m_sKeyword.Length > 11 Then
                                        obFirm.m_sKeyword = obFirm.m_sKeyword.Substring(0, 11)
                                        Return True
                                    End If
                                End If
                            End If
                        Catch

                        End Try
                    End If

                Else

                    If (obFirm.m_sKeyword.Length > 2 AndAlso obFirm.m_sKeyword.Length <= 13) Then
                        Return True
                    Else
                        If (obFirm.m_sKeyword.Length > 10) Then
                            If (Char.IsLetter(obFirm.m_sKeyword.Chars(0))) Then
                                Return True
                            End If

                            If (obFirm.m_sKeyword.IndexOf("/") > -1) Then
                                If obFirm.m_sKeyword.IndexOf("/") * 2 + 1 = obFirm.m_sKeyword.Length Then
                                    obFirm.m_sKeyword = obFirm.m_sKeyword.Substring(0, obFirm.m_sKeyword.IndexOf("/"))
                                End If
                            End If

                            Return True
                        Else
                            obFirm.m_sKeyword = ""
                        End If
                    End If

                End If


            End If

            Return False

        End Function

        ''' <summary>
        ''' Customer number: upper-cased and stripped of several SearchNames tokens. When it
        ''' contains vbCrLf, it is cut before the first ChrW(OcrConst.ASCII_OFF).
        ''' </summary>
        Private Function IsInvoiceCustomerNumber(ByVal oGlobals As OcrLibGlobals, _
                                                 ByVal obLanguage As DocumentLanguage, _
                                                 ByVal obLines As OcrEngineRecognizedLineCollection, _
                                                 ByVal iCurLine As Integer, _
                                                 ByRef obFirm As OcrFirmInfo, _
                                                 ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get customernumber
            If obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.CustomerNumber, bFirmSpecific, _
                                          False, obFirm) Then
                obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper
                obFirm.m_sKeyword = obFirm.m_sKeyword.Replace(SearchNames.CustomerNo, "")
                obFirm.m_sKeyword = obFirm.m_sKeyword.Replace(SearchNames.cusTomer2, SearchNames.cusTomer1)
                obFirm.m_sKeyword = obFirm.m_sKeyword.Replace(SearchNames.cusTomer5, "")
                If obFirm.m_sKeyword.IndexOf(vbCrLf) <> -1 Then
                    obFirm.m_sKeyword = obFirm.m_sKeyword.Substring(0, obFirm.m_sKeyword.IndexOf(ChrW(OcrConst.ASCII_OFF)))
                End If
                obFirm.m_sKeyword = obFirm.m_sKeyword.Replace(SearchNames.strAs, "")
                obFirm.m_sKeyword = obFirm.m_sKeyword.Replace(SearchNames.cusTomer6, "")
                obFirm.m_sKeyword = obFirm.m_sKeyword.Replace(SearchNames.strAsNum, "")

                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Currency: the keyword value upper-cased.
        ''' </summary>
        Private Function IsInvoiceCurrency(ByVal oGlobals As OcrLibGlobals, _
                                           ByVal obLanguage As DocumentLanguage, _
                                           ByVal obLines As OcrEngineRecognizedLineCollection, _
                                           ByVal iCurLine As Integer, _
                                           ByRef obFirm As OcrFirmInfo, _
                                           ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get invoice Currency
            If obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.InvoiceCurrency, bFirmSpecific, False, obFirm) Then
                obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Delivery note: the SearchNames.annNOt keyword value, upper-cased.
        ''' </summary>
        Private Function IsInvoiceDeliveryNote(ByVal oGlobals As OcrLibGlobals, _
                                               ByVal obLanguage As DocumentLanguage, _
                                               ByVal obLines As OcrEngineRecognizedLineCollection, _
                                               ByVal iCurLine As Integer, _
                                               ByRef obFirm As OcrFirmInfo, _
                                               ByVal bFirmSpecific As Boolean) As Boolean
            Dim obFieldMgr As New OcrFieldMgr
            ' get InvoiceDeliveryNote
            If obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.annNOt, bFirmSpecific, False, obFirm) Then
                obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper
                Return True
            End If

            Return False

        End Function

        ''' <summary>
        ''' Uses GetFormatValue with SearchNames.paymenTCurrency, which is a format match rather
        ''' than a keyword lookup.
        ''' </summary>
        Private Function IsInvoiceTransferFormCurrency(ByVal oGlobals As OcrLibGlobals, _
                                                       ByVal obLanguage As DocumentLanguage, _
                                                       ByVal obLines As OcrEngineRecognizedLineCollection, _
                                                       ByVal iCurLine As Integer, _
                                                       ByRef obFirm As OcrFirmInfo, _
                                                       ByVal bFirmSpecific As Boolean) As Boolean

            ' Condition added for the new invoice structure to find the keyfield on the 
            ' currency keyword present in invoice footer area. This is only requried for the new invoice
            ' structure.

            Dim obFieldMgr As New OcrFieldMgr
            ' find the invoice currency of the transfer form
            Return obFieldMgr.GetFormatValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.paymenTCurrency, bFirmSpecific, False, obFirm)

        End Function

        ''' <summary>
        ''' getPaymentReference receives the whole line collection rather than the current line, so
        ''' the result does not depend on iCurLine. The caller's empty-value test stops repeat calls
        ''' after the first success.
        ''' </summary>
        Private Function IsPaymentReference(ByVal oGlobals As OcrLibGlobals, _
                                            ByVal obLanguage As DocumentLanguage, _
                                            ByVal obLines As OcrEngineRecognizedLineCollection, _
                                            ByVal iCurLine As Integer, _
                                            ByRef obFirm As OcrFirmInfo, _
                                            ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get PaymentReference
            Return obFieldMgr.getPaymentReference(oGlobals, obLines, obFirm, bFirmSpecific)

        End Function

        ''' <summary>
        ''' Reference, Reference2, analytical number, deposit, deposit back and points are plain
        ''' keyword lookups that differ only in the SearchNames key. The value is kept as found,
        ''' without any case change.
        ''' </summary>
        Private Function IsReference(ByVal oGlobals As OcrLibGlobals, _
                                     ByVal obLanguage As DocumentLanguage, _
                                     ByVal obLines As OcrEngineRecognizedLineCollection, _
                                     ByVal iCurLine As Integer, _
                                     ByRef obFirm As OcrFirmInfo, _
                                     ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get Reference
            Return obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.referencE, bFirmSpecific, False, obFirm)

        End Function

        Private Function IsReference2(ByVal oGlobals As OcrLibGlobals, _
                                      ByVal obLanguage As DocumentLanguage, _
                                      ByVal obLines As OcrEngineRecognizedLineCollection, _
                                      ByVal iCurLine As Integer, _
                                      ByRef obFirm As OcrFirmInfo, _
                                      ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get Reference2
            Return obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.referencE2, bFirmSpecific, False, obFirm)

        End Function

        Private Function IsAnalyticalNumber(ByVal oGlobals As OcrLibGlobals, _
                                            ByVal obLanguage As DocumentLanguage, _
                                            ByVal obLines As OcrEngineRecognizedLineCollection, _
                                            ByVal iCurLine As Integer, _
                                            ByRef obFirm As OcrFirmInfo, _
                                            ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get AnalyticalNumber
            Return obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.AnalyticalCode, bFirmSpecific, False, obFirm)

        End Function

        Private Function IsDeposit(ByVal oGlobals As OcrLibGlobals, _
                                   ByVal obLanguage As DocumentLanguage, _
                                   ByVal obLines As OcrEngineRecognizedLineCollection, _
                                   ByVal iCurLine As Integer, _
                                   ByRef obFirm As OcrFirmInfo, _
                                   ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get Deposit
            Return obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.deposiT, bFirmSpecific, False, obFirm)

        End Function

        Private Function IsDepositBack(ByVal oGlobals As OcrLibGlobals, _
                                       ByVal obLanguage As DocumentLanguage, _
                                       ByVal obLines As OcrEngineRecognizedLineCollection, _
                                       ByVal iCurLine As Integer, _
                                       ByRef obFirm As OcrFirmInfo, _
                                       ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get DepositBack
            Return obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.refunD, bFirmSpecific, False, obFirm)

        End Function

        Private Function IsPoints(ByVal oGlobals As OcrLibGlobals, _
                                  ByVal obLanguage As DocumentLanguage, _
                                  ByVal obLines As OcrEngineRecognizedLineCollection, _
                                  ByVal iCurLine As Integer, _
                                  ByRef obFirm As OcrFirmInfo, _
                                  ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get Points
            Return obFieldMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.AantAl, bFirmSpecific, False, obFirm)

        End Function

        ''' <summary>
        ''' A line counts as a credit note when NotKeywordExist finds no SearchNames.crEdit
        ''' exclusion in its text and HasKeyword returns a non-empty match for SearchNames.credit2.
        ''' </summary>
        Private Function IsCreditInvoice(ByVal oGlobals As OcrLibGlobals, _
                                         ByVal obLines As OcrEngineRecognizedLineCollection, _
                                         ByVal iCurLine As Integer) As Boolean

            Dim obOcrDB As New OcrEngineDB

            If obOcrDB.NotKeywordExist(oGlobals, SearchNames.crEdit, obLines(iCurLine).RecognizedText, True, True) Then
                Return False
            Else
                Dim obFieldMgr As New OcrFieldMgr
                Return (obFieldMgr.HasKeyword(oGlobals, obLines(iCurLine), SearchNames.credit2) <> "")

            End If

            Return False

        End Function

        ''' <summary>
        ''' Same pattern as IsCreditInvoice, with SearchNames.invoicE2 as the exclusion and
        ''' SearchNames.invoicE as the keyword.
        ''' </summary>
        Private Function IsInvoiceKeyword(ByVal oGlobals As OcrLibGlobals, _
                                          ByVal obLines As OcrEngineRecognizedLineCollection, _
                                          ByVal iCurLine As Integer) As Boolean

            Dim obOcrDB As New OcrEngineDB

            If obOcrDB.NotKeywordExist(oGlobals, SearchNames.invoicE2, obLines(iCurLine).RecognizedText, True, True) Then
                Return False
            Else
                Dim obFieldMgr As New OcrFieldMgr
                Return (obFieldMgr.HasKeyword(oGlobals, obLines(iCurLine), SearchNames.invoicE) <> "")

            End If

            Return False

        End Function

        ''' <summary>
        ''' Zipcode: GetFormatValue with SearchNames.zipeCode. The value is upper-cased, and its
        ''' rectangle stays in obFirm.m_rcKeyword for the column check.
        ''' </summary>
        Private Function IsInvoiceZipcode(ByVal oGlobals As OcrLibGlobals, _
                                          ByVal obLanguage As DocumentLanguage, _
                                          ByVal obLines As OcrEngineRecognizedLineCollection, _
                                          ByVal iCurLine As Integer, _
                                          ByRef obFirm As OcrFirmInfo, _
                                          ByVal bFirmSpecific As Boolean) As Boolean

            Dim obFieldMgr As New OcrFieldMgr
            ' get ZipcodeCity
            If obFieldMgr.GetFormatValue(oGlobals, obLanguage, obLines, iCurLine, SearchNames.zipeCode, bFirmSpecific, False, obFirm) Then
                obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper
                Return True
            End If

            Return False

        End Function

#End Region

        ''' <summary>
        ''' Raises OcrLibDossier for the dossier and returns the VATPercentages the handler set. No
        ''' member state is touched.
        ''' </summary>
        Public Function GetDossierVATPercentages(ByVal sDossierId As String) As ArrayList

            Dim obDossierInfo As OcrLibDossierEventArgs
            obDossierInfo = New OcrLibDossierEventArgs(sDossierId)
            OnOcrLibDossier(obDossierInfo)

            Return obDossierInfo.VATPercentages

        End Function

    End Class
End Namespace
