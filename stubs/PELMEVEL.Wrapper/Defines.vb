' Stand-in (PELMEVEL.Wrapper): the engine layer's enums and names, with every member name 004/006/010 use.
Namespace Wrapper

    Public Class Defines

        Public Enum DocumentLanguage
            None = 0
            dlUnknown = 0
            Autodetect = 1
            Dutch = 2
            NL = 2
            DutchNL = 2
            DutchNetherlands = 2
            Languagedutch = 2
            dlNetherlands = 2
            English = 3
            EnglishUS = 3
            LanguageEnglish = 3
            dlUnitedStates = 3
            EnglishGB = 4
            EnglishUK = 4
            LanguageEnglishGB = 4
            dlUnitedKingdom = 4
            French = 5
            FR = 5
            LanguageFrench = 5
            dlFrance = 5
            German = 6
            LanguageGerman = 6
            dlGermany = 6
            Italian = 7
            LanguageItalian = 7
            Spanish = 8
            LanguageSpanish = 8
            Portuguese = 9
            Portugese = 9
            LanguagePortuguese = 9
            Swedish = 10
            Swedisch = 10
            LanguageSwedish = 10
            dlSweden = 10
            Danish = 11
            LanguageDanish = 11
            Norwegian = 12
            LanguageNorwegian = 12
            LanguageFINNISH = 13
            Japanese = 14
        End Enum

        Public Enum OcrEngineType
            None = 0
            NotSet = 0
            _UNKNOWN = -1
            Unknown = -1
            FREngine = 1
            TxtEngine = 2
            AdvancedEngine = 3
            FormRecognition = 4
            JETBLUE = 5
            ReadRiteEngine = 6
            TorlatixFineReaderEngine = 7
        End Enum

        Public Enum OcrTextType
            Unknown = 0
            Normal = 1
            otNormal = 1
            Block = 2
        End Enum

        Public Enum OcrDocumentScanType
            Invoice = 0
            DeliveryNote = 1
            Document = 2
            Enhanced = 3
            InvoiceModel_Freeform_Legacy = 4
            Scanning1bit = 5
            TypeFreeForm = 6
            ocrFormScan = 7
        End Enum

        Public Enum OcrDocumentQualityType
            Good = 0
            Normal = 0
            DotMatrix = 1
        End Enum

        Public Enum OCRLibProcessStage
            LoadLibrary
            FindKeywordsOnDocument
            FindFieldsOnPage
            LocateTableRegions
            AddSuccessiveTable
            PopulateDBTable
            PopulateVATTable
            PopulateGLSTable
            PopulateTSTable
            PopulateAccountTable
            PopulateAPIssuableTable
            PopulateSerialTable
        End Enum

        ''' <summary>Service field names as printed on documents (the English name is what is compared).</summary>
        Public NotInheritable Class ServiceTypeString
            Public ReadOnly EnglishName As String
            Private Sub New(ByVal sEnglishName As String)
                EnglishName = sEnglishName
            End Sub
            Public Shared ReadOnly fdBic As New ServiceTypeString("BIC")
            Public Shared ReadOnly fdCreditNoteNumber As New ServiceTypeString("Credit note number")
            Public Shared ReadOnly fdCustomerNumber As New ServiceTypeString("Customer number")
            Public Shared ReadOnly fdDeliveryDate As New ServiceTypeString("Delivery date")
            Public Shared ReadOnly fdFactuurNr As New ServiceTypeString("Factuurnr")
            Public Shared ReadOnly fdFaktuurNummer As New ServiceTypeString("Faktuurnummer")
            Public Shared ReadOnly fdInvoiceDate As New ServiceTypeString("Invoice date")
            Public Shared ReadOnly fdNumber As New ServiceTypeString("Number")
            Public Shared ReadOnly fdPaymentReference As New ServiceTypeString("Payment reference")
            Public Shared ReadOnly fdPoNumber As New ServiceTypeString("PO number")
        End Class

    End Class

End Namespace
