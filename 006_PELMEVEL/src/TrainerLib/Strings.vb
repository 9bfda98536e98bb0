Namespace TrainerLib
    ''' <summary>Display names of the trainer's document fields, table columns and data types.</summary>
    Friend NotInheritable Class Strings
        Friend Const DocumentSearchString As String = "Search text"
        Friend Const DocumentTypeString As String = "Document type"
        Friend Const DocumentDateString As String = "Document date"
        Friend Const DueDateString As String = "Due date"
        Friend Const DocumentDetailsString As String = "Details"
        Friend Const DocumentPONumberString As String = "PO number"
        Friend Const DocumentTermsString As String = "Terms"
        Friend Const DocumentShipDateString As String = "Ship date"
        Friend Const DocumentShipViaString As String = "Ship via"
        Friend Const ItemString As String = "Item"
        Friend Const ItemDescriptionString As String = "Description"
        Friend Const DetailsString As String = "Details"
        Friend Const QuantityString As String = "Quantity"
        Friend Const UnitPriceString As String = "Unit price"
        Friend Const DataTypeTextString As String = "Text"
        Friend Const DataTypeDateString As String = "Date"
        Friend Const DataTypeCurrencyString As String = "Currency"
        Friend Const DataTypeDecimalString As String = "Decimal"
        Friend Const DataTypeNumericString As String = "Numeric"
        Friend Const DataTypeMultilineTextString As String = "Multi-line text"
        Friend Const DataTypeImageString As String = "Image"
    End Class
End Namespace
