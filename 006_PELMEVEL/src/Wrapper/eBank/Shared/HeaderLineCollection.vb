' Defines two ordered collections, one of header lines and one of trailer lines, each of which
' renders itself as text by joining the Text of its items.
Namespace Wrapper.eBank.Shared
    Public Class HeaderLineCollection
        Inherits ObjectModel.Collection(Of HeaderLine)
#Region " Help Function "
        ''' <summary>
        ''' Each item's Text is followed by Environment.NewLine, the last item included, so items A
        ''' and B give A, newline, B, newline; an empty collection yields an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String

            Dim toWrite As Text.StringBuilder = Nothing
            toWrite = New Text.StringBuilder

            'Compose the row
            For Each line As HeaderLine In Me
                toWrite.Append(line.Text & Environment.NewLine)
            Next
            Return toWrite.ToString
        End Function
#End Region
    End Class

    Public Class TrailerLineCollection
        Inherits ObjectModel.Collection(Of TrailerLine)
#Region " Help Function "
        Public Overrides Function ToString() As String

            Dim toWrite As Text.StringBuilder = Nothing
            toWrite = New Text.StringBuilder

            'Compose the row
            For Each line As TrailerLine In Me
                toWrite.Append(line.Text & Environment.NewLine)
            Next
            Return toWrite.ToString
        End Function
#End Region

    End Class

End Namespace
