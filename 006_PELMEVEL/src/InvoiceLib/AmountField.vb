' Holds one amount field's values in logic-free auto-properties: amount text, rectangle, page
' number, count and found flag, plus enums for its kind and sign.
Namespace InvoiceLib
Friend Class AmountField
    Enum OcrAmountFieldType
        Currency
        Percentage
        Numeric
    End Enum

    Enum OcrAmountFieldSign
        Positive = 0
        Negative = 1
    End Enum

    Property Rectangle() As System.Drawing.Rectangle
    Property FieldType() As OcrAmountFieldType
    Property FieldSign() As OcrAmountFieldSign
    Property PageNumber() As Integer
    Property Amount() As String
    Property AmountCount() As Integer
    Property Found() As Boolean
End Class
End Namespace
