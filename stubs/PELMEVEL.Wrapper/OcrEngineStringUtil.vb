' Stand-in copy (PELMEVEL.Wrapper) of 016 WebScan/OcrResults/OcrEngineStringUtil.vb, in namespace PELMEVEL.OcrResults.
Namespace OcrResults
    ''' <summary>
    ''' Public utilities class
    ''' </summary>
    Friend Class OcrEngineStringUtil
        ''' <summary>
        ''' Keeps each character that no enabled filter rejects. With all three flags False the text
        ''' comes back unchanged. A Nothing source throws at Length.
        ''' </summary>
        Public Shared Function CleanupString(ByVal strSrc As String, ByVal bRemoveWhiteSpaces As Boolean, ByVal bRemoveControlChars As Boolean, ByVal bRemoveNonAlphaNumeric As Boolean) As String
            Dim result As String = ""

            For i As Integer = 0 To strSrc.Length - 1

                Dim ch As Char = strSrc(i)

                If (Char.IsWhiteSpace(ch) AndAlso bRemoveWhiteSpaces) Then

                ElseIf (Char.IsControl(ch) AndAlso bRemoveControlChars) Then

                ElseIf (Char.IsLetterOrDigit(ch) = False AndAlso bRemoveNonAlphaNumeric) Then

                Else
                    result += ch

                End If

            Next

            Return result

        End Function
    End Class
End Namespace
