' Writes a text file from a tree of name-value pairs. Process finds every pair named GroupingLevel
' under the input. For each group it writes all configured header lines, then the value of each
' configured Line looked up by name inside that group, then all trailer lines. The result is
' passed through TrimSpaces and written to OutputFile. Each lookup goes through NameValuePair's
' shared search state, so every search is preceded by ResetSearch and its result is read from
' NameValuePairsFound before the next search starts.
Imports System.IO
Imports System.Text
Imports PELMEVEL.Wrapper.eBank.Shared.Collections
Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.MT940Library
    Public Class Processor
        Private mOutputFile As String
        Private mGroupingLevel As String

        Public Property GroupingLevel() As String
            Get
                Return mGroupingLevel
            End Get
            Set(ByVal Value As String)
                mGroupingLevel = Value
            End Set
        End Property

        Public Property Lines() As LineCollection
            Get
                Return mLines
            End Get
            Set(ByVal Value As LineCollection)
                mLines = Value
            End Set
        End Property

        Public Property Configuration() As WriterConfiguration
            Get
                Return mConfiguration
            End Get
            Set(ByVal Value As WriterConfiguration)
                mConfiguration = Value
            End Set
        End Property

        Public Property OutputFile() As String
            Get
                Return mOutputFile
            End Get
            Set(ByVal Value As String)
                mOutputFile = Value
            End Set
        End Property


        ''' <summary>
        ''' Both fields start with empty instances, so Lines and Configuration are only Nothing if a
        ''' caller assigns Nothing to them.
        ''' </summary>
        Private mLines As LineCollection = New LineCollection
        Private mConfiguration As WriterConfiguration = New WriterConfiguration()

        Public Sub New()
        End Sub

        Public Sub Process(ByVal nvp As NameValuePair)
            Dim s As StringBuilder = New StringBuilder()

            NameValuePair.ResetSearch()
            ' Finds the group pairs among nvp.NameValueTypes. If none are found, the loop does not
            ' run and OutputFile is still created, empty.
            NameValuePair.FindNameValuePair(GroupingLevel, nvp.NameValueTypes)
            Dim nvps As List(Of NameValuePair) = NameValuePair.NameValuePairsFound
            For Each n As NameValuePair In nvps
                ' Headers and trailers are repeated for each group, not written once per file; for
                ' example, 2 groups with 1 header, 3 lines and 1 trailer produce 10 output lines.
                For Each h As HeaderLine In mConfiguration.Headers
                    s.AppendLine(h.Text)
                Next

                For Each l As Line In mLines
                    NameValuePair.ResetSearch()
                    ' The search runs only within the current group, so a field name that also
                    ' occurs in other groups picks up the value belonging to this group.
                    NameValuePair.FindNameValuePair(l.Name, n.NameValueTypes)
                    ' Only the first match is used; if a configured Line name is missing from a
                    ' group, index 0 throws ArgumentOutOfRangeException and no file is written.
                    s.AppendLine(NameValuePair.NameValuePairsFound(0).Value)
                Next

                For Each h As TrailerLine In mConfiguration.Trailers
                    s.AppendLine(h.Text)
                Next
            Next

            SaveToFile(TrimSpaces(s.ToString))
        End Sub

        Private Function TrimSpaces(ByVal sText As String) As String
            Dim s As String = sText
            ' Replaces every occurrence of the character with code 7444 by a space; the loop ends
            ' once no such character remains.
            While s.IndexOf(ChrW(7444)) <> -1
                s = s.Replace(CStr(ChrW(7444)), " ")
            End While
            Return s
        End Function

        Private Sub SaveToFile(ByVal dataToSave As String)
            Dim stream As StreamWriter = Nothing
            ' File.CreateText overwrites any existing file at OutputFile and writes UTF-8 text.
            stream = File.CreateText(OutputFile)
            stream.Write(dataToSave)
            stream.Close()
            stream = Nothing
        End Sub

    End Class

    Public Class LineCollection
        Inherits System.Collections.ObjectModel.Collection(Of Line)

        ''' <summary>
        ''' Wraps a bare field name in a Line so callers can configure output fields by name.
        ''' </summary>
        Public Overloads Sub Add(ByVal name As String)
            MyBase.Add(New Line(name))
        End Sub

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Line
            Get
                ' Linear search that returns the first Line with an exact name match, or Nothing;
                ' duplicate names are allowed, but only the first can be reached by name.
                For Each l As Line In Me
                    If l.Name = name Then
                        Return l
                    End If
                Next
                Return Nothing
            End Get
        End Property
    End Class

    Public Class WriterConfiguration

        Public ReadOnly Property Headers() As HeaderLineCollection
            Get
                Return mHeaders
            End Get
        End Property

        Public ReadOnly Property Trailers() As TrailerLineCollection
            Get
                Return mTrailers
            End Get
        End Property

        Private mHeaders As HeaderLineCollection = New HeaderLineCollection()
        Private mTrailers As TrailerLineCollection = New TrailerLineCollection()

        Public Sub New()
        End Sub
    End Class

    Public Class HeaderLineCollection
        Inherits System.Collections.ObjectModel.Collection(Of HeaderLine)

        Public Overloads Sub Add(ByVal line As String)
            MyBase.Add(New HeaderLine(line))
        End Sub

        Public Overrides Function ToString() As String
            Dim s As StringBuilder = Nothing
            s = New StringBuilder()
            ' Every header, the last one included, is followed by Environment.NewLine; an empty
            ' collection gives an empty string.
            For Each LineItem As HeaderLine In Me
                s.Append(LineItem.Text + Environment.NewLine)
            Next
            Return s.ToString
        End Function
    End Class

    Public Class TrailerLineCollection
        Inherits System.Collections.ObjectModel.Collection(Of TrailerLine)

        Public Overloads Sub Add(ByVal line As String)
            MyBase.Add(New TrailerLine(line))
        End Sub

        Public Overrides Function ToString() As String
            Dim s As StringBuilder = Nothing
            s = New StringBuilder()
            ' Same layout as for headers: each trailer text is followed by a newline.
            For Each LineItem As TrailerLine In Me
                s.Append(LineItem.Text + Environment.NewLine)
            Next
            Return s.ToString
        End Function
    End Class
End Namespace
