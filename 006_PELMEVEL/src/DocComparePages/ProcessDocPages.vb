' Extracts invoice data from one OCR-recognized page and writes it into the caller's
' OcrEngineProcessingResults. FindInvoiceInfo is the entry point: it raises events so the host
' supplies search formats, the dossier owner's own identifiers and, later, firm lookups.
' CreateFirmDateInfo scans the page lines into six per-kind key-field lists held in fields;
' PopulateFirmInfo looks each candidate up through the OcrLibFirm event and picks one firm, which
' becomes m_obFirmTemplate. PopulateInvoiceDates and SearchFieldValueOnPage then read and write
' that template, so they must run after PopulateFirmInfo. Every result field is seeded empty up
' front and later steps update it through OcrFieldMgr.
Imports PELMEVEL.Engine
Imports PELMEVEL.OcrResults
Imports PELMEVEL.InvoiceLib
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.DAL
Imports PELMEVEL.Util
Imports PELMEVEL.Lib
Imports System.Globalization

Namespace DocComparePages
''' <summary>
''' Holds per-page state in instance fields that each FindInvoiceInfo call resets and refills, so
''' calls on the same instance must not overlap.
''' </summary>
Public Class ProcessDocPages

    ''' <summary>
    ''' Created once in the constructor. Each FindInvoiceInfo call reloads its search formats for
    ''' the page language, and it is passed to every OcrFieldMgr helper; Pagewidth is set on it from
    ''' the current page before scanning.
    ''' </summary>
    Private m_oLibGlobals As OcrLibGlobals
    ''' <summary>
    ''' Firm picked by PopulateFirmInfo. PopulateInvoiceDates and SearchFieldValueOnPage then store
    ''' the invoice date, due date, invoice number and payment reference on it, and FindInvoiceInfo
    ''' returns it.
    ''' </summary>
    Private m_obFirmTemplate As OcrFirmInfo
    ''' <summary>
    ''' Handlers fill in the event args: OcrLibSearch supplies the search format datasets,
    ''' OcrLibFirm resolves one identifier to a firm, and OcrLibDossier supplies the owner's
    ''' identifiers. RaiseEvent does nothing when no handler is attached, so the args then keep
    ''' their constructed values.
    ''' </summary>
    Public Event OcrLibSearch As OcrLibSearchEventHandler
    Public Event OcrLibFirm As OcrLibFirmEventHandler
    Public Event OcrLibDossier As OcrLibDossierEventHandler
    ''' <summary>
    ''' Owner identifiers in stripped form. CompareKeyFields uses them as exclusion lists, so
    ''' numbers belonging to the dossier owner are never taken as the invoicing firm's numbers.
    ''' </summary>
    Private m_sOwnerVatNumber As String = ""
    ''' <summary>
    ''' These ArrayLists are replaced wholesale in FindInvoiceInfo by the lists the Strip helpers
    ''' return; CompareKeyFields reads them directly and does not copy them.
    ''' </summary>
    Private m_sOwnerPhoneNumber As New ArrayList
    Private m_sOwnerAccountNumber As New ArrayList
    Private m_sOwnerKvkNumbers As New ArrayList
    Private m_sOwnerInternetAddress As New ArrayList

    'Invoice Key Fields
    Private m_obVATNbrList As New InvoiceFirmKeyFieldCollection
    ''' <summary>
    ''' One list per kind of key field found on the page, each in page-line order.
    ''' CreateFirmDateInfo fills them, PopulateFirmInfo enriches and ranks them, and FindInvoiceInfo
    ''' resets all of them at the start of each call.
    ''' </summary>
    Private m_obAccountNbrList As New InvoiceFirmKeyFieldCollection
    Private m_obPhoneFaxList As New InvoiceFirmKeyFieldCollection
    ''' <summary>
    ''' Holds both invoice-date and due-date candidates; the two are told apart by each entry's
    ''' strDateType.
    ''' </summary>
    Private m_obInvoiceDates As New InvoiceFirmKeyFieldCollection
    Private m_obKvkNumberList As New InvoiceFirmKeyFieldCollection
    Private m_obInternetList As New InvoiceFirmKeyFieldCollection


    ''' <summary>
    ''' Search formats are not loaded here. FindInvoiceInfo loads them on every call for the page's
    ''' language.
    ''' </summary>
    Public Sub New()
        ' Construct the LibGlobals object
        m_oLibGlobals = New OcrLibGlobals(False)

    End Sub

    ''' <summary>
    ''' The three Friend raisers exist so event args are raised with this instance as sender; each
    ''' handler mutates the args object, and the caller reads the results back from it after the
    ''' call returns.
    ''' </summary>
    Friend Sub OnOcrLibSearch(ByVal e As OcrLibSearchEventArgs)
        RaiseEvent OcrLibSearch(Me, e)
    End Sub

    Friend Sub OnOcrLibFirm(ByVal e As OcrLibFirmEventArgs)
        RaiseEvent OcrLibFirm(Me, e)
    End Sub

    Friend Sub OnOcrLibDossier(ByVal e As OcrLibDossierEventArgs)
        RaiseEvent OcrLibDossier(Me, e)
    End Sub

    ''' <summary>
    ''' Runs the whole pipeline for one page in a fixed order: reset state, load formats, load owner
    ''' data, seed the result fields, collect key fields and dates, pick the firm, settle the dates,
    ''' find the invoice number and payment reference, then classify the page. obResults is filled
    ''' in place and the chosen firm template is returned.
    ''' </summary>
    Public Function FindInvoiceInfo(ByVal obLanguage As DocumentLanguage, ByVal obPage As OcrEngineDocumentPage, _
                            ByVal sDossierId As String, ByRef obResults As OcrEngineProcessingResults) As OcrFirmInfo
        Dim obFldInfoMgr As New OcrFieldMgr

        ' Fresh collections are needed so nothing found on a previous page leaks into this one;
        ' CreateFirmDateInfo only appends to these lists.
        m_obVATNbrList = New InvoiceFirmKeyFieldCollection
        m_obPhoneFaxList = New InvoiceFirmKeyFieldCollection
        m_obAccountNbrList = New InvoiceFirmKeyFieldCollection
        m_obInvoiceDates = New InvoiceFirmKeyFieldCollection
        m_obKvkNumberList = New InvoiceFirmKeyFieldCollection
        m_obInternetList = New InvoiceFirmKeyFieldCollection
        'Firm Templates
        Dim eventargs As New OcrLibSearchEventArgs
        ' The handler must fill SearchFormatDS and SearchGrpFormatDS before LoadSearchFormats
        ' reads them on the next line.
        OnOcrLibSearch(eventargs)

        ' The formats are keyed by GetLanguageCode, which returns an empty code for every language
        ' except Dutch, French, German, Swedish and English.
        m_oLibGlobals.LoadSearchFormats(GetLanguageCode(obLanguage), eventargs.SearchFormatDS, eventargs.SearchGrpFormatDS)

        Dim dossierargs As OcrLibDossierEventArgs = New OcrLibDossierEventArgs(sDossierId)
        ' The dossier handler is expected to fill the owner's VAT, phone, account, Kvk and
        ' internet values and FirmID on dossierargs.
        OnOcrLibDossier(dossierargs)

        'Strip the OwnerNumbers!!!

        m_sOwnerVatNumber = obFldInfoMgr.StripVatNumber(m_oLibGlobals, dossierargs.VATNumber)

        ' Owner values go through the same Strip helpers that are applied to candidates, so the
        ' later comparisons in CompareKeyFields and PopulateFirmInfo compare like with like. VAT
        ' yields one string; the other kinds yield lists.
        m_sOwnerPhoneNumber = obFldInfoMgr.StripPhoneNumbers(m_oLibGlobals, dossierargs.PhoneNumber)

        m_sOwnerAccountNumber = obFldInfoMgr.StripAccountNumbers(m_oLibGlobals, dossierargs.AccountNumber)
        m_sOwnerKvkNumbers = obFldInfoMgr.StripNumbers(m_oLibGlobals, dossierargs.KvkNumber)
        m_sOwnerInternetAddress = obFldInfoMgr.StripSpecialFields(m_oLibGlobals, dossierargs.InternetAddress)
        ' PopulateFirmInfo later reads the owner id back from the results through
        ' INFO_FIELD_OWNERID, so this field must be written before that call.
        obFldInfoMgr.AddResultField("OwnerID", OcrEngineResultFieldDataType.SU_STRING, dossierargs.FirmID, Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("OwnerVatNumberList", OcrEngineResultFieldDataType.SU_STRING, m_sOwnerVatNumber, Nothing, 0, obResults)
        ' Owner lists are pipe-joined with a trailing separator; for example, phones "A" and "B"
        ' give "A|B|", and an empty list gives "". The candidate lists built in PopulateFirmInfo
        ' have no trailing pipe.
        Dim strOwnerPhoneList As String = ""
        For Each strPhone As String In m_sOwnerPhoneNumber
            strOwnerPhoneList &= strPhone & "|"
        Next
        obFldInfoMgr.AddResultField("OwnerPhoneList", OcrEngineResultFieldDataType.SU_STRING, strOwnerPhoneList, Nothing, 0, obResults)

        Dim strOwnerAccountList As String = ""
        For Each strAccount As String In m_sOwnerAccountNumber
            strOwnerAccountList &= strAccount & "|"
        Next
        obFldInfoMgr.AddResultField("OwnerAccountList", OcrEngineResultFieldDataType.SU_STRING, strOwnerAccountList, Nothing, 0, obResults)

        Dim strOwnerKvkList As String = ""
        For Each strKvk As String In m_sOwnerKvkNumbers
            strOwnerKvkList &= strKvk & "|"
        Next
        obFldInfoMgr.AddResultField("OwnerKvkList", OcrEngineResultFieldDataType.SU_STRING, strOwnerKvkList, Nothing, 0, obResults)

        Dim strOwnerInternetList As String = ""
        For Each strUrl As String In m_sOwnerInternetAddress
            strOwnerInternetList &= strUrl & "|"
        Next
        obFldInfoMgr.AddResultField("OwnerInternetList", OcrEngineResultFieldDataType.SU_STRING, strOwnerInternetList, Nothing, 0, obResults)

        ' Every output field is created here with an empty value, so the result set has the same
        ' fields whether or not later steps find anything; later steps only update these entries.
        obFldInfoMgr.AddResultField("VatNumberList", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("PhoneList", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("AccountList", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("KvkList", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("InternetList", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("FirmID", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("FirmName", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("Payment Reference", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        ' The two date fields are typed SU_DATE but seeded with an empty string, like the text
        ' fields.
        obFldInfoMgr.AddResultField("Invoice Date", OcrEngineResultFieldDataType.SU_DATE, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("Due Date", OcrEngineResultFieldDataType.SU_DATE, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("Invoice Number", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("Kvk Number", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("Internet Address", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)

        obFldInfoMgr.AddResultField("VATNumber", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("Phone", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("AccountNumber", OcrEngineResultFieldDataType.SU_STRING, "", Nothing, 0, obResults)


        ' Finnish, both English variants and any unlisted language are all reported as "ENGLISH".
        Select Case obLanguage
            Case DocumentLanguage.Languagedutch
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "DUTCH", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageFrench
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "FRENCH", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageGerman
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "GERMAN", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageItalian
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "ITALIAN", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageNorwegian
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "NORWEGIAN", Nothing, 0, obResults)
            Case DocumentLanguage.LanguagePortuguese
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "PORTUGUESE", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageSpanish
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "SPANISH", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageSwedish
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "SWEDISH", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageEnglishGB, DocumentLanguage.LanguageEnglish, DocumentLanguage.LanguageFINNISH
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "ENGLISH", Nothing, 0, obResults)
            Case DocumentLanguage.LanguageDanish
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "DANISH", Nothing, 0, obResults)
            Case Else
                obFldInfoMgr.AddResultField("Language", OcrEngineResultFieldDataType.SU_STRING, "ENGLISH", Nothing, 0, obResults)
        End Select


        ' Trace lines bracket the two scanning passes so their duration can be read from the trace
        ' output.
        System.Diagnostics.Trace.WriteLine("Load CreateFirmDateInfo start: " + Date.Now().ToString())

        ' bOnlyFirm is False, so invoice dates outside the table rectangle are collected along
        ' with the firm key fields.
        CreateFirmDateInfo(m_oLibGlobals, obLanguage, obPage, False)

        System.Diagnostics.Trace.WriteLine("Load CreateFirmDateInfo end: " + Date.Now().ToString())

        ' Must come before PopulateInvoiceDates and SearchFieldValues, because both write into
        ' m_obFirmTemplate.
        m_obFirmTemplate = PopulateFirmInfo(m_oLibGlobals, obResults)

        PopulateInvoiceDates(obResults, obLanguage)

        System.Diagnostics.Trace.WriteLine("Load SearchFieldValues start: " + Date.Now().ToString())

        SearchFieldValues(m_oLibGlobals, obLanguage, obPage, obResults)

        System.Diagnostics.Trace.WriteLine("Load SearchFieldValues end: " + Date.Now().ToString())

        Dim bIsHasTransferForm As Boolean = False
        ' IsDetailedPage also reports through the ByRef flag whether a transfer form was found.
        Dim bIsDetailedPage As Boolean = IsDetailedPage(m_oLibGlobals, obPage, bIsHasTransferForm)

        ' Both flags are stored as the strings "True" or "False" in string-typed fields.
        obFldInfoMgr.AddResultField("HasTransferForm", OcrEngineResultFieldDataType.SU_STRING, If(bIsHasTransferForm, "True", "False"), Nothing, 0, obResults)
        obFldInfoMgr.AddResultField("IsDetailedPage", OcrEngineResultFieldDataType.SU_STRING, If(bIsDetailedPage, "True", "False"), Nothing, 0, obResults)

        ' By now the returned template also carries any dates, invoice number and payment
        ' reference that were found.
        Return m_obFirmTemplate

    End Function

    ''' <summary>
    ''' For each kind of key field in turn, the keyword is stripped, OcrLibFirm is raised with only
    ''' that identifier filled, and matches that are neither the owner nor that kind's unknown-firm
    ''' id are kept. A kept match becomes the key field's SearchFirm along with its FirmCount, the
    ''' counts are summed per kind, and the first match of each kind is written to its result field.
    ''' A firm is then chosen by the priority rules below, and the candidate lists are written out
    ''' pipe-joined.
    ''' </summary>
    Private Function PopulateFirmInfo(ByVal oGlobals As OcrLibGlobals, ByRef obResults As OcrEngineProcessingResults) As OcrFirmInfo
        Dim obFldInfoMgr As New OcrFieldMgr
        ' The OwnerID field seeded by FindInvoiceInfo must exist here, since its value is
        ' converted with ToString directly.
        Dim sOwnerID As String = obFldInfoMgr.GetResultFieldValue(INFO_FIELD_OWNERID, obResults).ToString()
        Dim obFirmFields As New InvoiceFirmKeyFieldCollection
        Dim obFirm As New OcrFirmInfo
        Dim bHasFirm As Boolean = False

        Dim sVATNumber As String = ""
        Dim sPhone As String = ""
        Dim sAccountNumber As String = ""
        Dim sKvkNumber As String = ""
        Dim sInternetAddress As String = ""
        Dim iKvkFirms As Integer = 0
        Dim iWebFirms As Integer = 0
        Dim iinvoiceFirms As Integer = 0
        Dim iPhoneFirms As Integer = 0
        Dim iAcountNumberFirms As Integer = 0

        Dim firmargs As OcrLibFirmEventArgs = Nothing

        'Search for the VatNumber
        For Each obKeyFieldVatNbr As InvoiceFirmKeyField In m_obVATNbrList
            sVATNumber = obFldInfoMgr.StripVatNumber(oGlobals, obKeyFieldVatNbr.SearchKeyword)
            ' The constructor arguments are positional. In these calls the VAT number goes second,
            ' phone third, account fourth, Kvk sixth and internet address seventh; the other slots
            ' are left empty.
            firmargs = New OcrLibFirmEventArgs("", sVATNumber, "", "", "", "", "")
            OnOcrLibFirm(firmargs)
            If firmargs.FirmID <> sOwnerID AndAlso firmargs.FirmID <> DOCUMENT_UNKNOWN_FIRM Then

                If obFirm.ID = DOCUMENT_UNKNOWN_FIRM Then
                    obFirm.ID = firmargs.FirmID
                End If

                obKeyFieldVatNbr.SearchFirm = New OcrFirmInfo
                obKeyFieldVatNbr.SearchFirm.ID = firmargs.FirmID
                obKeyFieldVatNbr.SearchFirm.Name = firmargs.FirmName
                obKeyFieldVatNbr.SearchFirm.VatNumber = firmargs.VATNumber
                obKeyFieldVatNbr.SearchFirm.Phone = firmargs.PhoneNumber
                obKeyFieldVatNbr.SearchFirm.AccountNumber = firmargs.AccountNumber
                obKeyFieldVatNbr.SearchFirm.KvkNumber = firmargs.KvkNumber
                obKeyFieldVatNbr.SearchFirm.InternetAddress = firmargs.InternetAddress
                ' GetFirmField only considers key fields with SearchKeywordCount above zero, so
                ' this assignment is what makes a key field eligible for firm selection.
                obKeyFieldVatNbr.SearchKeywordCount = firmargs.FirmCount

                iinvoiceFirms = iinvoiceFirms + firmargs.FirmCount

                AddFirmToList(obKeyFieldVatNbr, obFirmFields)

                ' Only the first kept VAT match, in page-line order, is written into the VAT
                ' result field. bHasFirm is reset between kinds so that each kind records its own
                ' first match.
                If bHasFirm = False Then
                    obFldInfoMgr.UpdateResultField(FIRM_FIELD_VATNUMBER, obKeyFieldVatNbr.PageNumber, obKeyFieldVatNbr.SearchKeyword, _
                                                            obKeyFieldVatNbr.Rectangle, obKeyFieldVatNbr.SuspectPercentage, obResults)
                    bHasFirm = True
                End If
            End If
        Next
        bHasFirm = False

        'Search for the Account
        For Each obKeyFieldAcountNbr As InvoiceFirmKeyField In m_obAccountNbrList

            ' Account numbers use the singular StripAccountNumber here, while the owner's list
            ' went through StripAccountNumbers.
            sAccountNumber = obFldInfoMgr.StripAccountNumber(oGlobals, obKeyFieldAcountNbr.SearchKeyword)
            firmargs = New OcrLibFirmEventArgs("", "", "", sAccountNumber, "", "", "")
            OnOcrLibFirm(firmargs)

            ' Each kind is compared against its own unknown-firm constant, here
            ' DOCUMENT_UNKNOWN_FIRM_ACCOUNT.
            If firmargs.FirmID <> sOwnerID AndAlso firmargs.FirmID <> DOCUMENT_UNKNOWN_FIRM_ACCOUNT Then

                If obFirm.ID = DOCUMENT_UNKNOWN_FIRM_ACCOUNT Then
                    obFirm.ID = firmargs.FirmID
                End If


                obKeyFieldAcountNbr.SearchFirm = New OcrFirmInfo
                obKeyFieldAcountNbr.SearchFirm.ID = firmargs.FirmID
                obKeyFieldAcountNbr.SearchFirm.Name = firmargs.FirmName
                obKeyFieldAcountNbr.SearchFirm.VatNumber = firmargs.VATNumber
                obKeyFieldAcountNbr.SearchFirm.Phone = firmargs.PhoneNumber
                obKeyFieldAcountNbr.SearchFirm.AccountNumber = firmargs.AccountNumber
                obKeyFieldAcountNbr.SearchFirm.KvkNumber = firmargs.KvkNumber
                obKeyFieldAcountNbr.SearchFirm.InternetAddress = firmargs.InternetAddress
                obKeyFieldAcountNbr.SearchKeywordCount = firmargs.FirmCount

                iAcountNumberFirms = iAcountNumberFirms + firmargs.FirmCount

                AddFirmToList(obKeyFieldAcountNbr, obFirmFields)

                If bHasFirm = False Then
                    obFldInfoMgr.UpdateResultField(FIRM_FIELD_ACCOUNTNUMBER, obKeyFieldAcountNbr.PageNumber, obKeyFieldAcountNbr.SearchKeyword, _
                                                            obKeyFieldAcountNbr.Rectangle, obKeyFieldAcountNbr.SuspectPercentage, obResults)
                    bHasFirm = True
                End If

            End If
        Next

        bHasFirm = False

        'Search for the PhoneNumber
        For Each obKeyFieldPhone As InvoiceFirmKeyField In m_obPhoneFaxList

            ' Phone candidates go through StripPhoneNumber, the single-value form of the helper
            ' used for the owner's phone list.
            sPhone = obFldInfoMgr.StripPhoneNumber(oGlobals, obKeyFieldPhone.SearchKeyword)
            firmargs = New OcrLibFirmEventArgs("", "", sPhone, "", "", "", "")
            OnOcrLibFirm(firmargs)

            If firmargs.FirmID <> DOCUMENT_UNKNOWN_FIRM_PHONE Then
                If firmargs.FirmID <> sOwnerID Then
                    If obFirm.ID = DOCUMENT_UNKNOWN_FIRM_PHONE Then
                        obFirm.ID = firmargs.FirmID
                    End If

                    obKeyFieldPhone.SearchFirm = New OcrFirmInfo
                    obKeyFieldPhone.SearchFirm.ID = firmargs.FirmID
                    obKeyFieldPhone.SearchFirm.Name = firmargs.FirmName
                    obKeyFieldPhone.SearchFirm.VatNumber = firmargs.VATNumber
                    obKeyFieldPhone.SearchFirm.Phone = firmargs.PhoneNumber
                    obKeyFieldPhone.SearchFirm.AccountNumber = firmargs.AccountNumber
                    obKeyFieldPhone.SearchFirm.KvkNumber = firmargs.KvkNumber
                    obKeyFieldPhone.SearchFirm.InternetAddress = firmargs.InternetAddress
                    obKeyFieldPhone.SearchKeywordCount = firmargs.FirmCount

                    iPhoneFirms = iPhoneFirms + firmargs.FirmCount

                    AddFirmToList(obKeyFieldPhone, obFirmFields)

                    If bHasFirm = False Then
                        obFldInfoMgr.UpdateResultField(FIRM_FIELD_PHONE, obKeyFieldPhone.PageNumber, obKeyFieldPhone.SearchKeyword, _
                                                                obKeyFieldPhone.Rectangle, obKeyFieldPhone.SuspectPercentage, obResults)
                        bHasFirm = True
                    End If
                End If
            End If

        Next

        bHasFirm = False

        'Search for the kvk

        For Each obKeyFieldKvkFirm As InvoiceFirmKeyField In m_obKvkNumberList

            ' Kvk and internet keywords are passed unstripped, because CreateFirmDateInfo has
            ' already run them through CleanupLine when it built the key field.
            sKvkNumber = obKeyFieldKvkFirm.SearchKeyword

            firmargs = New OcrLibFirmEventArgs("", "", "", "", "", sKvkNumber, "")
            OnOcrLibFirm(firmargs)

            If firmargs.FirmID <> DOCUMENT_UNKNOWN_FIRM_KVK Then
                If firmargs.FirmID <> sOwnerID Then
                    If obFirm.ID = DOCUMENT_UNKNOWN_FIRM_KVK Then
                        obFirm.ID = firmargs.FirmID
                    End If

                    obKeyFieldKvkFirm.SearchFirm = New OcrFirmInfo
                    obKeyFieldKvkFirm.SearchFirm.ID = firmargs.FirmID
                    obKeyFieldKvkFirm.SearchFirm.Name = firmargs.FirmName
                    obKeyFieldKvkFirm.SearchFirm.VatNumber = firmargs.VATNumber
                    obKeyFieldKvkFirm.SearchFirm.Phone = firmargs.PhoneNumber
                    obKeyFieldKvkFirm.SearchFirm.AccountNumber = firmargs.AccountNumber
                    obKeyFieldKvkFirm.SearchFirm.KvkNumber = firmargs.KvkNumber
                    obKeyFieldKvkFirm.SearchFirm.InternetAddress = firmargs.InternetAddress
                    obKeyFieldKvkFirm.SearchKeywordCount = firmargs.FirmCount

                    iKvkFirms = iKvkFirms + firmargs.FirmCount

                    AddFirmToList(obKeyFieldKvkFirm, obFirmFields)

                    If bHasFirm = False Then
                        obFldInfoMgr.UpdateResultField(FIRM_FIELD_KVK_NUMBER, obKeyFieldKvkFirm.PageNumber, obKeyFieldKvkFirm.SearchKeyword, _
                                                                obKeyFieldKvkFirm.Rectangle, obKeyFieldKvkFirm.SuspectPercentage, obResults)
                        bHasFirm = True
                    End If

                End If
            End If

        Next
        bHasFirm = False

        ' Search for Internet Address
        For Each obKeyFieldInternetFirm As InvoiceFirmKeyField In m_obInternetList

            sInternetAddress = obKeyFieldInternetFirm.SearchKeyword

            firmargs = New OcrLibFirmEventArgs("", "", "", "", "", "", sInternetAddress)
            OnOcrLibFirm(firmargs)

            If firmargs.FirmID <> DOCUMENT_UNKNOWN_FIRM_INTERNET Then
                If firmargs.FirmID <> sOwnerID Then
                    If obFirm.ID = DOCUMENT_UNKNOWN_FIRM_INTERNET Then
                        obFirm.ID = firmargs.FirmID
                    End If

                    obKeyFieldInternetFirm.SearchFirm = New OcrFirmInfo
                    obKeyFieldInternetFirm.SearchFirm.ID = firmargs.FirmID
                    obKeyFieldInternetFirm.SearchFirm.Name = firmargs.FirmName
                    obKeyFieldInternetFirm.SearchFirm.VatNumber = firmargs.VATNumber
                    obKeyFieldInternetFirm.SearchFirm.Phone = firmargs.PhoneNumber
                    obKeyFieldInternetFirm.SearchFirm.AccountNumber = firmargs.AccountNumber
                    obKeyFieldInternetFirm.SearchFirm.KvkNumber = firmargs.KvkNumber
                    obKeyFieldInternetFirm.SearchFirm.InternetAddress = firmargs.InternetAddress
                    obKeyFieldInternetFirm.SearchKeywordCount = firmargs.FirmCount

                    iWebFirms = iWebFirms + firmargs.FirmCount

                    AddFirmToList(obKeyFieldInternetFirm, obFirmFields)

                    If bHasFirm = False Then
                        obFldInfoMgr.UpdateResultField(FIRM_FIELD_INTERNETADDRESS, obKeyFieldInternetFirm.PageNumber, obKeyFieldInternetFirm.SearchKeyword, _
                                                                obKeyFieldInternetFirm.Rectangle, obKeyFieldInternetFirm.SuspectPercentage, obResults)
                        bHasFirm = True
                    End If
                End If
            End If

        Next


        ' Selection order: a Kvk match wins first, then an internet match. VAT, account and phone
        ' follow, and each alone is trusted only when the other two of these three found nothing;
        ' combinations need the same firm in two lists. For example, with VAT count 1, phone count
        ' 2 and account count 0, the checks at 405, 413, 422 and 431 fail. The check at 438 then
        ' returns the phone field's firm only if some phone and VAT field resolved to the same
        ' firm id.
        If iKvkFirms <> 0 Then
            obFirm = GetFirmField(m_obKvkNumberList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If

        If iWebFirms <> 0 Then
            obFirm = GetFirmField(m_obInternetList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If


        ' The counts are sums of FirmCount over kept matches, so a kind counts as present only if
        ' at least one of its key fields resolved to a non-owner firm.
        If iinvoiceFirms <> 0 AndAlso iPhoneFirms = 0 AndAlso iAcountNumberFirms = 0 Then

            obFirm = GetFirmField(m_obVATNbrList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If

        If iinvoiceFirms = 0 AndAlso iAcountNumberFirms <> 0 AndAlso iPhoneFirms = 0 Then

            obFirm = GetFirmField(m_obAccountNbrList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If


        If iinvoiceFirms = 0 AndAlso iAcountNumberFirms = 0 AndAlso iPhoneFirms <> 0 Then

            obFirm = GetFirmField(m_obPhoneFaxList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If


        If iinvoiceFirms <> 0 AndAlso iAcountNumberFirms <> 0 AndAlso iPhoneFirms = 0 Then
            obFirm = GetFirmField(m_obVATNbrList, m_obAccountNbrList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If

        If iinvoiceFirms <> 0 AndAlso iAcountNumberFirms = 0 AndAlso iPhoneFirms <> 0 Then
            obFirm = GetFirmField(m_obVATNbrList, m_obPhoneFaxList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If

        If iinvoiceFirms = 0 AndAlso iAcountNumberFirms <> 0 AndAlso iPhoneFirms <> 0 Then
            obFirm = GetFirmField(m_obAccountNbrList, m_obPhoneFaxList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If

        ' When all three kinds have matches, the pairs are tried in the order VAT with account,
        ' VAT with phone, then account with phone, and the first agreeing pair wins.
        If iinvoiceFirms <> 0 AndAlso iAcountNumberFirms <> 0 AndAlso iPhoneFirms <> 0 Then
            obFirm = GetFirmField(m_obVATNbrList, m_obAccountNbrList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If

            obFirm = GetFirmField(m_obVATNbrList, m_obPhoneFaxList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If

            obFirm = GetFirmField(m_obAccountNbrList, m_obPhoneFaxList, sOwnerID)
            If Not obFirm Is Nothing Then
                GoTo Evaluate
            End If
        End If

        ' Reached when no rule produced a firm, including when nothing on the page resolved at
        ' all.
        obFirm = New OcrFirmInfo
        obFirm.ID = DOCUMENT_UNKNOWN_FIRM
        obFirm.Name = DOCUMENT_UNKNOWN_FIRMNAME

' Every path arrives here with obFirm set, either by GetFirmField, which also sets its suspect
' percentage, or by the unknown-firm fallback.
Evaluate:

        obFldInfoMgr.UpdateResultField(INFO_FIELD_FIRMID, obFirm.ID, obFirm.m_iSuspectPercentage, obResults)
        obFldInfoMgr.UpdateResultField(INFO_FIELD_FIRMNAME, obFirm.Name, obFirm.m_iSuspectPercentage, obResults)

        'loop through collection of vatNumber
        Dim strVatNumberList As String = ""
        ' The candidate list is joined with "|" only between items, and colons are removed from
        ' each keyword. For example, keywords "A:1" and "B2" give "A1|B2", and an empty list gives
        ' "".
        For i As Integer = 0 To m_obVATNbrList.Count - 1 Step 1
            Dim ch = If(i + 1 < m_obVATNbrList.Count, "|", "")
            strVatNumberList += m_obVATNbrList(i).SearchKeyword.Replace(":", "") + ch
        Next
        obFldInfoMgr.UpdateResultField(INFO_FIELD_VATNumber, strVatNumberList, 0, obResults)

        'loop through collection of phone
        Dim strPhoneList As String = ""
        For i As Integer = 0 To m_obPhoneFaxList.Count - 1 Step 1
            Dim ch = If(i + 1 < m_obPhoneFaxList.Count, "|", "")
            strPhoneList += m_obPhoneFaxList(i).SearchKeyword.Replace(":", "") + ch
        Next
        obFldInfoMgr.UpdateResultField(INFO_FIELD_Phone, strPhoneList, 0, obResults)

        'loop through collection of account
        Dim strAccountList As String = ""
        For i As Integer = 0 To m_obAccountNbrList.Count - 1 Step 1
            Dim ch = If(i + 1 < m_obAccountNbrList.Count, "|", "")
            strAccountList += m_obAccountNbrList(i).SearchKeyword.Replace(":", "") + ch
        Next
        obFldInfoMgr.UpdateResultField(INFO_FIELD_AccountNumber, strAccountList, 0, obResults)
        'loop through collection of kvkNumber
        Dim strKvkNumberList As String = ""
        For i As Integer = 0 To m_obKvkNumberList.Count - 1 Step 1
            Dim ch = If(i + 1 < m_obKvkNumberList.Count, "|", "")
            strKvkNumberList += m_obKvkNumberList(i).SearchKeyword.Replace(":", "") + ch
        Next
        obFldInfoMgr.UpdateResultField(INFO_FIELD_KVK_NUMBER, strKvkNumberList, 0, obResults)

        'loop through collection of internet addresses
        Dim strInternetList As String = ""
        For i As Integer = 0 To m_obInternetList.Count - 1 Step 1
            Dim ch = If(i + 1 < m_obInternetList.Count, "|", "")
            strInternetList += m_obInternetList(i).SearchKeyword.Replace(":", "") + ch
        Next
        obFldInfoMgr.UpdateResultField(INFO_FIELD_INTERNETADDRESS, strInternetList, 0, obResults)

        Return obFirm

    End Function

    ''' <summary>
    ''' Adds the key field only when the collection's FindFirmId lookup returns Nothing for it, so
    ''' each firm is listed at most once.
    ''' </summary>
    Private Sub AddFirmToList(ByVal obFld As InvoiceFirmKeyField, ByRef obFirmList As InvoiceFirmKeyFieldCollection)
        If obFirmList.FindFirmId(obFld) Is Nothing Then
            obFirmList.Add(obFld)
        End If
    End Sub


    ''' <summary>
    ''' Maps a document language to the culture used for parsing dates. Finnish and unlisted
    ''' languages use en-US, Danish shares nl-NL with Dutch, and Spanish uses the neutral "es"
    ''' culture. bUserOverride is passed to CultureInfo, where True lets the current user's regional
    ''' settings override the culture's defaults.
    ''' </summary>
    Public Function GetCultureInfo(ByVal lang As DocumentLanguage, ByVal bUserOverride As Boolean) As CultureInfo
        Select Case lang
            Case DocumentLanguage.LanguageEnglish
                Return New CultureInfo("en-US", bUserOverride)
            Case DocumentLanguage.LanguageFINNISH
                Return New CultureInfo("en-US", bUserOverride)
            Case DocumentLanguage.LanguageEnglishGB
                Return New CultureInfo("en-GB", bUserOverride)
            Case DocumentLanguage.LanguageDanish, DocumentLanguage.Languagedutch
                Return New CultureInfo("nl-NL", bUserOverride)
            Case DocumentLanguage.LanguageFrench
                Return New CultureInfo("fr-FR", bUserOverride)
            Case DocumentLanguage.LanguageGerman
                Return New CultureInfo("de-DE", bUserOverride)
            Case DocumentLanguage.LanguageItalian
                Return New CultureInfo("it-IT", bUserOverride)
            Case DocumentLanguage.LanguageNorwegian
                Return New CultureInfo("nb-NO", bUserOverride)
            Case DocumentLanguage.LanguagePortuguese
                Return New CultureInfo("pt-PT", bUserOverride)
            Case DocumentLanguage.LanguageSpanish
                Return New CultureInfo("es", bUserOverride)
            Case DocumentLanguage.LanguageSwedish
                Return New CultureInfo("sv-SE", bUserOverride)
            Case Else
                Return New CultureInfo("en-US", bUserOverride)
        End Select

    End Function

    ''' <summary>
    ''' Chooses the invoice date and due date from m_obInvoiceDates and writes them to both
    ''' m_obFirmTemplate and the results. m_obFirmTemplate must already be set by PopulateFirmInfo.
    ''' An entry's strDateType picks the first invoice-typed and the first due-typed entries; when a
    ''' type is missing, the order and value of the entries decide.
    ''' </summary>
    Private Sub PopulateInvoiceDates(ByRef obResults As OcrEngineProcessingResults, _
                                    ByVal obLanguage As DocumentLanguage)
        Dim obFefFldInfoMgr As New OcrFieldMgr
        Dim obDBUtil As New DbUtil
        Dim i As Integer


        'Format the Date Result by removing spaces
        If m_obInvoiceDates.Count <> 0 Then
            For iFldIndex As Integer = 0 To m_obInvoiceDates.Count - 1 Step 1
                ' Spaces are removed only from keywords that OcrFieldMgr.IsNumeric accepts with
                ' the argument 70; for example, "12 03" becomes "1203" before it is parsed.
                If obFefFldInfoMgr.IsNumeric(m_obInvoiceDates(iFldIndex).SearchKeyword, 70) Then
                    m_obInvoiceDates(iFldIndex).SearchKeyword = m_obInvoiceDates(iFldIndex).SearchKeyword.Replace(" ", "")
                End If
            Next
        End If

        ' With no candidates, both date fields keep their empty seeded values.
        If m_obInvoiceDates.Count = 0 Then
            Return
        End If
        ' Passing False makes parsing follow the culture's defaults rather than the machine user's
        ' settings.
        Dim oDateCulture As CultureInfo = GetCultureInfo(obLanguage, False)



        Dim InvoiceDateIndex As Integer = 0
        Dim DueDateIndex As Integer = 0

        ' A single candidate is always taken as the invoice date, whatever its strDateType, and no
        ' due date is set.
        If m_obInvoiceDates.Count = 1 Then
            Dim value As Date = obDBUtil.GetValueDate(m_obInvoiceDates(InvoiceDateIndex).SearchKeyword, oDateCulture)
            m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT, value)
            obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
        ElseIf m_obInvoiceDates.Count > 1 Then
            ' For a Date, Nothing compares equal to Date.MinValue, so the "= Nothing" tests below
            ' keep only the first entry of each type. If a parse gives MinValue, a later entry of
            ' the same type gets its turn.
            Dim d1 As Date = Date.MinValue
            Dim d2 As Date = Date.MinValue
            For i = 0 To m_obInvoiceDates.Count - 1 Step 1
                If m_obInvoiceDates(i).strDateType = CST_INVOICE_DATE_TEXT AndAlso d1 = Nothing Then
                    d1 = obDBUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, oDateCulture)
                    InvoiceDateIndex = i
                End If
                If m_obInvoiceDates(i).strDateType = CST_DUE_DATE_TEXT AndAlso d2 = Nothing Then
                    d2 = obDBUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, oDateCulture)
                    DueDateIndex = i
                End If
            Next

            ' Both an invoice-typed and a due-typed entry were found.
            If d1 <> Date.MinValue AndAlso d2 <> Date.MinValue Then
                ' Only LanguageEnglish, not LanguageEnglishGB, gets the plausibility test: the due
                ' date must fall on or after the invoice date and less than one month later. If
                ' en-US parsing fails that test, both keywords are reparsed with fr-FR, which
                ' reads day before month, and the same test is applied again.
                If obLanguage = DocumentLanguage.LanguageEnglish Then
                    If d2 < d1.AddMonths(1) AndAlso d2 >= d1 Then
                        m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT, d1)
                        obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
                        m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT, d2)
                        obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                    Else
                        Dim oDateCultureFR As CultureInfo = GetCultureInfo(DocumentLanguage.LanguageFrench, False)
                        Dim valuefrInvoice As Date = obDBUtil.GetValueDate(m_obInvoiceDates(InvoiceDateIndex).SearchKeyword, oDateCultureFR)
                        Dim valuefrDuedate As Date = obDBUtil.GetValueDate(m_obInvoiceDates(DueDateIndex).SearchKeyword, oDateCultureFR)
                        If valuefrDuedate < valuefrInvoice.AddMonths(1) AndAlso valuefrDuedate >= valuefrInvoice Then
                            m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT, valuefrInvoice)
                            obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
                            m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT_FR, valuefrDuedate)
                            obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                        Else
                            ' If neither reading is plausible, the en-US invoice date is still
                            ' written, and the due date is written only if it does not precede the
                            ' invoice date.
                            m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT_NL, d1)
                            obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
                            If d2 >= d1 Then
                                m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT_FR, d2)
                                obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                            End If
                        End If
                    End If
                Else
                    ' For other languages, the invoice date is always written and the due date
                    ' only when it is not earlier than the invoice date.
                    m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT_FR, d1)
                    obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
                    If d2 >= d1 Then
                        m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT, d2)
                        obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                    End If
                End If
                ' Returning here skips the shared tail at the end, which only serves the cases
                ' where one or both types were missing.
                Return
            ElseIf d1 = Date.MinValue AndAlso d2 <> Date.MinValue Then

                ' Only a due-typed entry was found, and InvoiceDateIndex is still 0. If the due
                ' date is not the first entry, entry 0 is used as the invoice date; otherwise
                ' entry 1 is used. For example, with the due date at index 2 the invoice date
                ' comes from index 0, and with the due date at index 0 it comes from index 1,
                ' which exists because Count is above 1.
                If DueDateIndex <> 0 Then
                    d1 = obDBUtil.GetValueDate(m_obInvoiceDates(InvoiceDateIndex).SearchKeyword, oDateCulture)
                    m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT_FR, d1)
                    obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
                    If d2 >= d1 Then
                        m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT, d2)
                        obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                    End If
                Else
                    d1 = obDBUtil.GetValueDate(m_obInvoiceDates(1).SearchKeyword, oDateCulture)
                    m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT_FR, d1)
                    obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(1).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(1).Rectangle, m_obInvoiceDates(1).SuspectPercentage, obResults)
                    If d2 >= d1 Then
                        m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT_FR, d2)
                        obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                    End If
                End If
                Return

            ElseIf d1 <> Date.MinValue AndAlso d2 = Date.MinValue Then
                ' Only an invoice-typed entry was found. The due date starts as entry 1 when the
                ' invoice date is entry 0, and otherwise as entry 0. Later entries then replace it
                ' whenever they parse to a later date, so it ends as the latest date after the
                ' starting index.
                If InvoiceDateIndex = 0 Then
                    d2 = obDBUtil.GetValueDate(m_obInvoiceDates(1).SearchKeyword, oDateCulture)
                    DueDateIndex = 1
                Else
                    d2 = obDBUtil.GetValueDate(m_obInvoiceDates(DueDateIndex).SearchKeyword, oDateCulture)
                End If
                ' Example: with the invoice date at index 0 and four entries, d2 starts at entry 1
                ' and ends as the latest of entries 1 to 3.
                For i = 0 To m_obInvoiceDates.Count - 1 Step 1
                    If InvoiceDateIndex <> i Then
                        If i > DueDateIndex Then
                            If d2 < obDBUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, oDateCulture) Then
                                d2 = obDBUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, oDateCulture)
                                DueDateIndex = i
                            End If
                        End If
                    End If
                Next
            Else
                ' No entry is typed: entry 0 is taken as the invoice date and the latest of
                ' entries 1 onward as the due date.
                d1 = obDBUtil.GetValueDate(m_obInvoiceDates(InvoiceDateIndex).SearchKeyword, oDateCulture)
                d2 = obDBUtil.GetValueDate(m_obInvoiceDates(1).SearchKeyword, oDateCulture)
                DueDateIndex = 1
                For i = 2 To m_obInvoiceDates.Count - 1 Step 1
                    If d2 < obDBUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, oDateCulture) Then
                        d2 = obDBUtil.GetValueDate(m_obInvoiceDates(i).SearchKeyword, oDateCulture)
                        DueDateIndex = i
                    End If
                Next
            End If

            ' Shared tail for the two guessing cases: both dates are written when the due date is
            ' not earlier; otherwise only the invoice date is written.
            If d2 >= d1 Then
                m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT_NL, d1)
                obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
                If DueDateIndex <> 0 OrElse InvoiceDateIndex <> 0 Then
                    m_obFirmTemplate.m_strDueDate = String.Format(CST_DATE_FORMAT_GER, d2)
                    obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_DUEDATE, m_obInvoiceDates(DueDateIndex).PageNumber, m_obFirmTemplate.m_strDueDate, m_obInvoiceDates(DueDateIndex).Rectangle, m_obInvoiceDates(DueDateIndex).SuspectPercentage, obResults)
                End If
            Else
                m_obFirmTemplate.m_strInvoiceDate = String.Format(CST_DATE_FORMAT_OCR, d1)
                obFefFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICEDATE, m_obInvoiceDates(InvoiceDateIndex).PageNumber, m_obFirmTemplate.m_strInvoiceDate, m_obInvoiceDates(InvoiceDateIndex).Rectangle, m_obInvoiceDates(InvoiceDateIndex).SuspectPercentage, obResults)
            End If
        End If

    End Sub


    ''' <summary>
    ''' Finds a firm confirmed by two kinds of key field. For each eligible field in the first list
    ''' (count above zero and firm not the owner), it looks for a field in the second list with a
    ''' count above zero and the same firm id. It returns the second field's SearchFirm, stamped
    ''' with the owner id and that field's suspect percentage, or Nothing if no pair matches.
    ''' </summary>
    Private Function GetFirmField(ByVal obResults1 As InvoiceFirmKeyFieldCollection, ByVal obResults2 As InvoiceFirmKeyFieldCollection, ByVal sOwnerID As String) As OcrFirmInfo
        Dim obFirm As InvoiceFirmKeyField

        'loop through collection of firms has invoice number
        For Each obFirm In obResults1
            ' AndAlso short-circuits, so SearchFirm is only read on fields whose count is above
            ' zero, which are the fields PopulateFirmInfo gave a firm.
            If obFirm.SearchKeywordCount > 0 AndAlso obFirm.SearchFirm.ID <> sOwnerID Then
                'loop through collection of firms has phone/fax number
                For Each obFirm2 As InvoiceFirmKeyField In obResults2
                    If obFirm2.SearchKeywordCount > 0 AndAlso obFirm.SearchFirm.ID = obFirm2.SearchFirm.ID Then
                        obFirm2.SearchFirm.OwnerID = sOwnerID
                        obFirm2.SearchFirm.m_iSuspectPercentage = obFirm2.SuspectPercentage
                        Return obFirm2.SearchFirm
                    End If
                Next
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the firm of the first field, in page-line order, whose count is above zero and whose
    ''' firm is not the owner; it stamps that firm with the owner id and the field's suspect
    ''' percentage, and returns Nothing if there is none.
    ''' </summary>
    Private Function GetFirmField(ByVal obResults As InvoiceFirmKeyFieldCollection, ByVal sOwnerID As String) As OcrFirmInfo
        Dim obFirm As InvoiceFirmKeyField

        'loop through collection of firms has invoice number
        For Each obFirm In obResults
            If obFirm.SearchKeywordCount > 0 AndAlso obFirm.SearchFirm.ID <> sOwnerID Then
                obFirm.SearchFirm.OwnerID = sOwnerID
                obFirm.SearchFirm.m_iSuspectPercentage = obFirm.SuspectPercentage
                Return obFirm.SearchFirm
            End If
        Next

        Return Nothing

    End Function


    ''' <summary>
    ''' Collects the firm key fields and the invoice dates found on the page
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateFirmDateInfo(ByRef oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obPage As OcrEngineDocumentPage, ByVal bOnlyFirm As Boolean)

        ' Any exception ends the whole scan; it is traced, and the lists keep whatever was
        ' collected up to that point.
        Try
            Dim obFldInfoMgr As New OcrFieldMgr

            'Vat Invoice Number Phone
            'Invoice Date Invoice Number Phone Fax Website Company Nr VatNbr
            Dim bCurResult As Boolean
            Dim bIsInvoiceDate As Boolean = False
            Dim idx As Integer
            Dim l As OcrEngineRecognizedLine
            Dim i As Integer
            Dim iTopTrans As Integer
            Dim iBottomTrans As Integer
            Dim iTopAmt As Integer
            Dim iBottomAmt As Integer
            Dim iPrevCurrencyY As Integer

            ' Key fields are taken only from lines outside a vertical band that runs from iTopAmt
            ' to iBottomAmt. The bottom is the smaller of the transfer-form top and the amounts
            ' bottom, so with no transfer form (top 0) it starts at 0 and the fallback below
            ' applies.
            iTopTrans = obPage.RecognizedTransferFormRectangle.Y
            iBottomTrans = obPage.RecognizedTransferFormRectangle.Bottom
            iTopAmt = obPage.RecognizedAmountsRectangle.Y

            iBottomAmt = If(iTopTrans < obPage.RecognizedAmountsRectangle.Bottom, iTopTrans, obPage.RecognizedAmountsRectangle.Bottom)
            oGlobals.Pagewidth = obPage.RecognizedRectangle.Width

            ' When a transfer form exists, GetPrevCurrencyY can move the band bottom further up,
            ' to the value it returns.
            If iTopTrans <> 0 Then
                iPrevCurrencyY = obFldInfoMgr.GetPrevCurrencyY(oGlobals, iTopTrans)
                iBottomAmt = If(iPrevCurrencyY < iBottomAmt, iPrevCurrencyY, iBottomAmt)

            End If

            If iBottomAmt = 0 Then

                ' Fallback bottom: 75% of the last line's bottom, unless the amounts rectangle
                ' ends above that. For example, with the last line's bottom at 2000 the limit is
                ' 1500, so an amounts bottom of 1800 gives 1500 and one of 1200 gives 1200.
                If obPage.RecognizedAmountsRectangle.Bottom >= obPage.Lines(obPage.Lines.Count - 1).RecognizedRectangle.Bottom * 0.75 Then
                    iBottomAmt = Convert.ToInt32(obPage.Lines(obPage.Lines.Count - 1).RecognizedRectangle.Bottom * 0.75)
                Else
                    iBottomAmt = obPage.RecognizedAmountsRectangle.Bottom
                End If

            End If

            ' The band top is pushed down to at least 50% of the page height on wide or square
            ' pages and 60% on tall pages. For example, with a height of 3000, a tall page and an
            ' amounts top of 1200, iTopAmt becomes 1800.
            If obPage.RecognizedRectangle.Height <= obPage.RecognizedRectangle.Width Then
                If iTopAmt <= obPage.RecognizedRectangle.Height * 0.5 Then
                    iTopAmt = Convert.ToInt32(obPage.RecognizedRectangle.Height * 0.5)
                End If
            Else
                If iTopAmt <= obPage.RecognizedRectangle.Height * 0.6 Then
                    iTopAmt = Convert.ToInt32(obPage.RecognizedRectangle.Height * 0.6)
                End If

            End If


            For i = 0 To obPage.Lines.Count - 1 Step 1
                l = obPage.Lines(i)

                ' idx runs over 0 to 8 and is matched against OcrKeyFieldType values. Each pass
                ' works on a clone of the matching list, adds to the clone, and then replaces the
                ' field with a fresh clone of it.
                For idx = 0 To 8
                    Dim obResults As InvoiceFirmKeyFieldCollection = Nothing
                    Dim bCompare As Boolean = True
                    Dim strFieldName As String = ""
                    bIsInvoiceDate = False

                    Select Case idx
                        Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                            strFieldName = CST_PHONEFAX_TEXT
                            obResults = CloneFirmKeyfields(m_obPhoneFaxList)
                            ' Phone, VAT, account, internet and Kvk values are only read from
                            ' lines outside the amount band.
                            bCompare = l.RecognizedRectangle.Y < iTopAmt OrElse l.RecognizedRectangle.Y > iBottomAmt
                        Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                            strFieldName = CST_VAT_NUMBER_TEXT
                            obResults = CloneFirmKeyfields(m_obVATNbrList)
                            bCompare = l.RecognizedRectangle.Y < iTopAmt OrElse l.RecognizedRectangle.Y > iBottomAmt
                        Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                            strFieldName = CST_ACCOUNTNUMBER_TEXT
                            obResults = CloneFirmKeyfields(m_obAccountNbrList)
                            bCompare = l.RecognizedRectangle.Y < iTopAmt OrElse l.RecognizedRectangle.Y > iBottomAmt
                        Case InvoiceFirmKeyField.OcrKeyFieldType.InvoiceDate
                            strFieldName = CST_INVOICE_DATE_TEXT
                            bIsInvoiceDate = True
                            obResults = CloneFirmKeyfields(m_obInvoiceDates)
                            ' Dates use the table rectangle instead of the amount band. bOnlyFirm
                            ' turns off the ordinary search outside the table, which leaves only
                            ' the in-table search in the ElseIf below.
                            bCompare = l.RecognizedRectangle.Y < obPage.RecognizedTableRectangle.Top OrElse l.RecognizedRectangle.Y > obPage.RecognizedTableRectangle.Bottom
                            If bCompare Then
                                If bOnlyFirm Then
                                    bCompare = False
                                End If
                            End If
                        Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                            strFieldName = CST_INTERNET_ADDRESS_TEXT
                            obResults = CloneFirmKeyfields(m_obInternetList)
                            bCompare = l.RecognizedRectangle.Y < iTopAmt OrElse l.RecognizedRectangle.Y > iBottomAmt
                        Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                            strFieldName = CST_KVK_NUMBER_TEXT
                            obResults = CloneFirmKeyfields(m_obKvkNumberList)
                            bCompare = l.RecognizedRectangle.Y < iTopAmt OrElse l.RecognizedRectangle.Y > iBottomAmt
                    End Select

                    If bCompare Then
                        Dim iWord As Integer
                        For iWord = 0 To l.Words.Count - 1
                            Dim iTargetIndex As Integer = iWord
                            Dim obResult As OcrFirmInfo = New OcrFirmInfo
                            ' GetFormatValue fills obResult and uses iTargetIndex both ways: -1
                            ' ends the word scan for this line, and any other value makes the scan
                            ' continue at the word after it, because the For loop then adds 1 to
                            ' iWord. For example, a returned 4 means word 5 is examined next.
                            If obFldInfoMgr.GetFormatValue(oGlobals, obLanguage, obPage.Lines, i, iWord, strFieldName, False, False, obResult, iTargetIndex) Then
                                ' Dates skip CompareKeyFields; other kinds are kept only if they
                                ' are not one of the owner's values and not already in the list.
                                bCurResult = (bIsInvoiceDate OrElse CompareKeyFields(oGlobals, strFieldName, obResult.m_sKeyword, obResults))
                                If bCurResult Then
                                    Dim obFirmKeyField As New InvoiceFirmKeyField(idx)
                                    obFirmKeyField.Rectangle = obResult.m_rcKeyword
                                    obFirmKeyField.SearchKeyword = obFldInfoMgr.CleanupLine(oGlobals, strFieldName, obResult.m_sKeyword)
                                    obFirmKeyField.SuspectPercentage = obResult.m_iSuspectPercentage
                                    ' A date whose keyword rectangle lies strictly inside the
                                    ' table is skipped when a date is already held, so dates found
                                    ' in the table only count when nothing else was found.
                                    If strFieldName.ToLower = CST_INVOICE_DATE_TEXT Then
                                        obFirmKeyField.strDateType = obResult.m_strKeyword_InvoiceDate
                                        If obResult.m_rcKeyword.Y > obPage.RecognizedTableRectangle.Top AndAlso obResult.m_rcKeyword.Y < obPage.RecognizedTableRectangle.Bottom Then
                                            If m_obInvoiceDates.Count > 0 Then
                                                Continue For
                                            End If
                                        End If
                                    End If
                                    obResults.Add(obFirmKeyField)

                                    ' The updated clone replaces the field right away, so later
                                    ' lines see this addition through CompareKeyFields' duplicate
                                    ' check.
                                    Select Case idx
                                        Case InvoiceFirmKeyField.OcrKeyFieldType.PhoneFax
                                            m_obPhoneFaxList = CloneFirmKeyfields(obResults)
                                        Case InvoiceFirmKeyField.OcrKeyFieldType.VATNumber
                                            m_obVATNbrList = CloneFirmKeyfields(obResults)
                                        Case InvoiceFirmKeyField.OcrKeyFieldType.AccountNumber
                                            m_obAccountNbrList = CloneFirmKeyfields(obResults)
                                        Case InvoiceFirmKeyField.OcrKeyFieldType.InvoiceDate
                                            m_obInvoiceDates = CloneFirmKeyfields(obResults)
                                        Case InvoiceFirmKeyField.OcrKeyFieldType.InternetAddress
                                            m_obInternetList = CloneFirmKeyfields(obResults)
                                        Case InvoiceFirmKeyField.OcrKeyFieldType.KvkNumber
                                            m_obKvkNumberList = CloneFirmKeyfields(obResults)
                                    End Select

                                    If iTargetIndex = -1 Then
                                        Exit For
                                    Else
                                        iWord = iTargetIndex
                                    End If
                                End If
                            End If
                        Next
                    ElseIf strFieldName = CST_INVOICE_DATE_TEXT AndAlso m_obInvoiceDates.Count = 0 Then
                        Dim iWord As Integer
                        For iWord = 0 To l.Words.Count - 1
                            Dim iTargetIndex As Integer = iWord
                            Dim obResult As OcrFirmInfo = New OcrFirmInfo
                            ' The current date count is passed so the helper knows how many dates
                            ' are already held.
                            If obFldInfoMgr.getDateKeywordValueInTable(oGlobals, obLanguage, obPage.Lines, i, iWord, strFieldName, False, False, True, obResult, iTargetIndex, m_obInvoiceDates.Count) Then
                                bCurResult = (bIsInvoiceDate OrElse CompareKeyFields(oGlobals, strFieldName, obResult.m_sKeyword, obResults))
                                If bCurResult Then
                                    Dim obFirmKeyField As New InvoiceFirmKeyField(idx)
                                    obFirmKeyField.Rectangle = obResult.m_rcKeyword
                                    obFirmKeyField.SearchKeyword = obFldInfoMgr.CleanupLine(oGlobals, strFieldName, obResult.m_sKeyword)
                                    obFirmKeyField.SuspectPercentage = obResult.m_iSuspectPercentage
                                    obFirmKeyField.strDateType = obResult.m_strKeyword_InvoiceDate
                                    obResults.Add(obFirmKeyField)

                                    m_obInvoiceDates = CloneFirmKeyfields(obResults)

                                    If iTargetIndex = -1 Then
                                        Exit For
                                    Else
                                        iWord = iTargetIndex
                                    End If
                                End If
                            End If
                        Next
                    End If

                Next
                'next result field
            Next

        Catch ex As Exception
            System.Diagnostics.Trace.WriteLine(ex.Message, "CreateFirmDateInfo")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new InvoiceFirmKeyField for each entry with the same property values, so adding to
    ''' the returned collection leaves the source unchanged. SearchFirm is assigned as it is, not
    ''' rebuilt.
    ''' </summary>
    Private Function CloneFirmKeyfields(ByVal obColFirmKeyFields As InvoiceFirmKeyFieldCollection) As InvoiceFirmKeyFieldCollection
        Dim obResults = New InvoiceFirmKeyFieldCollection
        Dim obFirmKeyField As InvoiceFirmKeyField
        For Each obField As InvoiceFirmKeyField In obColFirmKeyFields
            obFirmKeyField = New InvoiceFirmKeyField(obField.FieldType)
            obFirmKeyField.PageNumber = obField.PageNumber
            obFirmKeyField.Rectangle = obField.Rectangle
            obFirmKeyField.SearchFirm = obField.SearchFirm
            obFirmKeyField.SearchKeyword = obField.SearchKeyword
            obFirmKeyField.SearchKeywordCount = obField.SearchKeywordCount
            obFirmKeyField.strDateType = obField.strDateType
            obFirmKeyField.SuspectPercentage = obField.SuspectPercentage
            obResults.Add(obFirmKeyField)
        Next

        Return obResults
    End Function
    ''' <summary>
    ''' Compare Strings if they match
    ''' </summary>
    ''' <param name="oGlobals"></param>
    ''' <param name="sFldName"></param>
    ''' <param name="sText"></param>
    ''' <param name="obResults"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CompareKeyFields(ByVal oGlobals As OcrLibGlobals, ByVal sFldName As String, ByVal sText As String, _
                                                       ByRef obResults As InvoiceFirmKeyFieldCollection) As Boolean
        ' Empty text is never accepted as a key field.
        If sText = "" Then Return False

        Dim obFldInfoMgr As New OcrFieldMgr
        Dim arrExcluded As New ArrayList

        Dim i As Integer
        ' The field name is lowercased before matching the constants; a date field name matches no
        ' case, so its exclusion list stays empty.
        Select Case sFldName.ToLower
            Case CST_VAT_NUMBER_TEXT
                ' VAT has a single owner value, which is wrapped in a list; for the other kinds
                ' the owner's own ArrayList is used and is only read.
                arrExcluded.Add(m_sOwnerVatNumber)
            Case CST_PHONEFAX_TEXT
                arrExcluded = m_sOwnerPhoneNumber
            Case CST_ACCOUNTNUMBER_TEXT
                arrExcluded = m_sOwnerAccountNumber
            Case CST_KVK_NUMBER_TEXT
                arrExcluded = m_sOwnerKvkNumbers
            Case CST_INTERNET_ADDRESS_TEXT
                arrExcluded = m_sOwnerInternetAddress
        End Select

        ' sText is normalized with CleanupLine inside this loop, so the duplicate check below sees
        ' the cleaned text only when the exclusion list has entries.
        For i = 0 To arrExcluded.Count - 1
            sText = obFldInfoMgr.CleanupLine(oGlobals, sFldName, sText)

            ' Empty owner entries never exclude anything.
            If arrExcluded(i).ToString <> "" AndAlso arrExcluded(i).ToString = sText Then
                Return False
            End If
        Next


        ' A keyword already in the list is rejected. Stored keywords were passed through
        ' CleanupLine when CreateFirmDateInfo built them.
        For Each obItem As InvoiceFirmKeyField In obResults
            If obItem.SearchKeyword = sText Then
                Return False

            End If

        Next


        Return True


    End Function

    ''' <summary>
    ''' Sets the page width used by the helpers and scans this one page with bNewInvoice set to
    ''' False.
    ''' </summary>
    Private Sub SearchFieldValues(ByRef oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, _
                          ByVal docPage As OcrEngineDocumentPage, ByRef obResults As OcrEngineProcessingResults)

        oGlobals.Pagewidth = docPage.RecognizedRectangle.Width

        SearchFieldValueOnPage(oGlobals, obLanguage, docPage, obResults, False)

    End Sub


    ''' <summary>
    ''' Looks for the invoice number on lines outside both the amount band and the transfer form,
    ''' and for the payment reference on lines outside the amount band. Each search stops once its
    ''' template field is non-empty, so the first hit wins.
    ''' </summary>
    Private Sub SearchFieldValueOnPage(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, _
                                                ByVal obPage As OcrEngineDocumentPage, ByRef obResults As OcrEngineProcessingResults, ByVal bNewInvoice As Boolean)

        Dim obFldInfoMgr As New OcrFieldMgr
        ' True when the firm template carries neither a keyword nor a format for the invoice
        ' number; only then is the page searched for one. The next flag works the same way for the
        ' payment reference.
        Dim bFirmHasInvoiceNumber As Boolean = ((m_obFirmTemplate.m_strKeyword_InvoiceNumber = "") AndAlso (m_obFirmTemplate.m_strFormat_InvoiceNumber = ""))
        Dim bFirmHasPaymentReference As Boolean = ((m_obFirmTemplate.m_strKeyword_PaymentReference = "") AndAlso (m_obFirmTemplate.m_strFormat_PaymentReference = ""))

        Dim idx As Integer
        Dim topTransForm As Integer = obPage.RecognizedTransferFormRectangle.Y
        Dim bottomTransForm As Integer = obPage.RecognizedTransferFormRectangle.Bottom
        Dim topAmount As Integer = obPage.RecognizedAmountsRectangle.Y
        ' Same band bottom as in CreateFirmDateInfo but without its fallback. With no transfer
        ' form (top 0), bottomAmount becomes 0, so every line below the top edge passes the band
        ' test.
        Dim bottomAmount As Integer = If(topTransForm < obPage.RecognizedAmountsRectangle.Bottom, topTransForm, obPage.RecognizedAmountsRectangle.Bottom)

        ' Here the band top is raised only to 40% of the page height. For example, with a height
        ' of 3000, an amounts top of 900 becomes 1200.
        If topAmount <= obPage.RecognizedRectangle.Height * 0.4 Then
            topAmount = Convert.ToInt32(obPage.RecognizedRectangle.Height * 0.4)
        End If
        Dim l As OcrEngineRecognizedLine
        Dim i As Integer
        For i = 0 To obPage.Lines.Count - 1 Step 1
            l = obPage.Lines(i)
            ' The Try is per line, so a failure on one line is traced and the scan goes on with
            ' the next.
            Try
                If l.RecognizedRectangle.Y < topAmount OrElse l.RecognizedRectangle.Y > bottomAmount Then
                    If l.RecognizedRectangle.Y < topTransForm OrElse l.RecognizedRectangle.Y > bottomTransForm Then
                        If (bFirmHasInvoiceNumber AndAlso m_obFirmTemplate.m_strInvoiceNumber = "") Then
                            ' The value written to the result is m_sKeyword, which IsInvoiceNumber
                            ' has already cleaned and uppercased.
                            If IsInvoiceNumber(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then
                                m_obFirmTemplate.m_strInvoiceNumber = m_obFirmTemplate.m_sKeyword.ToUpper
                                'Set the InvoiceNumber-field for the result list
                                obFldInfoMgr.UpdateResultField(FIRM_FIELD_INVOICE_NUMBER, 0, m_obFirmTemplate.m_sKeyword, _
                                                            m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)

                            End If
                        End If
                    End If
                    If bFirmHasPaymentReference AndAlso (m_obFirmTemplate.m_strPaymentReference = "") Then
                        ' getPaymentReference receives the whole line collection rather than the
                        ' current line index, so the band test only decides on which iteration it
                        ' is tried.
                        If IsPaymentReference(oGlobals, obLanguage, obPage.Lines, i, m_obFirmTemplate, False) Then
                            'The end result is stored in the Firminfo
                            m_obFirmTemplate.m_strPaymentReference = m_obFirmTemplate.m_sKeyword
                            'Set the PaymentReference field for the result list
                            obFldInfoMgr.UpdateResultField(FIRM_FIELD_PAYMENT_REFERENCE, 0, m_obFirmTemplate.m_sKeyword, _
                                                        m_obFirmTemplate.m_rcKeyword, m_obFirmTemplate.m_iSuspectPercentage, obResults)
                        End If
                    End If
                End If
            Catch ex As Exception
                Trace.WriteLine(ex.Message, "SearchFieldValueOnPage")
            End Try
        Next


    End Sub

    ''' <summary>
    ''' GetKeywordValue fills the keyword, rectangle and suspect percentage into obFirm, which is
    ''' the firm template passed by reference. The keyword is then cleaned by CleanUpWordAtLast and
    ''' uppercased.
    ''' </summary>
    Private Function IsInvoiceNumber(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, ByRef obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean) As Boolean

        Dim obFldInfoMgr As New OcrFieldMgr

        If obFldInfoMgr.GetKeywordValue(oGlobals, obLanguage, obLines, iCurLine, strINVOICE_NUMBER_TEXT, bFirmSpecific, False, obFirm) Then

            obFirm.m_sKeyword = CleanUpWordAtLast(obFirm.m_sKeyword)
            obFirm.m_sKeyword = obFirm.m_sKeyword.ToUpper()
            Return True

        End If
        Return False
    End Function

    ''' <summary>
    ''' Removes lead-in phrases in English, Dutch, French and German that can precede the reference,
    ''' either by cutting the text a fixed number of characters after an anchor word or by Replace.
    ''' It then lowercases the text and removes dots, colons, percent signs and semicolons. For
    ''' example, "Nr. 12:34%" becomes "nr 1234", which IsInvoiceNumber then uppercases to "NR 1234".
    ''' </summary>
    Private Function CleanUpWordAtLast(ByVal filedResult As String) As String

        Dim strField As String = filedResult

        'Remove the word before : or sigh = coming from blow code 
        If strField.ToLower.Trim.IndexOf("has to be filled in with") <> -1 Then
            Dim startIndex As Integer = strField.ToLower.Trim.IndexOf("correctly")
            strField = strField.Trim.Substring(startIndex + 13)
        End If

        If strField.ToLower.Trim.IndexOf("worden ingevuld met") <> -1 Then
            Dim startIndex As Integer = strField.ToLower.Trim.IndexOf("juiste")
            strField = strField.Trim.Substring(startIndex + 7)
        End If

        If strField.ToLower.Trim.IndexOf("staat het bedrag") <> -1 Then
            Dim startIndex As Integer = strField.ToLower.Trim.IndexOf("betalingskenmerk")
            strField = strField.Trim.Substring(startIndex + 11)
        End If


        If strField.ToLower.Trim.IndexOf("pour le deposer") <> -1 Then
            Dim startIndex As Integer = strField.ToLower.Trim.IndexOf("en banque")
            strField = strField.Trim.Substring(startIndex + 2)
        End If

        If strField.ToLower.Trim.IndexOf("towards payment") <> -1 Then
            Dim endIndex As Integer = strField.ToLower.Trim.IndexOf("transfer")
            strField = strField.Trim.Substring(endIndex + 3)
        End If

        If strField.ToLower.Trim.IndexOf("please state a") <> -1 Then
            Dim endIndex As Integer = strField.ToLower.Trim.IndexOf("no.")
            strField = strField.Replace("please state a", "")
        End If

        If strField.ToLower.Trim.IndexOf("please reference to") <> -1 Then
            strField = strField.Replace("please reference to", "")
        End If

        ' The test is case-insensitive, but String.Replace is case-sensitive, so only the exact
        ' capitalized form shown is removed.
        If strField.ToLower.Trim.IndexOf("bitte bei der zahlung") <> -1 Then
            strField = strField.Replace("Bitte bei der Zahlung", "")
        End If

        If strField.ToLower.Trim.IndexOf("{cleanup-9}") <> -1 Then
            strField = strField.Replace("{cleanup-9-old}", "{cleanup-9-new}")
        End If

        If strField.ToLower.Trim.IndexOf("uw betaling graag vermelden") <> -1 Then
            strField = strField.Replace("uw betaling graag vermelden", "")
        End If

        If strField.ToLower.Trim.IndexOf("{cleanup-11}") <> -1 Then
            strField = strField.ToLower.Replace("{cleanup-11-old}", "")
        End If

        If strField.ToLower.Trim.IndexOf("{cleanup-12}") <> -1 Then
            strField = strField.ToLower.Replace("{cleanup-12-old}", "")
        End If


        'REPLACE . , :
        strField = strField.ToLower.Replace(" num,ro ", " numero ")

        ' The lowercasing on the previous line applies from here on, so the result is always
        ' lowercase.
        strField = strField.Replace(".", "")
        strField = strField.Replace(":", "")

        strField = strField.Trim()
        strField = strField.Replace("%", "")

        ' The text is cut at the first "uuid"; for example, "12345uuidxyz" becomes "12345", and
        ' text starting with it becomes empty.
        If strField.Contains("uuid") Then
            strField = strField.Substring(0, strField.IndexOf("uuid"))
        End If

        strField = strField.Replace(";", "")

        Return strField
    End Function

    ''' <summary>
    ''' obLanguage and iCurLine are not forwarded; the helper decides on its own from the whole line
    ''' collection and fills obFirm.
    ''' </summary>
    Private Function IsPaymentReference(ByVal oGlobals As OcrLibGlobals, ByVal obLanguage As DocumentLanguage, ByVal obLines As OcrEngineRecognizedLineCollection, ByVal iCurLine As Integer, _
                            ByRef obFirm As OcrFirmInfo, ByVal bFirmSpecific As Boolean) As Boolean
        Dim obFldInfoMgr As New OcrFieldMgr

        Return obFldInfoMgr.getPaymentReference(oGlobals, obLines, obFirm, bFirmSpecific)

    End Function



    ''' <summary>
    ''' Reports whether the page is a detailed page and sets bIsHasTransferForm. A page with a
    ''' transfer form is never detailed. Otherwise, the page is detailed when the invoice-reference
    ''' keyword appears in one of the first 17 lines.
    ''' </summary>
    Private Function IsDetailedPage(ByVal oGlobals As OcrLibGlobals, ByVal docPage As OcrEngineDocumentPage, ByRef bIsHasTransferForm As Boolean) As Boolean
        Dim obFldInfoMgr As New OcrFieldMgr
        Dim oDB As New OcrEngineDB
        Dim strValue As String
        Dim bHasInvoiceReference As Boolean = False
        Try
            For i As Integer = 0 To docPage.Lines.Count - 1
                ' HasKeyword returns an empty string when the line lacks the keyword.
                strValue = obFldInfoMgr.HasKeyword(oGlobals, docPage.Lines(i), CST_TEXT_QUERY_FORM)
                ' The flag follows each line in turn: a line without the keyword sets it back to
                ' False. It therefore stays True only if the loop exits early, or if the last line
                ' contains the keyword.
                If strValue = "" Then
                    bIsHasTransferForm = False
                Else
                    bIsHasTransferForm = True
                    ' The scan stops at a keyword line for which NotKeywordExist returns False,
                    ' which leaves the flag True.
                    If Not oDB.NotKeywordExist(oGlobals, CST_TEXT_QUERY_FORM, docPage.Lines(i).RecognizedText, False, True) Then
                        Exit For
                    End If
                End If
            Next
            If bIsHasTransferForm Then Return False

            For i As Integer = 0 To docPage.Lines.Count - 1
                strValue = obFldInfoMgr.HasKeyword(oGlobals, docPage.Lines(i), CST_INVOICE_REFERENCE_TEXT)
                If strValue <> "" Then
                    bHasInvoiceReference = True
                End If
                If bHasInvoiceReference OrElse i > 15 Then
                    Exit For
                End If
            Next
        Catch
        End Try
        ' Any exception in either pass is swallowed; the result is whatever had been found so far,
        ' and the ByRef flag keeps its last value.
        Return bHasInvoiceReference
    End Function


    ''' <summary>
    ''' Produces the language code used to load search formats. Only five languages have a code, and
    ''' every other language, including English GB, gets an empty string.
    ''' </summary>
    Public Function GetLanguageCode(ByVal obLanguage As DocumentLanguage) As String
        Select Case obLanguage
            Case DocumentLanguage.Languagedutch
                Return "NL"
            Case DocumentLanguage.LanguageFrench
                Return "FR"
            Case DocumentLanguage.LanguageGerman
                Return "DE"
            Case DocumentLanguage.LanguageSwedish
                Return "SE"
            Case DocumentLanguage.LanguageEnglish
                Return "US"
            Case Else
                Return ""
        End Select

    End Function

End Class
End Namespace
