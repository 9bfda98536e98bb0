Option Explicit On
Imports System
Imports PELMEVEL.Util
Imports PELMEVEL.Engine
Imports PELMEVEL.Lib
Imports PELMEVEL.Engine.DocEngine.DB

Namespace InvoiceLib
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
'class : OcrDocEngineDB
'
'**Description:
'Class containing the functions used to run specific run time
'queries against the PELMEVEL database, performed during the extraction
'process.
'
'**Functions:
'GetSearchKeywords
'Retrieves the search keywords for a search type and line.
'
'NotKeywordExist
'Checks for the existence of a keyword.  Used to verify whether the
'value MIGHT be a vendor or not.  This has to be reviewed.
'
'EndKeyWordExist
'Checks for the existence of a keyword that is used to trim the line
'passed in to make it shorter.
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public Class OcrDocEngineDB
        '**************************************************************************
        '*  Method:     NotKeywordExist                                           *
        '*  Called from:: ProcessDoc                                                *
        '*  Purpose: Finds an occurence of a not keyword (iIsNotKeyword = 1) in   *
        '*           s search line - based on search type.                           *
        '*           a specific field found in the search keywords table.           *
        '**************************************************************************
        Friend Function NotKeywordExist(ByVal oGlobals As OcrLibGlobals, ByVal sSearchType As String, ByVal sLinetext As String, ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As Boolean
            ' An empty keyword means any not keyword found in the line is enough.
            Return NotKeywordExist(oGlobals, sSearchType, sLinetext, "", bUseMinLength, bCalculateWordLength)
        End Function

        ''' <summary>
        ''' Returns True on the first not keyword that occurs in the line. When sKeyword is given,
        ''' that not keyword must also contain sKeyword. Returns False when nothing matches,
        ''' including when the list is empty.
        ''' </summary>
        Friend Function NotKeywordExist(ByVal oGlobals As OcrLibGlobals, ByVal sSearchType As String, ByVal sLinetext As String, ByVal sKeyword As String, ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As Boolean
            Dim OcrMgr As New OcrFieldMgr
            Dim aSearchKeywords As ArrayList
            Dim sSearchKeyword As String

            ' The line is lowercased before both the lookup and the search. sKeyword is used as
            ' passed.
            sLinetext = sLinetext.ToLower

            aSearchKeywords = GetSearchNotKeywords(oGlobals, sSearchType, sLinetext, bUseMinLength, bCalculateWordLength)

            For i As Integer = 0 To aSearchKeywords.Count - 1
                sSearchKeyword = aSearchKeywords(i).ToString

                ' A keyword longer than the line cannot occur in it, so ContainsKeywords is not
                ' called.
                If sLinetext.Length >= sSearchKeyword.Length Then
                    If OcrMgr.ContainsKeywords(sLinetext, sSearchKeyword, 0) Then
                        If sKeyword = "" Then
                            Return True
                        Else
                            ' The second test looks for sKeyword inside the not keyword that was
                            ' found, not inside the line. With not keyword "vi" and sKeyword "hr"
                            ' it fails, because "vi" does not contain "hr".
                            If sSearchKeyword.Length >= sKeyword.Length Then
                                If OcrMgr.ContainsKeywords(sSearchKeyword, sKeyword, 0) Then
                                    Return True
                                End If
                            End If
                        End If
                    End If

                End If

            Next i
            Return False

        End Function

        '**************************************************************************
        '*  Method:     EndKeyWordExist                                           *
        '*  Called from: ProcessDoc                                              *
        '*  Purpose: Find an occurence of an end keyword (iIsEndKeyword = 1)in     *
        '*           a search list of fields found in the search keywords table.   *
        '*           based on search type.                                          *
        '**************************************************************************
        Friend Function EndKeyWordExist(ByVal oGlobals As OcrLibGlobals, ByVal sSearchType As String, ByVal sLinetext As String, ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As Boolean
            ' An empty keyword means any end keyword found in the line is enough.
            Return EndKeyWordExist(oGlobals, sSearchType, sLinetext, "", bUseMinLength, bCalculateWordLength)
        End Function
        'Interface to endkeywordexist function using two parameters passed in instead of one.
        '1.  Checks if there is a keyword in a not keyword condition.
        '2.  If it has been found, then check that the end keyword contains the not keyword.
        '   (In a special example, VI was being chosen as a not keyword in 110411.txt.  Along 
        '    with HR001WGEMYM53815 being found.  the previous code was inc orrectly extracting HR
        '    as the value because it was taking the HR from the beginning of the string
        Friend Function EndKeyWordExist(ByVal oGlobals As OcrLibGlobals, ByVal sSearchType As String, ByVal sLinetext As String, ByVal sKeyword As String, ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As Boolean
            Dim OcrMgr As New OcrFieldMgr
            Dim aSearchKeywords As ArrayList
            Dim sSearchKeyword As String

            ' Lowercased before the lookup and the search, as in NotKeywordExist.
            sLinetext = sLinetext.ToLower

            aSearchKeywords = GetSearchEndKeyWords(oGlobals, sSearchType, sLinetext, bUseMinLength, bCalculateWordLength)

            For i As Integer = 0 To aSearchKeywords.Count - 1
                sSearchKeyword = aSearchKeywords(i).ToString

                ' An end keyword longer than the line is skipped.
                If sLinetext.Length >= sSearchKeyword.Length Then
                    If OcrMgr.ContainsKeywords(sLinetext, sSearchKeyword, 0) Then
                        If sKeyword = "" Then
                            Return True
                        Else
                            ' As with not keywords, sKeyword is looked for inside the end keyword
                            ' found, not inside the line.
                            If sSearchKeyword.Length >= sKeyword.Length Then
                                If OcrMgr.ContainsKeywords(sSearchKeyword, sKeyword, 0) Then
                                    Return True
                                End If
                            End If

                        End If
                    End If
                End If

            Next i
            Return False

        End Function

        '**************************************************************************
        '*  Method:     GetSearchKeywords                                         *
        '*  Called from:ProcessDoc                                              *
        '*  Purpose: Retrieves a list of search keyword entries, from the search  *
        '*           from keyword table (iIsKeyword=1) - based on search type     *
        '*           and line, following the parameters.                           *
        '**************************************************************************
        Friend Function GetSearchKeywords(ByVal oGlobals As OcrLibGlobals, ByVal sType As String, ByVal sLine As String, ByVal bCalculateWordLength As Boolean) As ArrayList
            ' Percentage handling is always off through this entry point.
            Return _getSearchKeywords(oGlobals, sType, sLine, False, bCalculateWordLength)
        End Function

        ''' <summary>
        ''' Returns an empty list when the line is judged not relevant, when the maximum keyword
        ''' length is 2 or less, or when no keyword data set is loaded. Otherwise returns the
        ''' nonblank formats of the matching Word entries.
        ''' </summary>
        Private Function _getSearchKeywords(ByVal oGlobals As OcrLibGlobals, ByVal sType As String, ByVal sLine As String, ByVal bIsPercentage As Boolean, ByVal bCalculateWordLength As Boolean) As ArrayList

            Dim OcrFieldMgr As New OcrFieldMgr

            Dim aSearchKeywords As New ArrayList                'Array list containing the values
            '                   found in the search keywords table.
            Dim aSKey() As Dictionary.SearchKeyword.SKeyword    'Item from the search keywords data set
            '                                                       returned by find format.
            Dim iMinLen As Integer      'Intermediary variable used to pass back the minimum length specified
            '                           by the search keyword
            Dim iMaxLen As Integer      'Intermediary variable passed back from the getkeywordlength
            '                           function.
            Dim iWordCount As Integer   'Calculated by the code.  the actual number of words in the text
            '                           string being passed in
            '                           function.
            If bIsPercentage Then
                ' Percentage lookups use fixed lengths 1 to 3 and skip the relevance test. A
                ' maximum of 3 passes the "<= 2" guard below.
                iMinLen = 1
                iMaxLen = 3
            Else
                If bCalculateWordLength Then
                    If Not OcrFieldMgr.IsRelevantText(sLine) Then
                        Return aSearchKeywords
                    End If
                End If
                OcrFieldMgr.getKeywordLength(sLine, iMinLen, iMaxLen)
                If iMaxLen = 0 Then
                    ' sType is lowercased first, so only a lower-case constant can match. For the
                    ' one-word type, a maximum of 0 is replaced by the line length, so a line of 3
                    ' or more characters still reaches the lookup.
                    If sType.ToLower = BD_TBL_SEARCH_KEYWORDS_ELEMENTS.strHASONEWORD Then
                        iMaxLen = sLine.Length
                    End If
                End If
            End If

            OcrFieldMgr.getFirstLetterWords(sLine)
            iWordCount = OcrFieldMgr.getWordCount(sLine)

            ' At least one word is passed to FindFormat, so a line with no counted words is looked
            ' up as a single word.
            If iWordCount = 0 Then
                iWordCount = 1
            End If


            ' Here the minimum and maximum lengths act only as this guard. FindFormat is given 1
            ' and the trimmed line length instead.
            If iMaxLen <= 2 Then Return aSearchKeywords
            If oGlobals.SearchKeywordDS Is Nothing Then Return aSearchKeywords
            aSKey = oGlobals.SearchKeywordDS.Collection.FindFormat(1, sLine.Trim.Length, Dictionary.SearchKeyword.Types.Word, iWordCount, sType)

            For i As Integer = 0 To aSKey.Length - 1
                Dim skey As String = aSKey(i).Format.ToString
                If Not skey.Trim = "" Then
                    If bIsPercentage Then
                        ' For percentages, "0" entries from the table are dropped and one "0" is
                        ' appended at the end. "0" then appears exactly once, after all other
                        ' entries.
                        If skey.Trim <> "0" Then
                            aSearchKeywords.Add(skey)
                        End If
                    Else
                        aSearchKeywords.Add(skey)
                    End If
                End If
            Next

            If bIsPercentage Then
                aSearchKeywords.Add("0")
            End If

            Return aSearchKeywords

        End Function

        ''' <summary>
        ''' Same guards as the search keyword lookup. Here the computed minimum and maximum lengths
        ''' go to FindFormat for not keywords.
        ''' </summary>
        Friend Function GetSearchNotKeywords(ByVal oGlobals As OcrLibGlobals, ByVal sType As String, ByVal sLine As String, ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As ArrayList

            Dim OcrFieldMgr As New OcrFieldMgr

            Dim aSearchKeywords As New ArrayList                'Array list containing the values
            '                   found in the search keywords table.
            Dim aSKey() As Dictionary.SearchKeyword.SKeyword    'Item from the search keywords data set
            '                                                       returned by find format.
            Dim iMinLen As Integer      'Intermediary variable used to pass back the minimum length specified
            '                           by the search keyword
            Dim iMaxLen As Integer      'Intermediary variable passed back from the getkeywordlength
            '                           function.
            Dim iWordCount As Integer   'Calculated by the code.  the actual number of words in the text
            '                           string being passed in
            '                           function.

            If bCalculateWordLength Then
                If Not OcrFieldMgr.IsRelevantText(sLine) Then
                    Return aSearchKeywords
                End If
            End If

            OcrFieldMgr.getKeywordLength(sLine, iMinLen, iMaxLen)
            OcrFieldMgr.getFirstLetterWords(sLine)
            ' Without bUseMinLength, the minimum length passed to FindFormat is fixed at 3.
            If bUseMinLength = False Then iMinLen = 3
            iWordCount = OcrFieldMgr.getWordCount(sLine)

            If iWordCount = 0 Then iWordCount = 1

            ' A maximum length of 2 or less returns an empty list before any lookup.
            If iMaxLen <= 2 Then Return aSearchKeywords
            If oGlobals.SearchKeywordDS Is Nothing Then Return aSearchKeywords
            aSKey = oGlobals.SearchKeywordDS.Collection.FindFormat(iMinLen, iMaxLen, Dictionary.SearchKeyword.Types.NotKeyword, iWordCount, sType)

            For i As Integer = 0 To aSKey.Length - 1
                Dim skey As String = aSKey(i).Format
                If skey.Trim <> "" Then
                    aSearchKeywords.Add(skey)
                End If
            Next

            Return aSearchKeywords
        End Function
        '**************************************************************************
        '*  Method:     GetSearchEndKeyWords                                                 *
        '*  Called from: NotKeywordExist and ProcessDoc                                               *
        '*  Purpose: Retrieves a list of keywords used to limit data extraction   *
        '*           type - based on parameters used in the function                *
        '**************************************************************************
        Friend Function GetSearchEndKeyWords(ByVal oGlobals As OcrLibGlobals, ByVal sType As String, ByVal sLine As String, ByVal bUseMinLength As Boolean, ByVal bCalculateWordLength As Boolean) As ArrayList

            ' Same steps and guards as GetSearchNotKeywords, applied to end keywords.
            Dim OcrFieldMgr As New OcrFieldMgr
            Dim aSearchKeywords As New ArrayList                'Array list containing the values
            '                   found in the search keywords table.

            Dim iMinLen As Integer      'Intermediary variable used to pass back the minimum length specified
            '                           by the search keyword
            Dim iMaxLen As Integer      'Intermediary variable passed back from the getkeywordlength
            '                           function.
            Dim iWordCount As Integer   'Calculated by the code.  the actual number of words in the text
            '                           string being passed in
            '                           function.

            If bCalculateWordLength Then
                If Not OcrFieldMgr.IsRelevantText(sLine) Then
                    Return aSearchKeywords
                End If
            End If

            OcrFieldMgr.getKeywordLength(sLine, iMinLen, iMaxLen)
            OcrFieldMgr.getFirstLetterWords(sLine)
            ' Without bUseMinLength, the minimum length passed to FindFormat is fixed at 3.
            If bUseMinLength = False Then iMinLen = 3
            iWordCount = OcrFieldMgr.getWordCount(sLine)


            Dim aSKey() As Dictionary.SearchKeyword.SKeyword    'Item from the search keywords data set
            '                                                       returned by find format.


            If iWordCount = 0 Then iWordCount = 1        'Fixes the word count to be at least 1.

            ' A maximum length of 2 or less, or no keyword data set, gives an empty list.
            If iMaxLen <= 2 Then Return aSearchKeywords
            If oGlobals.SearchKeywordDS Is Nothing Then Return aSearchKeywords
            aSKey = oGlobals.SearchKeywordDS.Collection.FindFormat(iMinLen, iMaxLen, Dictionary.SearchKeyword.Types.EndKeyWord, iWordCount, sType)

            For i As Integer = 0 To aSKey.Length - 1
                Dim skey As String = aSKey(i).Format
                If skey.Trim <> "" Then
                    aSearchKeywords.Add(skey)
                End If
            Next

            Return aSearchKeywords

        End Function


    End Class

End Namespace
