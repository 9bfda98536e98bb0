Namespace OcrResults

    ''' <summary>
    ''' Data type of a result field. The first seven have the numbers of OcrFieldDataType; the other
    ''' names are the ones the engine files use for the same kinds.
    ''' </summary>
    Public Enum OcrEngineResultFieldDataType
        Text = 1
        [String] = 1
        StringType = 1
        TypeString = 1
        dtString = 1
        ftString = 1
        SU_STRING = 1
        olrftString = 1
        Numeric = 2
        Number = 2
        [Integer] = 2
        Int64 = 2
        TypeInt32 = 2
        WholeNumber = 2
        ftNumeric = 2
        CONFTYPE_NUMBER = 2
        [Decimal] = 3
        [Double] = 3
        Float = 3
        RealType = 3
        TypeDecimal = 3
        CONFTYPE_FLOAT = 3
        Currency = 4
        Amount = 4
        ftCurrency = 4
        DateTime = 5
        TypeDate = 5
        ftDate = 5
        SU_DATE = 5
        Image = 6
        MultiLineText = 7
        OCRDataTypeMemo = 7
        Percentage = 8
        ftPercentage = 8
        CONFTYPE_PERCENTAGE = 8
        Firm = 9
        Article = 10
        RectangleType = 11
    End Enum

    Public Enum SuspectConfidenceLevel
        SUSPECT_STRINGENT = 1
        SUSPECT_NORMAL = 2
        SUSPECT_LENIENT = 3
        SUSPECT_ILLEGIBLE = 4
    End Enum

    ''' <summary>Base of the named result lists (fields, tables): lookup by name, ignoring case.</summary>
    Public MustInherit Class OcrEngineResultObjectCollection

        Friend m_obList As ArrayList = New ArrayList

        Public Function Find(ByVal ObjectName As String) As OcrEngineResultObject
            Dim o As OcrEngineResultObject
            For Each obItem As Object In m_obList
                o = CType(obItem, OcrEngineResultObject)
                If (String.Compare(o.Name, ObjectName, True, Globalization.CultureInfo.InvariantCulture) = 0) Then
                    Return o
                End If
            Next
            Return Nothing
        End Function

    End Class

End Namespace
