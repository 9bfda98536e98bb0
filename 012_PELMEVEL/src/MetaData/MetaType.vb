' Data types the metadata layer can assign to a field.
Namespace MetaData

Public Enum MetaType
    VarChar
    [Char]
    LongVarChar
    [Decimal]
    AutoNumber
    [Integer]
    [Boolean]
    [Date]
    Guid
    Timestamp
End Enum

End Namespace
