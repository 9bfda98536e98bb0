Imports System.IO

Namespace Image
    ''' <summary>Text of a PDF into a text file (pages separated by form feeds), through poppler's pdftotext.</summary>
    Public Class PdfWvnEngine
        Implements IDisposable

        Public Sub New(ByVal sLicKey As String)
        End Sub

        ''' <summary>An empty sTxtFile gets the PDF's name with .txt beside it.</summary>
        Public Sub ExtractText2File(ByVal sPdfFile As String, ByRef sTxtFile As String)
            If sTxtFile = "" Then sTxtFile = Path.ChangeExtension(sPdfFile, ".txt")
            Dim psi As New ProcessStartInfo("pdftotext", "-layout """ & sPdfFile & """ """ & sTxtFile & """")
            psi.UseShellExecute = False
            Using p As Process = Process.Start(psi)
                p.WaitForExit()
                If p.ExitCode <> 0 Then Throw New IOException("pdftotext failed on " & sPdfFile)
            End Using
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            GC.SuppressFinalize(Me)
        End Sub
    End Class
End Namespace
