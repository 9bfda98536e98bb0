' Flag values for rectangle drawing styles; each is its own bit, so Outline Or Filled gives 3.
Namespace WebScan.Lib.Drawing

    <Flags()> Public Enum RectangleDrawType
        [Outline] = 1
        [Filled] = 2
        [Transparent] = 4
    End Enum
End Namespace
