Namespace Engine.eBank.SNS_MT940

    ''' <summary>
    ''' Header lines of the converted SNS MT940 file.
    ''' </summary>
    Friend NotInheritable Class CommonConstants
        Friend Const _1_MT940 As String = "SNS"
        Friend Const _2_MT940 As String = "940"
        Friend Const _3_MT940 As String = "SNS"
    End Class

End Namespace
