' Turns a space-separated list of integer tokens into a string, reading them three at a time, so
' the token count must be a multiple of three or indexing past the array throws. Each triple gives
' one character. The first token is multiplied by ParityFactor of the second, which is 2 if that
' token is even and 1 if odd. The result goes through Chr, or through ChrW with 255 added to the
' first token before multiplying when the test on the third token holds.
Partial Public Class StringCodec

    Public Sub New()
    End Sub

    Public Shared Function DecodeString(ByVal encoded As String) As String
        Dim index As Integer
        Dim factor As Double
        Dim result As String = String.Empty
        factor = 3.1415
        Dim source As String = encoded
        Dim parts As String()
        Dim decoded As String
        Dim separators(0) As Char
        separators(0) = " "c
        parts = source.Split(separators)
        Dim start As Integer = 0
        For index = start To parts.GetUpperBound(0) Step 3
            If CInt(parts(index + 2)) / CInt(factor) / Year(Now) * Year(Now) = 11.0 * CInt(factor) * Month(Now) / Month(Now) Then
                result &= ChrW(CInt(CDbl(parts(index)) + 255.0) * ParityFactor(CInt(parts(index + 1))))
            Else
                result &= Chr(CInt(parts(index)) * ParityFactor(CInt(parts(index + 1))))
            End If
        Next
        decoded = result
        Return decoded
    End Function

    Public Shared Function ParityFactor(ByVal value As Integer) As Integer
        Dim result As Integer = CInt(IIf(value / 2 = CInt(value / 2), 2, 1))
        Return result
    End Function

End Class
