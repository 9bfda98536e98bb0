Namespace InvoiceLib

    ''' <summary>Scan document type of a dossier: invoices and delivery notes (as OcrDocumentScanType), then the bank forms.</summary>
    Public Enum DocumentType
        Invoice = 0
        DeliveryNote = 1
        ASN = 10
        ING = 11
        Fortis = 12
        KBC = 13
        Keytrade = 14
        Dexia = 15
        CBC = 16
        Bpost = 17
        Buitenlandse_KBC = 18
        Creditcard_CBC = 19
    End Enum

    ''' <summary>Outcome of one batch document: invoice results, bank XML, or an exception.</summary>
    Public Enum InvoiceLibResult
        Ok = 0
        Bank = 1
        Exception = 2
    End Enum

End Namespace
