' Horizontal alignment choices, with AlignNone as the default zero value.
Namespace MetaData

Public Enum HorizontalAlignmentType
    AlignNone
    AlignLeft
    AlignMiddle
    AlignRight
End Enum

End Namespace
