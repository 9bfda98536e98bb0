' Builds one combined text value for each group of name-value pairs and attaches it to that group.
' Process finds every pair named Configuration.GroupingLevel under the input tree. For each group
' it looks up each configured field in order, takes the first match's value, may reformat it
' depending on the type code, and appends it followed by Seperator. The result, wrapped in
' FixedStart and FixedEnding, is added to the group as a new child named Configuration.Name. Every
' lookup goes through the shared search state on NameValuePair, so each search is reset before it
' runs.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports System.Collections.Generic


Namespace Wrapper.eBank.Shared.ConcatenatorProcessor
Public Class ConcatenatorTransformer

    ''' <summary>
    ''' Root of the tree searched for groups; it is changed in place, because a new pair is added to
    ''' each group found under it.
    ''' </summary>
    Dim mInputData As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair
    Dim mConfig As Configuration
    ''' <summary>
    ''' FixedStart, FixedEnding and Seperator start as empty strings, so Process works without
    ''' setting them and then just joins the values.
    ''' </summary>
    Dim mFixedStart As String = ""
    Dim mFixedEnding As String = ""
    Dim mSeperator As String = ""

    Public Property Seperator() As String
        Get
            Return mSeperator
        End Get
        Set(ByVal value As String)
            mSeperator = value
        End Set
    End Property

    Public Property FixedStart() As String
        Get
            Return mFixedStart
        End Get
        Set(ByVal value As String)
            mFixedStart = value
        End Set
    End Property

    Public Property FixedEnding() As String
        Get
            Return mFixedEnding
        End Get
        Set(ByVal value As String)
            mFixedEnding = value
        End Set
    End Property

    Public Sub New(ByVal inputData As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair, ByVal config As Configuration)

        mInputData = inputData
        mConfig = config

    End Sub

    ''' <summary>
    ''' Same as Process with an empty type code, which falls to the default case and appends every
    ''' found field unchanged.
    ''' </summary>
    Public Sub Process()

        Process("")


    End Sub

    ''' <summary>
    ''' Fields are taken in the order of mConfig.Fields, and a field with no match under the group
    ''' adds nothing, not even a separator. In a named case, fields other than the names that case
    ''' tests are skipped; an unknown code appends every found field as read.
    ''' </summary>
    Public Sub Process(ByVal sType As String)

        Dim foundNVPs As List(Of PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair) = Nothing
        Dim concatenatedValue As String
        Dim newNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair
        Dim fieldvalue As String

        'Find group by which to concatenate
        NameValuePair.ResetSearch()
        ' FindNameValuePair reports through the shared NameValuePairsFound, so the search is reset
        ' first to start from an empty result.
        NameValuePair.FindNameValuePair(mConfig.GroupingLevel, mInputData.NameValueTypes)
        ' foundNVPs holds the groups, while the field lookups below reset and refill the same
        ' shared search once for every field of every group.
        foundNVPs = NameValuePair.NameValuePairsFound

        For Each deelNVP As NameValuePair In foundNVPs

            concatenatedValue = Nothing
            newNVP = Nothing
            concatenatedValue = ""

            For Each f As Field In mConfig.Fields
                fieldvalue = Nothing
                'search for fields
                NameValuePair.ResetSearch()
                ' Only the current group's NameValueTypes are searched, so each value comes from
                ' the group being built.
                NameValuePair.FindNameValuePair(f.Name, deelNVP.NameValueTypes)

                If NameValuePair.NameValuePairsFound.Count > 0 Then
                    Select Case sType
                        Case "RABOMUT", "RABOCSV", "RABOASC"

                            If f.Name = "description" OrElse f.Name = "description1" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value    'There is 1 item per group (unique identification per group)
                                ' The first 10 characters are the reference g1 and the rest the
                                ' text g2; values of 10 characters or fewer pass through unchanged
                                ' apart from the trailing-space trim.
                                If fieldvalue.Length > 10 Then
                                    Dim g1 As String = fieldvalue.Substring(0, 10)
                                    Dim g2 As String = fieldvalue.Substring(10)
                                    ' An all-zero reference is dropped, leaving only the text
                                    ' without its leading spaces.
                                    If g1 = "0000000000" Then
                                        fieldvalue = g2.TrimStart(" "c)
                                    ElseIf g1.Substring(0, 1).ToUpper = "P" Then
                                        Dim bank As String = "00" & g1.Substring(1, 9)
                                        g1 = ""
                                        For i As Integer = 0 To 10
                                            If (bank.Substring(i, 1) <> "0") Then
                                                g1 = g1 & bank.Substring(i)
                                                Exit For
                                            Else
                                                g1 = g1 & " "
                                            End If
                                        Next
                                        fieldvalue = "GIRO" & g1 & " " & g2
                                    ElseIf IsNumeric(g1, 100) AndAlso g1.Length = 10 Then
                                        fieldvalue = g1.Substring(0, 3) & "." & g1.Substring(3, 2) & "." & g1.Substring(5, 2) & "." & g1.Substring(7, 3) & " " & g2.TrimStart(" "c)
                                    ElseIf IsNumeric(g1, 100) AndAlso g1.Length = 9 Then
                                        fieldvalue = g1.Substring(0, 2) & "." & g1.Substring(2, 2) & "." & g1.Substring(4, 2) & "." & g1.Substring(6, 3) & " " & g2.TrimStart(" "c)
                                    End If
                                End If
                                ' Trailing spaces are trimmed before the separator, also for
                                ' values that matched no branch.
                                concatenatedValue &= fieldvalue.TrimEnd(" "c) & Seperator

                            ElseIf f.Name = "description2" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value
                                ' The second description line is appended as read, without
                                ' trimming.
                                concatenatedValue &= fieldvalue & Seperator

                            End If

                        Case "SNSCSV"

                            If f.Name = "description" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value    'There is 1 item per group (unique identification per group)
                                If fieldvalue.Length > 10 Then
                                    Dim g1 As String = fieldvalue.Substring(0, 10)
                                    Dim g2 As String = fieldvalue.Substring(10)
                                    If g1 = "0000000000" Then
                                        fieldvalue = g2.TrimStart(" "c)
                                    ElseIf g1.Substring(0, 2).ToUpper = "00" Then
                                        Dim bank As String = "00" & g1.Substring(1, 9)
                                        g1 = ""
                                        For i As Integer = 0 To 10
                                            If (bank.Substring(i, 1) <> "0") Then
                                                g1 = g1 & bank.Substring(i)
                                                Exit For
                                            Else
                                                g1 = g1 & " "
                                            End If
                                        Next
                                        fieldvalue = "GIRO" & g1 & " " & g2
                                    ElseIf IsNumeric(g1, 100) AndAlso g1.Length = 10 Then
                                        fieldvalue = g1.Substring(0, 3) & "." & g1.Substring(3, 2) & "." & g1.Substring(5, 2) & "." & g1.Substring(7, 3) & " " & g2.TrimStart(" "c)
                                    ElseIf IsNumeric(g1, 100) AndAlso g1.Length = 9 Then
                                        fieldvalue = g1.Substring(0, 2) & "." & g1.Substring(2, 2) & "." & g1.Substring(4, 2) & "." & g1.Substring(6, 3) & " " & g2.TrimStart(" "c)
                                    End If
                                End If
                                concatenatedValue &= fieldvalue.TrimEnd(" "c) & Seperator

                            ElseIf f.Name = "description2" Then  'New field for SNS -> There is no grouping over description lines here!
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value
                                concatenatedValue &= fieldvalue & Seperator

                            End If


                        Case "POSTASC", "POSTCSV"

                            If f.Name = "description1" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value    'There is 1 item per group (unique identification per group)
                                ' This case splits at 13 characters, which matches the zero-padded
                                ' reference that ParseCsvData puts at the start of description1.
                                If fieldvalue.Length > 13 Then
                                    Dim g1 As String = fieldvalue.Substring(0, 13)
                                    Dim g2 As String = fieldvalue.Substring(13)
                                    If g1 = "0000000000000" Then
                                        fieldvalue = g2.TrimStart(" "c)
                                    ElseIf g1.Substring(0, 5).ToUpper = "00000" Then
                                        Dim bank As String = g1.Substring(2, 11)
                                        g1 = ""
                                        For i As Integer = 0 To 10
                                            If (bank.Substring(i, 1) <> "0") Then
                                                g1 = g1 & bank.Substring(i)
                                                Exit For
                                            Else
                                                g1 = g1 & " "
                                            End If
                                        Next
                                        fieldvalue = "GIRO" & g1 & " " & g2
                                    ElseIf g1.Substring(0, 3).ToUpper = "000" Then
                                        g1 = g1.Substring(3, 10)
                                        If IsNumeric(g1, 100) Then
                                            fieldvalue = g1.Substring(0, 3) & "." & g1.Substring(3, 2) & "." & g1.Substring(5, 2) & "." & g1.Substring(7, 3) & " " & g2.TrimStart(" "c)
                                        End If
                                    End If
                                End If
                                concatenatedValue &= fieldvalue.TrimEnd(" "c) & Seperator

                            ElseIf f.Name = "description" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value
                                concatenatedValue &= fieldvalue & Seperator

                            End If

                        Case "INGASC"
                            If f.Name = "accountnumber" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value    'There is 1 item per group (unique identification per group)
                                ' A one-character account number is skipped entirely, so neither
                                ' it nor a separator is appended.
                                If fieldvalue.Length <> 1 Then
                                    If fieldvalue.IndexOf("GIRO") <> -1 Then
                                        ' When "GIRO" appears, every single space becomes four, so
                                        ' "GIRO 12345" becomes "GIRO    12345".
                                        fieldvalue = fieldvalue.Replace(" ", "    ")
                                    End If
                                    concatenatedValue &= fieldvalue.TrimEnd(" "c) & Seperator
                                End If
                            ElseIf f.Name = "description" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value
                                concatenatedValue &= fieldvalue & Seperator
                            End If

                        Case "FORTASC"
                            If f.Name = "description" Then
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value    'There is 1 item per group (unique identification per group)
                                If fieldvalue.Length > 13 Then
                                    ' Here the reference is the last 13 characters and the text is
                                    ' everything before them.
                                    Dim ref = fieldvalue.Substring(fieldvalue.Length - 13, 13)
                                    Dim text = fieldvalue.Substring(0, fieldvalue.Length - 13)
                                    ' A tail that IsNumeric rejects is dropped, and only the text
                                    ' remains.
                                    If Not IsNumeric(ref, 100) Then
                                        fieldvalue = text.TrimEnd(" "c)
                                    Else
                                        ' A tail of only zeros and dots is dropped as well.
                                        If ref.Replace(".", "").TrimStart("0"c) = "" Then
                                            fieldvalue = text.TrimEnd(" "c)
                                        ElseIf ref.Substring(0, 3) = "000" Then
                                            Dim bank = ref.Replace(".", "")
                                            ref = ""
                                            For i As Integer = 0 To bank.Length - 1
                                                If (bank.Substring(i, 1) <> "0") Then
                                                    ref = ref & bank.Substring(i)
                                                    Exit For
                                                Else
                                                    ref = ref & " "
                                                End If
                                            Next
                                            fieldvalue = "GIRO" & ref & " " & text.TrimEnd(" "c)
                                        ElseIf ref.Substring(0, 1) = "0" Then
                                            fieldvalue = ref & " " & text.TrimEnd(" "c)
                                        End If
                                    End If
                                End If
                                concatenatedValue &= fieldvalue.TrimEnd(" "c) & Seperator
                            ElseIf f.Name = "description1" Then  'New field for FORTIS -> There is no grouping over description lines here!
                                fieldvalue = NameValuePair.NameValuePairsFound(0).Value
                                concatenatedValue &= fieldvalue & Seperator
                            End If

                        ' Any other type code, including the empty one from Process(), appends
                        ' each found value unchanged.
                        Case Else
                            'default
                            fieldvalue = NameValuePair.NameValuePairsFound(0).Value    'There is 1 item per group (unique identification per group)
                            concatenatedValue &= fieldvalue & Seperator
                    End Select


                End If

            Next

            ' The separator after the last field stays inside FixedEnding: with FixedStart "[",
            ' Seperator ";" and FixedEnding "]", the values "a" and "b" give "[a;b;]".
            concatenatedValue = FixedStart & concatenatedValue & FixedEnding

            ' Every group gets a new child, even when no field matched; its value is then just
            ' FixedStart and FixedEnding. Calling Process again adds a second child with the same
            ' name.
            newNVP = New PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair(mConfig.Name, concatenatedValue)

            deelNVP.Add(newNVP)

        Next

    End Sub

    ''' <summary>
    ''' Spaces, apostrophes, commas and dots are removed. The share of the remaining characters that
    ''' are digits, or a '-' at the first or last position, is rounded to two decimals and compared
    ''' with _perc. With 100, "123.45.678" (8 of 8) passes and "12A4" (3 of 4, 75) fails; a string
    ''' that is empty after stripping fails.
    ''' </summary>
    Private Function IsNumeric(ByVal _valnbr As String, ByVal _perc As Integer) As Boolean
        Dim iCountGoed As Integer = 0
        Dim decPerc As Decimal

        _valnbr = _valnbr.Replace(" ", "")
        _valnbr = _valnbr.Replace("'", "")
        _valnbr = _valnbr.Replace(",", "")
        _valnbr = _valnbr.Replace(".", "")
        _valnbr = _valnbr.Trim()

        If _valnbr.Length = 0 Then
            Return False
        End If
        For i As Integer = 0 To _valnbr.Length - 1
            If _valnbr.Chars(i) = "-" Then
                If (i = 0 OrElse i = _valnbr.Length - 1) Then
                    iCountGoed += 1
                End If
            ElseIf Char.IsDigit(_valnbr.Chars(i)) OrElse _
                    _valnbr.Chars(i) = "." OrElse _
                    _valnbr.Chars(i) = "," Then

                iCountGoed += 1
            End If
        Next
        decPerc = Math.Round((System.Convert.ToDecimal(iCountGoed) / System.Convert.ToDecimal(_valnbr.Length) * 100), 2, MidpointRounding.AwayFromZero)
        If decPerc >= _perc Then
            Return True
        End If
        Return False
    End Function


End Class
End Namespace
