Namespace TemplateManagement

    Public Enum OcrFieldType
        IndividualField = 1
        TableColumnField = 2
        TableField = 3
        ImageField = 4
    End Enum

    Public Enum OcrFieldDataType
        Text = 1
        Numeric = 2
        [Decimal] = 3
        Currency = 4
        DateTime = 5
        Image = 6
        MultiLineText = 7
    End Enum

    Public Enum OcrFieldFloatingType
        None = 0
        Vertical = 1
        Horizontal = 2
    End Enum

    ''' <summary>Position relative to the keyword line: -1 above, 0 same, 1 below.</summary>
    Public Enum OcrDocumentKeywordLine
        SameLine = 0
        OnLine = 0
        AboveLine = -1
        UnderLine = 1
    End Enum

    Public Enum OcrDocumentTotalFirstPageType
        No = 0
        Yes = 1
    End Enum

    ''' <summary>Saved to template XML as these numbers.</summary>
    Public Enum DocumentCountry
        Unknown = 0
        NONE = 0
        Netherlands = 1
        Belgium = 2
        Luxembourg = 3
        LUXEMBURG = 3
        France = 4
        Germany = 5
        Sweden = 6
        UnitedKingdom = 7
        UK = 7
        USA = 8
    End Enum

End Namespace

Namespace TemplateManagement
    ''' <summary>Where a template image comes from: ImageFile or ImageStream.</summary>
    Public Enum ImageSourceType
        DiskFile = 0
        Stream = 1
    End Enum
End Namespace
