' Flattens a tree of name/value pairs into text and writes it to a file. Each direct child of the
' root is treated as one statement and framed by the configured header and trailer text. The whole
' result then has its runs of spaces collapsed and is appended to the output file.
Option Explicit On 
Imports PELMEVEL.Wrapper.eBank.[Shared].MT940Library
Imports PELMEVEL.Wrapper.eBank.[Shared].NVP

Namespace Wrapper.eBank.Shared
Public Class MT940Writer
    Dim mMT940OutputFile As String
    Dim mConfig As WriterConfiguration
    Dim mNVPStructure As NameValuePair

    Public Sub New(ByVal nvp As NameValuePair, ByVal mt940OutputFile As String, ByVal config As WriterConfiguration)
        mNVPStructure = nvp
        mMT940OutputFile = mt940OutputFile
        mConfig = config
    End Sub

    Public Sub ConvertToMT940()
        Dim stToSave As String = ""
        'Each statement message has headers and trailers

        For Each statementMessage As PELMEVEL.Wrapper.eBank.[Shared].NVP.NameValuePair In mNVPStructure.NameValueTypes
            stToSave += mConfig.Headers.ToString()
            RecordToSave(statementMessage, stToSave)
            stToSave += mConfig.Trailers.ToString()
        Next

        SaveToFile(TrimSpaces(stToSave))
    End Sub

    Private Function TrimSpaces(ByVal sText As String) As String
        Dim sTempText As String
        sTempText = sText
        ' Repeats until no double space remains, so four spaces become two and then one; line
        ' breaks are left untouched.
        Do Until sTempText.IndexOf("  ") = -1
            sTempText = sTempText.Replace("  ", " ")
        Loop
        Return sTempText
    End Function

    Private Sub RecordToSave(ByVal statementmessage As PELMEVEL.Wrapper.eBank.[Shared].NVP.NameValuePair, ByRef outputString As String)
        Dim sep As String = System.Environment.NewLine

        For Each entry As PELMEVEL.Wrapper.eBank.[Shared].NVP.NameValuePair In statementmessage.NameValueTypes
            ' A pair with no value is treated as a container and its children are written depth
            ' first; a valued pair writes its value and a newline, and its own children are not
            ' visited.
            If entry.Value Is Nothing Then
                RecordToSave(entry, outputString)
            Else
                outputString += entry.Value & sep
            End If
        Next
    End Sub

    Private Sub SaveToFile(ByVal dataToSave As String)
        Dim writer As IO.StreamWriter = Nothing
        ' Appending means a second run adds new statements after the earlier content rather than
        ' replacing it.
        If IO.File.Exists(mMT940OutputFile) = False Then
            writer = IO.File.CreateText(mMT940OutputFile)
        Else
            writer = IO.File.AppendText(mMT940OutputFile)
        End If
        writer.Write(dataToSave)
        writer.Close()
        writer = Nothing
    End Sub
End Class
End Namespace
