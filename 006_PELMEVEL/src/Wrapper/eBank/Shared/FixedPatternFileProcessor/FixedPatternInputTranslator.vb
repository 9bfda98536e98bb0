' Reads the text file given at construction and turns each accepted line, or group of lines, into
' a record pair named Configuration.RecordName whose children are the configured fields. All
' records are collected under a root pair named Configuration.Identification, which ResultingNVP
' exposes. Each public parse method handles one input layout: regex capture groups, fixed-position
' multi-line records, or comma or semicolon separated columns picked by index. Call one of them
' before reading ResultingNVP; each creates a fresh root, so a second call drops the first result.
' Once the file is open, the reader is closed in a Finally block.
Imports System.Text.RegularExpressions
Imports System.IO
Imports System.Diagnostics
Imports PELMEVEL.Wrapper.eBank.Shared


Namespace Wrapper.eBank.Shared.FixedPatternFileProcessor
Public Class FixedPatternInputTranslator

    Dim mSourceFile As String
    Dim mNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair
    Dim mConfig As Configuration

    ''' <summary>
    ''' Nothing until a parse method has run.
    ''' </summary>
    ReadOnly Property ResultingNVP() As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair
        Get
            Return mNVP
        End Get
    End Property

    Public Sub New(ByVal sourceFile As String, ByVal config As Configuration)

        mSourceFile = sourceFile
        mConfig = config

    End Sub

    'RABO ASC
    Public Sub ParseData()

        ' Each non-empty line is matched against Configuration.Pattern with every "@" replaced by
        ' "2", and then, if that fails, by "3". On a match, each configured field takes the
        ' trimmed text of capture group Field.Index.
        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim newField As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim str As String
        Dim m As Match = Nothing
        Dim sr As StreamReader = Nothing
        Dim pattern As String

        sr = File.OpenText(mSourceFile)
        Try
        mNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Identification)
        ' Do...Loop Until reads before it tests EndOfStream. On an empty file ReadLine returns
        ' Nothing, which VB compares equal to "", so the root stays empty.
        Do
            str = sr.ReadLine
            If str <> "" Then
                pattern = mConfig.Pattern.Replace("@", "2")
                m = Regex.Match(str, pattern)
                If Not m.Success Then
                    pattern = mConfig.Pattern.Replace("@", "3")
                    m = Regex.Match(str, pattern)
                End If

                If m.Success Then

                    newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)

                    For Each f As Field In mConfig.Fields
                        Try
                            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(f.Name)
                            ' A group number the pattern does not define yields an unsuccessful
                            ' group with an empty Value, so the field is added with an empty
                            ' string.
                            newField.Value = m.Groups(f.Index).Value.Trim.ToString
                            newNVP.Add(newField)
                        Catch
                            newField.Value = ""
                        End Try
                    Next

                    mNVP.Add(newNVP)

                Else
                    ' Lines that match neither variant are only traced and produce no record.
                    Trace.WriteLine("Pattern matched failed for RABO ASC")

                End If
            End If

        Loop Until sr.EndOfStream
        Finally
            sr.Close()
        End Try

    End Sub

    'RABO MUT
    Public Sub RaboParseData()

        ' One transaction can span several lines. A line whose three characters at positions 23 to
        ' 25 are "200" starts a transaction, lines with "3  " or "4  " there add description text,
        ' and any other code is ignored. The open transaction lives in the v* variables until the
        ' next "200" line or the end of the file writes it out.
        Dim vDateFrom As String = ""
        Dim vAmount As String = ""
        Dim vAccountNumber As String = ""
        Dim vIndication As String = ""
        Dim vOmschrijving As String = ""


        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim newField As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim str As String = Nothing
        Dim m As Match = Nothing
        Dim sr As StreamReader = Nothing


        sr = File.OpenText(mSourceFile)
        Try

        mNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Identification)

        Do
            str = sr.ReadLine

            If str <> "" Then


                ' mConfig.Pattern is overwritten on each line, so afterwards the shared
                ' Configuration holds the last regex used here.
                mConfig.Pattern = "^(\d.{27})"
                ' The first test needs a leading digit and at least 28 characters, which leaves
                ' enough text for Substring(23, 3).
                m = Regex.Match(str, mConfig.Pattern)

                If m.Success Then

                    Select Case m.Groups(1).Value.ToString.Substring(23, 3)
                        Case "200"
                            ' Group 1 is the first 27 characters (ten digits, then 17 more), group
                            ' 2 the next 45, group 3 fourteen digits plus one character, and group
                            ' 4 six digits.
                            mConfig.Pattern = "^(\d{10}.{17})(.{45})(\d{14}.{1})(\d{6})"
                            m = Regex.Match(str, mConfig.Pattern)

                            If m.Success Then

                                ' The previous transaction is written only when this line matches
                                ' in full and the collected description is not empty. A
                                ' transaction whose description stays empty is never written.
                                If vOmschrijving <> "" Then
                                    newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)
                                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("entrydate")
                                    newField.Value = vDateFrom
                                    newNVP.Add(newField)
                                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("amount")
                                    newField.Value = vAmount
                                    newNVP.Add(newField)
                                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("ownaccountnumber")
                                    newField.Value = vAccountNumber
                                    newNVP.Add(newField)
                                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("indication")
                                    newField.Value = vIndication
                                    newNVP.Add(newField)
                                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("description")
                                    newField.Value = vOmschrijving
                                    newNVP.Add(newField)
                                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("currency")
                                    newField.Value = ""
                                    newNVP.Add(newField)
                                    mNVP.Add(newNVP)
                                End If

                                vAccountNumber = m.Groups(1).Value.Trim.ToString
                                vOmschrijving = m.Groups(2).Value.Trim.Replace("0     ", "").Replace("1     ", "").Trim

                                vAmount = m.Groups(3).Value.Trim.ToString
                                vDateFrom = m.Groups(4).Value.Trim.ToString
                                vIndication = m.Groups(3).Value.Trim.ToString

                            End If

                        Case "3  "

                            ' Continuation lines: everything after the first 24 characters is
                            ' text, appended after one space when its trimmed length is more than
                            ' one character.
                            mConfig.Pattern = "^(\d{10}.{14})(.*)"
                            m = Regex.Match(str, mConfig.Pattern)

                            If m.Success Then
                                If m.Groups(2).Value.Trim.Length > 1 Then
                                    vOmschrijving &= " " & m.Groups(2).Value.Trim.Replace("0     ", "").Replace("1     ", "").Trim()
                                End If

                            End If


                        Case "4  "
                            mConfig.Pattern = "^(\d{10}.{14})(.*)"
                            m = Regex.Match(str, mConfig.Pattern)

                            If m.Success Then
                                If m.Groups(2).Value.Trim.Length > 1 Then
                                    vOmschrijving &= " " & m.Groups(2).Value.Trim.Replace("0     ", "").Replace("1     ", "").Trim()
                                End If

                            End If

                        Case Else
                            ' Continue Do jumps to the Loop Until test, so the end-of-stream check
                            ' still runs for ignored lines.
                            Continue Do
                    End Select


                End If
            End If
        Loop Until sr.EndOfStream
        Finally
            sr.Close()
        End Try

        ' The last open transaction is written after the file is closed, under the same non-empty
        ' description rule. Currency is left empty for every record from this layout.
        If vOmschrijving <> "" Then

            newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)

            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("entrydate")
            newField.Value = vDateFrom
            newNVP.Add(newField)
            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("amount")
            newField.Value = vAmount
            newNVP.Add(newField)
            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("ownaccountnumber")
            newField.Value = vAccountNumber
            newNVP.Add(newField)
            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("indication")
            newField.Value = vIndication
            newNVP.Add(newField)
            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("description")
            newField.Value = vOmschrijving
            newNVP.Add(newField)
            newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair("currency")
            newField.Value = ""
            newNVP.Add(newField)
            mNVP.Add(newNVP)

        End If

    End Sub

    'RABO CSV
    Public Sub RaboParseCsvData()
        ' Comma-separated layout read by fixed column positions. Only lines with more than 11
        ' columns become records, and each field reads its column according to the configured
        ' field name.
        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim newField As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim sr As StreamReader = New StreamReader(mSourceFile)
        Try

        sr.Peek()

        mNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Identification)

        ' Peek returns -1 at end of file, so the loop runs while characters remain; a next
        ' character with code 0 would also end it.
        Do While sr.Peek > 0

            Dim inputLine As String = sr.ReadLine
            ' Split ignores quoting, so each comma starts a new column, even inside quotes.
            Dim separatedItems() As String = inputLine.Split(","c)


            If separatedItems.Length > 11 Then

                For index As Integer = 0 To separatedItems.Length - 1
                    ' Values of at least two characters that start and end with a double quote
                    ' lose both quotes, so "EUR" in quotes becomes EUR; a lone quote character is
                    ' kept.
                    If separatedItems(index).Length > 1 AndAlso separatedItems(index).Substring(0, 1) = """" AndAlso separatedItems(index).Substring(separatedItems(index).Length - 1, 1) = """" Then
                        separatedItems(index) = separatedItems(index).Substring(1, separatedItems(index).Length - 2)
                    End If
                Next

                newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)

                For Each f As Field In mConfig.Fields
                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(f.Name)
                    Select Case newField.Name

                        Case "entrydate"
                            newField.Value = separatedItems(2)
                        Case "ownaccountnumber"
                            newField.Value = separatedItems(0)
                        Case "currency"
                            newField.Value = separatedItems(1)
                        Case "amount"
                            newField.Value = separatedItems(4)
                        Case "indication"
                            newField.Value = separatedItems(3)
                        Case "description"

                            ' Items 5 (counter account) and 6 (name), then items 10 to 13, each after
                            ' one space.
                            newField.Value = _
                                separatedItems(5) & " " & separatedItems(6) & " " & _
                                separatedItems(10) & " " & _
                                separatedItems(11) & " " & _
                                separatedItems(12) & " " & _
                                separatedItems(13)

                        ' Field names not listed here still get a child pair, with Value left
                        ' unset.
                        Case Else

                    End Select
                    newNVP.Add(newField)

                Next

                mNVP.Add(newNVP)

            End If

        Loop
        Finally
            sr.Close()
        End Try

    End Sub

    'FORTIS CSV
    Public Sub ParseFortisCsvData()
        ' Semicolon-separated layout. The first line is read and discarded as a header, and only
        ' lines with more than 11 columns become records.
        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim newField As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim skip As Boolean = True
        Dim sr As StreamReader = New StreamReader(mSourceFile)
        Try

        sr.Peek()

        mNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Identification)

        Do While sr.Peek > 0

            Dim inputLine As String = sr.ReadLine
            ' On the first pass a second ReadLine replaces the line just read, so the header is
            ' dropped without another Peek test.
            If skip Then 'Skip first line
                skip = False
                inputLine = sr.ReadLine
            End If
            Dim separatedItems() As String = inputLine.Split(";"c)


            If separatedItems.Length > 11 Then

                For index As Integer = 0 To separatedItems.Length - 1
                    If separatedItems(index).Length > 1 AndAlso separatedItems(index).Substring(0, 1) = """" AndAlso separatedItems(index).Substring(separatedItems(index).Length - 1, 1) = """" Then
                        separatedItems(index) = separatedItems(index).Substring(1, separatedItems(index).Length - 2)
                    End If
                Next

                newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)

                For Each f As Field In mConfig.Fields
                    newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(f.Name)
                    Select Case newField.Name

                        Case "entrydate"
                            newField.Value = separatedItems(2)
                        Case "accountnumber"
                            newField.Value = separatedItems(0)
                        Case "currency"
                            newField.Value = separatedItems(5)
                        Case "amount"
                            ' The first character of column 4 goes to indication and the rest to
                            ' amount, so "-12.50" gives "-" and "12.50".
                            newField.Value = separatedItems(4).Substring(1)
                        Case "indication"
                            newField.Value = separatedItems(4).Substring(0, 1)
                        Case "description"
                            Dim Value As String = separatedItems(7)
                            If (Value.Length > 2) AndAlso (Value.Length < 10) Then 'Replace short reference by full banktransfer reference
                                Value = "GIRO"
                                Dim i As Integer = 0
                                ' The condition is tested again against the growing Value, so the
                                ' loop stops after four spaces. "12345" therefore gives "GIRO
                                ' 12345".
                                Do While i < 11 - Value.Length
                                    Value &= " "
                                    i += 1
                                Loop
                                Value &= separatedItems(7)
                            Else
                                ' A one-character or empty item is dropped; items of exactly 2
                                ' characters, or of 10 or more, are kept as read.
                                If (Value.Length < 2) Then
                                    Value = ""
                                End If
                            End If
                            ' Columns 8 to 12 follow, one space apart, even when they are empty.
                            newField.Value = Value & " " & _
                                    separatedItems(8) & " " & _
                                    separatedItems(9) & " " & _
                                    separatedItems(10) & " " & _
                                    separatedItems(11) & " " & _
                                    separatedItems(12)

                        Case Else

                    End Select
                    newNVP.Add(newField)

                Next

                mNVP.Add(newNVP)

            End If

        Loop
        Finally
            sr.Close()
        End Try

    End Sub

    'SNS CSV
    Public Sub ParseSNSData()
        ' Comma-separated layout with no column-count check and no header skip, so every line
        ' becomes a record. Apostrophes are removed from each column used.
        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim newField As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim sr As StreamReader = New StreamReader(mSourceFile)
        Try

        sr.Peek()

        mNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Identification)

        Do While sr.Peek > 0

            Dim inputLine As String = sr.ReadLine
            Dim separatedItems() As String = inputLine.Split(","c)

            newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)

            For Each f As Field In mConfig.Fields
                newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(f.Name)
                Select Case newField.Name
                    Case "entrydate"
                        newField.Value = separatedItems(0).Replace("'", "")
                    Case "accountnumber"
                        newField.Value = separatedItems(1).Replace("'", "")
                    Case "currency"
                        newField.Value = separatedItems(7).Replace("'", "")
                    Case "indication"
                        ' The indication comes from the sign of the amount: a leading '-' gives D
                        ' and anything else gives C.
                        Dim myCol As String = separatedItems(10).Replace("'", "")
                        If myCol.Substring(0, 1) = "-" Then
                            newField.Value = "D"
                        Else
                            newField.Value = "C"
                        End If
                    Case "amount"
                        ' Only a leading minus is removed, so '-45.00' becomes "45.00", with the
                        ' indication above set to "D".
                        newField.Value = separatedItems(10).Replace("'", "").TrimStart("-"c)
                    Case "description"
                        ' Columns 2 and 17 are joined with no space between them.
                        newField.Value = separatedItems(2).Replace("'", "") & _
                                         separatedItems(17).Replace("'", "")
                    Case Else

                End Select
                newNVP.Add(newField)

            Next

            mNVP.Add(newNVP)

        Loop
        Finally
            sr.Close()
        End Try

    End Sub

    'POSTBANK CSV
    Public Sub ParseCsvData()
        ' Comma-separated layout with one record per line and no header skip. description1 starts
        ' with a zero-padded reference that ConcatenatorTransformer's 13-character split can
        ' reformat.
        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim newField As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair = Nothing
        Dim sr As StreamReader = New StreamReader(mSourceFile)
        Try

        sr.Peek()

        mNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Identification)

        Do While sr.Peek > 0

            Dim inputLine As String = sr.ReadLine
            Dim separatedItems() As String = inputLine.Split(","c)

            newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.RecordName)

            For Each f As Field In mConfig.Fields
                newField = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(f.Name)
                Select Case newField.Name

                    Case "ownaccountnumber"
                        newField.Value = separatedItems(0)
                    Case "entrydate"
                        ' Takes six characters, starting at the fourth character of column 1.
                        newField.Value = separatedItems(1).ToString.Substring(3, 6)
                    Case "description1"
                        Try
                            ' Column 4 is padded with zeros to 13 characters for lengths 7 and 10:
                            ' "1234567" becomes "0000001234567" and "1234567890" becomes
                            ' "0001234567890". A one-character column becomes 13 zeros, and other
                            ' lengths get three zeros. Column 5 loses its first and last
                            ' character.
                            If separatedItems(4).Length = 1 Then
                                newField.Value = "0000000000000 " & separatedItems(5).Substring(1, separatedItems(5).Length - 2)
                            ElseIf separatedItems(4).Length = 7 Then
                                newField.Value = "000000" & separatedItems(4) & " " & separatedItems(5).Substring(1, separatedItems(5).Length - 2)
                            Else
                                newField.Value = "000" & separatedItems(4) & " " & separatedItems(5).Substring(1, separatedItems(5).Length - 2)
                            End If
                        Catch
                            ' Any failure, such as column 5 being shorter than two characters,
                            ' leaves the field empty instead of stopping the parse.
                            newField.Value = ""
                        End Try

                    Case "amount"
                        newField.Value = separatedItems(7)
                    Case "indication"
                        ' Takes only the second character of column 8.
                        newField.Value = separatedItems(8).ToString.Substring(1, 1)
                    Case "description2"
                        Try
                            ' Strips the first and last character of column 10; a column shorter
                            ' than two characters throws, and the field gets an empty value.
                            newField.Value = separatedItems(10).ToString.Substring(1, separatedItems(10).ToString.Length - 2)
                        Catch
                            newField.Value = ""
                        End Try
                    Case "currency"
                        ' Currency is fixed, whatever the file contains.
                        newField.Value = "EUR"
                    Case Else

                End Select
                newNVP.Add(newField)

            Next

            mNVP.Add(newNVP)

        Loop
        Finally
            sr.Close()
        End Try

    End Sub


End Class
End Namespace
