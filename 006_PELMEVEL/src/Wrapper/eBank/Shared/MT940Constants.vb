Namespace Wrapper.eBank.Shared

    ''' <summary>
    ''' The MT940 lines MT940ProcessorBase looks for (Like patterns over the merged record lines), the
    ''' names it gives them in the name-value tree, and the :61: statement line layout:
    ''' value date YYMMDD, optional entry date MMDD, debit/credit mark (D, C, RD, RC), optional funds
    ''' code, amount with decimal comma, transaction type (N/S/F plus three characters), reference.
    ''' </summary>
    Public NotInheritable Class MT940Constants
        Public Const RECORD As String = "record"

        Public Const ROW_START As String = "*:20:*"
        Public Const ROW_START_NAME As String = "20"
        ' The account line (:25:) and the statement number line (:28:, :28C:) when they hold a
        ' value, and the opening balance (:60F:, :60M:).
        Public Const ROW_33 As String = "*:25:?*"
        Public Const ROW_33_NAME As String = "25"
        Public Const ROW_28 As String = "*:28[:C]*#*"
        Public Const ROW_28_NAME As String = "28"
        Public Const ROW_60 As String = "*:60[FM]:*"
        Public Const ROW_60_NAME As String = "60"
        Public Const ROW_61 As String = "*:61:*"
        Public Const ROW_61_NAME As String = "61"
        Public Const ROW_86 As String = "*:86:*"
        Public Const ROW_86_NAME As String = "86"
        Public Const ROW_62 As String = "*:62?:*"
        Public Const ROW_62_NAME As String = "62"

        Public Const REPEATOR_PARENT_WITH_REMARKS_NAME As String = "remarks"
        Public Const REPEATOR_PARENT_WITH_REMARKS_NAME_CHILD As String = "transaction"

        Public Const REG_EX_SECTION_61 As String = ":61:(\d{6})(\d{4})?(R?[CD])([A-Z])?(\d+[,.]\d*)([NSF][A-Z0-9]{3})?(.*)"
        Public Const REG_EX_SECTION_61_NAME_1_UPDATED As String = "valuedate"
        Public Const REG_EX_SECTION_61_NAME_2_UPDATED As String = "entrydate"
        Public Const REG_EX_SECTION_61_NAME_3_UPDATED As String = "creditdebit"
        Public Const REG_EX_SECTION_61_NAME_4_UPDATED As String = "fundscode"
        Public Const REG_EX_SECTION_61_NAME_5_UPDATED As String = "amount"
        Public Const REG_EX_SECTION_61_NAME_6_UPDATED As String = "transactiontype"
        Public Const REG_EX_SECTION_61_NAME_7_UPDATED As String = "reference"
    End Class

    ''' <summary>
    ''' The statement's account line (:25:) that heads the transactions MatchAndEditProcessor groups
    ''' under it.
    ''' </summary>
    Public NotInheritable Class Line61
        Public Const GROUPING_NAME_TRANSACTION_HEADER As String = MT940Constants.ROW_33_NAME
    End Class

    Partial Public Class Line86
        ''' <summary>
        ''' The group whose children are the :61:/:86: pairs of the statement.
        ''' </summary>
        Public Const GROUPING_NAME_TRANSACTION_REMARKS As String = MT940Constants.REPEATOR_PARENT_WITH_REMARKS_NAME
    End Class

    ''' <summary>
    ''' The side of a value a processor reads or writes from.
    ''' </summary>
    Public Enum Orientation
        Left
        Right
    End Enum

End Namespace

Namespace Wrapper.eBank.Shared.StringProcessors

    Public Enum eProcessingDirection
        Left
    End Enum

    Partial Public Class StringByIndexProcessor
        ''' <summary>
        ''' Keeps the first <paramref name="length"/> characters of the field it acts on, in place.
        ''' </summary>
        Public Sub New(ByVal direction As eProcessingDirection, ByVal length As Integer)
            Dim indexes(length - 1) As String
            For i As Integer = 0 To length - 1
                indexes(i) = i.ToString
            Next
            mIndexes = indexes
        End Sub
    End Class

End Namespace

Namespace Wrapper.eBank

    ''' <summary>
    ''' The bank and format names Manager offers in its Banks and BankFormats lists.
    ''' </summary>
    Public NotInheritable Class Columns
        Public Const ABNAMRO As String = Wrapper.OcrWrapperGlobals.g_sABNAMRO
        Public Const ING As String = Wrapper.OcrWrapperGlobals.g_sING
        Public Const INGVENTURE As String = "ING Venture"
        Public Const POSTBANK As String = Wrapper.OcrWrapperGlobals.g_sPOSTBANK
        Public Const RABOBANK As String = Wrapper.OcrWrapperGlobals.g_sRABOBANK
        Public Const SNS As String = Wrapper.OcrWrapperGlobals.g_sSNS
        Public Const VANLANSCHOT As String = Wrapper.OcrWrapperGlobals.g_sVANLANSCHOT
        Public Const ABNAMROENGLISH As String = "ABNAMRO English"
        Public Const INGINTERNATIONAL As String = "ING International"
        Public Const VANLANSCHOTENGLISH As String = "VanLanschot English"

        Public Const MT940 As String = Wrapper.OcrWrapperGlobals.g_MT940
        Public Const FIXED_COLUMN_ASC As String = Wrapper.OcrWrapperGlobals.g_FIXED_COLUMN_ASC
        Public Const FIXED_COLUMN_TAB As String = Wrapper.OcrWrapperGlobals.g_FIXED_COLUMN_TAB
        Public Const COMMA_SEPARATED_VALUES As String = Wrapper.OcrWrapperGlobals.g_COMMA_SEPARATED_VALUES
        Public Const ALL_FORMATS As String = "All"
    End Class

End Namespace
