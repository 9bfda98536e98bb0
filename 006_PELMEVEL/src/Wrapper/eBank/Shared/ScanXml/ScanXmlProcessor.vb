' Parses a line-based text file into a tree of name/value pairs shaped by a Configuration: a
' header section followed by repeated records. Process opens the file, reads the header and then
' reads records until end of stream, and it closes the reader even if parsing throws. NVP
' assembles the result under the configuration's name from the header and records that Process
' built. So Config must be set before Process, and NVP read after it.
Namespace Wrapper.eBank.Shared.ScanXml
    Public Class ScanXmlProcessor
        Private mConfig As New Configuration
        Private mInputFile As String
        Private mFileReader As System.IO.StreamReader
        Private mHeaderNVP As [Shared].NVP.NameValuePair
        Private mRecordsNVP As [Shared].NVP.NameValuePair

        ''' <summary>
        ''' Builds a new root pair on each read, holding the header pair and then the records pair.
        ''' </summary>
        Public ReadOnly Property NVP() As [Shared].NVP.NameValuePair
            Get
                Dim oNVP As [Shared].NVP.NameValuePair = Nothing
                oNVP = New [Shared].NVP.NameValuePair(Me.mConfig.Name)
                oNVP.Add(Me.mHeaderNVP)
                oNVP.Add(Me.mRecordsNVP)
                Return oNVP
            End Get
        End Property
        Public Property Config() As Configuration
            Get
                Return Me.mConfig
            End Get
            Set(ByVal Value As Configuration)
                Me.mConfig = Value
            End Set
        End Property
        Public Property InputFile() As String
            Get
                Return mInputFile
            End Get
            Set(ByVal Value As String)
                mInputFile = Value
            End Set
        End Property
        Public Sub New(ByVal inputFile As String)
            MyClass.mInputFile = inputFile
        End Sub
        Public Sub Process()
            mFileReader = System.IO.File.OpenText(MyClass.mInputFile)
            Try
                Me.ReadHeader()
                Me.ReadRecords()
            Finally
                mFileReader.Close()
            End Try
        End Sub
#Region " Read File "
        Private Sub ReadHeader()
            Dim currentLine As String = Nothing
            Dim headerEndSign As String = Nothing
            Dim nvp As [Shared].NVP.NameValuePair
            Me.mHeaderNVP = New [Shared].NVP.NameValuePair(Me.mConfig.Header.Name)
            'get the end of header
            headerEndSign = Me.mConfig.Header.Rows(Me.mConfig.Header.Rows.Count - 1).Sign
            Do
                'read a new line
                currentLine = mFileReader.ReadLine()
                ' A file that never reaches the end sign is consumed entirely by the header,
                ' leaving no records.
                If currentLine Is Nothing Then
                    Exit Do
                End If
                'check if it is a header 
                For Each inforow As RowInfo In Me.mConfig.Header.Rows
                    If currentLine.StartsWith(inforow.Sign) Then
                        nvp = New [Shared].NVP.NameValuePair(inforow.Name)
                        ' Skips the sign plus one separator character. For sign "ID", the line
                        ' "ID: 42" gives "42". A line that is exactly the sign gives an empty
                        ' value.
                        nvp.Value = currentLine.Substring(Math.Min(inforow.Sign.Length + 1, currentLine.Length)).Trim()
                        Me.mHeaderNVP.Add(nvp)
                    End If
                Next
            Loop While (Not currentLine.StartsWith(headerEndSign))
        End Sub
        Private Sub ReadRecords()
            Dim nvp As [Shared].NVP.NameValuePair = Nothing
            Me.mRecordsNVP = New [Shared].NVP.NameValuePair(Me.mConfig.Record.CollectiveName)
            Do
                nvp = Me.ReadRecord()
                ' Records in which no line matched any row, such as an empty read at end of file,
                ' are not added.
                If nvp.NameValueTypes.Count > 0 Then
                    Me.mRecordsNVP.Add(nvp)
                End If
            Loop While (Not Me.mFileReader.EndOfStream)
        End Sub
        Private Function ReadRecord() As [Shared].NVP.NameValuePair
            Dim currentLine As String = Nothing
            Dim recordEndSign As String = Nothing
            Dim record As New [Shared].NVP.NameValuePair(Me.mConfig.Record.Name)
            Dim nvp As [Shared].NVP.NameValuePair
            'get the end of record
            recordEndSign = Me.mConfig.Record.Rows(Me.mConfig.Record.Rows.Count - 1).Sign
            Do
                'read a new line
                currentLine = Me.mFileReader.ReadLine()
                If currentLine Is Nothing Then
                    Exit Do
                End If
                'check if it is a record
                For Each inforow As RowInfo In Me.mConfig.Record.Rows
                    If currentLine.StartsWith(inforow.Sign) Then
                        nvp = New [Shared].NVP.NameValuePair(inforow.Name)
                        ' Uses the same sign-plus-one-separator rule as the header, so for sign
                        ' "ID" the line "ID: 42" gives "42".
                        nvp.Value = currentLine.Substring(Math.Min(inforow.Sign.Length + 1, currentLine.Length)).Trim()
                        record.Add(nvp)
                    End If
                Next
            Loop While (Not currentLine.StartsWith(recordEndSign))
            Return record
        End Function
#End Region
    End Class

End Namespace
