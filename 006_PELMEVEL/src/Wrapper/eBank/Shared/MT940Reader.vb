Option Compare Text

Imports System.Collections.ObjectModel

Namespace Wrapper.eBank.Shared
''' <summary>
''' Splits a statement file into records, one per line that matches the end-line pattern.
''' </summary>
Public Class MT940Reader

#Region " Private member vars "
    ''' <summary>
    ''' Records accumulate across calls to Read and are never cleared here.
    ''' </summary>
    Private _Records As MT940RecordCollection = New MT940RecordCollection
#End Region

#Region " Public properties "
    ''' <summary>
    ''' Collection holding all parsed MT940 Records.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Records() As MT940RecordCollection
        Get
            Return Me._Records
        End Get
    End Property
#End Region

#Region " Public functions "
    ''' <summary>
    ''' Reads the mt940 file.
    ''' </summary>
    ''' <param name="inputFile">Input file to parse for mt940 statements</param>
    ''' <param name="endLinePattern">Pattern used to recognize the end of a record. only comply to endline patterns with no linebreak in them.</param>
    ''' <remarks></remarks>
    Public Sub Read(ByVal inputFile As String, ByVal endLinePattern As String)
        Dim reader As IO.StreamReader = Nothing
        ' A missing file is ignored without an error, and Records stays as it was.
        If (IO.File.Exists(inputFile)) Then
            reader = New IO.StreamReader(inputFile)
            Try
                Me.Read(reader, endLinePattern)
            Finally
                ' Closes the file even when parsing throws; the StreamReader overload leaves its
                ' reader open.
                reader.Close()
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Read and parse a Mt940 file from a streamreader object.
    ''' </summary>
    ''' <param name="reader">Reader to read data from.</param>
    ''' <param name="endLinePattern">Pattern used to recognize the end of a record. </param>
    ''' <remarks>Only comply to endline patterns with no linebreak in them.</remarks>
    Public Sub Read(ByVal reader As IO.StreamReader, ByVal endLinePattern As String)
        Dim line As String = Nothing
        Dim record As MT940Record = Nothing
        line = ""
        record = New MT940Record
        While True

            line = reader.ReadLine()
            If (line Is Nothing) Then
                Exit While
            End If
            ' Option Compare Text makes this Like match case-insensitive.
            If (line Like endLinePattern) Then
                ''Add the endline to the record.
                ''If the file ends with an empty line after the ":-" delimiter it can cause some trouble.
                record.Lines.Add(line)
                ''merge all colonprefixed lines.
                record.MergeLines()
                ''Add record to collection.
                Me._Records.Add(record)
                ''Create new record
                record = New MT940Record
            Else
                ' Lines after the last end-line match never reach Records, because a record is
                ' added only when its end line is seen.
                record.Lines.Add(line)
            End If
        End While

    End Sub

#End Region

End Class
''' <summary>
''' Collection holding MT940 Records
''' </summary>
''' <remarks>Record is represented as <see cref="MT940Record"/> class </remarks>
Public Class MT940RecordCollection
    Inherits Collection(Of MT940Record)

End Class
''' <summary>
''' Class to hold data for a single MT940 record/transaction from the mt940 file.
''' </summary>
''' <remarks>MT940 record are 1 or many lines prefixed with certain tags. 
''' As of yet, the parsing of the fields is to be done outside this class. (<see cref="MT940Reader"/>)</remarks>
Public Class MT940Record

#Region " private member vars "
    Private mLines As List(Of String) = New List(Of String)
#End Region

#Region " Public properties "
    ''' <summary>
    ''' Collection holding all lines for a transaction.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Lines() As List(Of String)
        Get
            Return mLines
        End Get
        Set(ByVal Value As List(Of String))
            mLines = Value
        End Set
    End Property
#End Region

#Region " Public functions "
    ''' <summary>
    ''' Groups al colonprefixed lines to one line.
    ''' </summary>
    ''' <remarks> Certain mt940 files contain several lines that start with a certain ":" prefix with the 2nd char marking the tagtype. 
    ''' some of the lines do NOT have this prefix but are in fact a linebreak for a previous tag.
    ''' This method merges all linebroken lines to the main prefixed line in the list. Linebreaks are merged to the latest colonprefixed line.
    ''' </remarks>
    Public Sub MergeLines()
        ' Appends every line without a leading colon to the nearest colon line above it, with no
        ' separator. Example: ":20:A", "B", ":61:C" becomes ":20:AB", ":61:C".
        Dim index As Integer = 0
        Dim fl As Boolean = False
        Dim lastIndex As Integer = 0
        index = 0
        While (index < Me.mLines.Count)

            If (Me.mLines(index).StartsWith(":")) Then
                fl = True
                lastIndex = index
            Else
                ' Lines before the first colon line have nothing to attach to and stay as they
                ' are.
                If fl Then
                    Me.mLines(lastIndex) = Me.mLines(lastIndex) & Me.mLines(index)
                    Me.mLines(index) = "#DEL#"
                End If
            End If
            index = index + 1
        End While

        ' Removes from the end so that removing a line does not shift the lines still to be
        ' checked.
        index = Me.Lines.Count - 1
        While (index >= 0)

            If (String.Equals(Me.Lines(index), "#DEL#")) Then
                Me.Lines.RemoveAt(index)
            End If
            index = index - 1
        End While

    End Sub
#End Region

End Class
End Namespace
