' Two rule objects that rewrite trees of NameValuePair entries. Each Process calls ResetSearch,
' then FindNameValuePair with a name and a NameValueTypes collection, then reads
' NameValuePairsFound. These are Shared members, so each search is reset first and its hits read
' before the next search starts. StringSequenceProcessor strips its separator character from part
' of each matching pair's value. AddNVPByCharacterValue attaches one of two configured pairs to
' each grouping pair, according to one character of a condition pair inside it.
Option Explicit On

Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.StringProcessors
    Public Class StringSequenceProcessor
        Private mStartingPoint As Integer
        Private mNVPName As String
        Private mLength As Integer
        Private mSep As Char

        ''' <summary>
        ''' Zero-based position in each value where scanning begins.
        ''' </summary>
        Public Property StartingPoint() As Integer
            Get
                Return mStartingPoint
            End Get
            Set(ByVal Value As Integer)
                mStartingPoint = Value
            End Set
        End Property

        Public Property NVPName() As String
            Get
                Return mNVPName
            End Get
            Set(ByVal Value As String)
                mNVPName = Value
            End Set
        End Property

        ''' <summary>
        ''' Number of non-separator characters to keep; zero or less means scan to the end of the
        ''' value.
        ''' </summary>
        Public Property Length() As Integer
            Get
                Return mLength
            End Get
            Set(ByVal Value As Integer)
                mLength = Value
            End Set
        End Property

        ''' <summary>
        ''' Character dropped from the scanned part; left unset it is Chr(0).
        ''' </summary>
        Public Property Seperator() As Char
            Get
                Return mSep
            End Get
            Set(ByVal Value As Char)
                mSep = Value
            End Set
        End Property


        Public Sub New()

        End Sub

        ''' <summary>
        ''' For each pair named NVPName under nvp, walks the value from StartingPoint, copies every
        ''' character except Seperator, and swaps the scanned text for the copy. Example: value
        ''' "AB12/34CD", StartingPoint 2, Length 4, Seperator "/". The scan reads "1" and "2", skips
        ''' "/", reads "3" and "4", and stops with originalStr "12/34" and retStr "1234". The value
        ''' becomes "AB1234CD".
        ''' </summary>
        Public Sub Process(ByVal nvp As NameValuePair)
            Dim nvps As List(Of NameValuePair) = Nothing

            Dim chars() As Char = Nothing
            Dim retStr As String = Nothing
            Dim charCount As Integer = 0
            Dim lengthReached As Boolean = False
            Dim cnt As Integer = 0
            Dim c As Char = Nothing
            Dim chrCnt As Integer = 0
            Dim isSep As Boolean = False
            Dim originalStr As String = Nothing

            charCount = 0

            ' A Nothing argument leaves everything unchanged.
            If Not nvp Is Nothing Then
                NameValuePair.ResetSearch()
                NameValuePair.FindNameValuePair(Me.NVPName, nvp.NameValueTypes)
                nvps = NameValuePair.NameValuePairsFound
                For Each currentNvp As NameValuePair In nvps
                    Trace.WriteLine("")
                    retStr = ""
                    lengthReached = False
                    charCount = 0
                    cnt = 0
                    ' Counters restart for each found pair, so one pair's scan never affects the
                    ' next.
                    chrCnt = Me.StartingPoint
                    chars = currentNvp.Value.ToCharArray
                    originalStr = ""
                    isSep = False

                    Trace.WriteLine("Value: " & currentNvp.Value)
                    Do
                        ' The loop body runs at least once, so a StartingPoint at or past the
                        ' value's end lands in the Else branch on the first pass.
                        If chars.Length > chrCnt Then
                            c = chars(chrCnt)
                            If c <> Me.Seperator Then
                                retStr &= c
                                charCount += 1
                                originalStr &= c
                                chrCnt += 1
                                cnt += 1
                                ' cnt counts only kept characters, so separators do not use up
                                ' Length.
                                If Me.Length > 0 Then
                                    If cnt = Me.Length Then
                                        lengthReached = True
                                    End If
                                Else
                                    ' With no Length, this fires only if no separator was met;
                                    ' otherwise the loop ends when chrCnt reaches the end.
                                    If cnt = chars.Length - Me.StartingPoint Then
                                        lengthReached = True
                                    End If
                                End If
                            Else
                                ' Separators go into originalStr but not retStr, so the
                                ' replacement removes them.
                                chrCnt += 1
                                charCount += 1
                                originalStr &= c
                            End If
                        Else
                            ' isSep becomes True only here, when the start lay beyond the value.
                            lengthReached = True
                            isSep = True
                        End If
                    Loop Until lengthReached Or chrCnt = chars.Length
                    Trace.WriteLine("Old Value: " & originalStr)
                    Trace.WriteLine("New Value: " & retStr)
                    ' Skipped when the start lay beyond the value's end, leaving that value
                    ' untouched.
                    If Not isSep Then
                        ' Replace changes every occurrence of originalStr in the value, not just
                        ' the scanned span: with "12/34" appearing twice, both become "1234". When
                        ' the scan met no separator, originalStr equals retStr and the value stays
                        ' the same.
                        currentNvp.Value = currentNvp.Value.Replace(originalStr, retStr)
                    End If
                Next
            End If
        End Sub

    End Class

    Public Class AddNVPByCharacterValue
        ''' <summary>
        ''' Name of the pairs that each receive an added pair.
        ''' </summary>
        Private mGroupingLevel As String
        Private mConditionNVPName As String
        ''' <summary>
        ''' Zero-based index into the condition pair's value.
        ''' </summary>
        Private mCharIndex As Integer
        Private mCharValue As Char
        ''' <summary>
        ''' TrueNVP and FalseNVP are the objects handed to Add; the same object goes to every
        ''' grouping pair on that branch.
        ''' </summary>
        Private mTrueNVP As NameValuePair
        Private mFalseNVP As NameValuePair


        Public Property GroupingLevel() As String
            Get
                Return mGroupingLevel
            End Get
            Set(ByVal Value As String)
                mGroupingLevel = Value
            End Set
        End Property

        Public Property ConditionNVPName() As String
            Get
                Return mConditionNVPName
            End Get
            Set(ByVal Value As String)
                mConditionNVPName = Value
            End Set
        End Property

        Public Property CharIndex() As Integer
            Get
                Return mCharIndex
            End Get
            Set(ByVal Value As Integer)
                mCharIndex = Value
            End Set
        End Property

        Public Property CharValue() As Char
            Get
                Return mCharValue
            End Get
            Set(ByVal Value As Char)
                mCharValue = Value
            End Set
        End Property

        Public Property TrueNVP() As NameValuePair
            Get
                Return mTrueNVP
            End Get
            Set(ByVal Value As NameValuePair)
                mTrueNVP = Value
            End Set
        End Property

        Public Property FalseNVP() As NameValuePair
            Get
                Return mFalseNVP
            End Get
            Set(ByVal Value As NameValuePair)
                mFalseNVP = Value
            End Set
        End Property

        Public Sub New()

        End Sub

        ''' <summary>
        ''' For each pair named GroupingLevel under nvp, finds the first pair named ConditionNVPName
        ''' inside it. It adds TrueNVP when the character at CharIndex equals CharValue, otherwise
        ''' FalseNVP. Example: with CharIndex 0 and CharValue "C", a condition value "C123" adds
        ''' TrueNVP and "D123" adds FalseNVP.
        ''' </summary>
        Public Sub Process(ByVal nvp As NameValuePair)
            Dim nvps As List(Of NameValuePair) = Nothing
            If Not nvp Is Nothing Then
                NameValuePair.ResetSearch()
                NameValuePair.FindNameValuePair(Me.GroupingLevel, nvp.NameValueTypes)
                nvps = NameValuePair.NameValuePairsFound
                For Each currentNvp As NameValuePair In nvps
                    Dim c As Char = Nothing
                    Dim conditionNVP As NameValuePair = Nothing

                    ' Searches inside the current group only, after resetting the shared search
                    ' state.
                    NameValuePair.ResetSearch()
                    NameValuePair.FindNameValuePair(Me.ConditionNVPName, currentNvp.NameValueTypes)
                    ' A group without a condition pair gets neither TrueNVP nor FalseNVP.
                    If NameValuePair.NameValuePairsFound.Count > 0 Then
                        conditionNVP = NameValuePair.NameValuePairsFound(0)
                        If Not conditionNVP Is Nothing Then
                            ' CharIndex must be below the value's length; otherwise Chars throws
                            ' IndexOutOfRangeException.
                            c = conditionNVP.Value.Chars(Me.CharIndex)
                            If c = Me.CharValue Then
                                currentNvp.Add(Me.TrueNVP)
                            Else
                                currentNvp.Add(Me.FalseNVP)
                            End If
                        End If
                    End If
                Next
            End If
        End Sub
    End Class


End Namespace
