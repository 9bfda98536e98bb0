Namespace [Lib].Drawing

    ''' <summary>Distinct bits, so styles combine with Or.</summary>
    <Flags()> Public Enum RectangleDrawType
        [Outline] = 1
        [Filled] = 2
        [Transparent] = 4
    End Enum
End Namespace
