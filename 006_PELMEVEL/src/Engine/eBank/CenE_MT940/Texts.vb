' Fixed strings and regular-expression patterns the CenE processor uses to split and classify
' input segments, the prefixes it writes into the rebuilt text, and the header lines for its final
' MT940 save.
Namespace Engine.eBank.CenE_MT940
    Friend NotInheritable Class Texts
        ''' <summary>
        ''' Split delimiter; the patterns below are matched against the first five characters of
        ''' each segment.
        ''' </summary>
        Friend Shared ReadOnly lineSeperator As String = "000086"
        Friend Shared ReadOnly lineRemittance As String = "0086"
        Friend Shared ReadOnly newPartRemittance As String = "REK.UITTR/"
        Friend Shared ReadOnly payperReference As String = "ppN:"
        Friend Shared ReadOnly newPartPayperReference As String = ""
        Friend Shared ReadOnly patternNumberReference As String = "^[0-9]+:"
        Friend Shared ReadOnly forReplaceBy As String = ""
        Friend Shared ReadOnly patternRemittance As String = "^REK\.?"
        Friend Shared ReadOnly matcherPattern As String = "^[0-9]+:.*"
        Friend Shared ReadOnly patternPerBetaling As String = "^\d\d\d\d\d"
        Friend Shared ReadOnly remittanceInfo As String = "Per betaling op "
        Friend Shared ReadOnly payFromAccountTag As String = "//ZT"
        Friend Shared ReadOnly [nothing] As String = ""
        Friend Shared ReadOnly cenEDateYear As String = "20"
        ''' <summary>
        ''' Its leading "0" and ":" decide where the year-padding loop in ReadCenEFile stops.
        ''' </summary>
        Friend Shared ReadOnly cenEAddYear As String = "0: 20"
        Friend Shared ReadOnly cenEsinceGirotoPost As String = "sind GIROTOPOST/"
        Friend Shared ReadOnly partialDescriptionHeader As String = Chr(13) & Chr(10)
        Friend Shared ReadOnly partialDescription As String = " "
        Friend Shared ReadOnly lineEnder As String = Chr(13) & Chr(10)

        ''' <summary>
        ''' Passed as header lines, in this order, by SaveNewMT940File.
        ''' </summary>
        Friend Shared ReadOnly part20fixed As String = ":20:Statement 1"
        Friend Shared ReadOnly fixed61Tag As String = ":21:NONREF"
        Friend Shared ReadOnly partagoo_groupname As String = "agoo"
    End Class
End Namespace
