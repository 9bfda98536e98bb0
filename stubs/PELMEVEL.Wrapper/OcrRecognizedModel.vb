' Stand-in copy (PELMEVEL.Wrapper): the OCR page/line/word/character model of 016 WebScan/OcrResults,
' moved to namespace PELMEVEL.OcrResults so the engine layer can fill it and 006 can read it.
Imports System.Drawing
Imports System.Text

Namespace OcrResults
    <Serializable()> Public Class OcrEngineDocumentPage
        Inherits OcrEngineRecognizedObject

        ''' <summary>
        ''' Mean of the line percentages, rounded the same way. Each line value is already rounded,
        ''' so rounding compounds: lines of 33 and 50 give 41.5, which becomes 42. A page without
        ''' lines gives 0.
        ''' </summary>
        Public ReadOnly Property SuspectPercentage() As Decimal
            Get
                Dim flCalcTotality As Decimal = 0
                For Each line As OcrEngineRecognizedLine In m_Coll
                    flCalcTotality += line.SuspectPercentage
                Next
                If m_Coll.Count <> 0 Then
                    Return Decimal.Round(((flCalcTotality / (System.Convert.ToDecimal(m_Coll.Count) * 100)) * 100), 0)
                End If
                Return 0
            End Get
        End Property

        ''' <summary>
        ''' Page rectangles stay zero-sized until they are set.
        ''' </summary>
        Public Property RecognizedTransferFormRectangle() As System.Drawing.Rectangle
            Get
                Return m_rcTransferForm
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                m_rcTransferForm = value
            End Set
        End Property

        Public Property RecognizedAmountsRectangle() As System.Drawing.Rectangle
            Get
                Return m_rcAmountOcrd
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                m_rcAmountOcrd = value
            End Set
        End Property

        Public Property RecognizedTableRectangle() As System.Drawing.Rectangle

            Get
                Return m_rcTableOcrd
            End Get
            Set(ByVal value As System.Drawing.Rectangle)
                m_rcTableOcrd = value
            End Set
        End Property

        Public ReadOnly Property Lines() As OcrEngineRecognizedLineCollection
            Get
                Return m_Coll
            End Get
        End Property

        Friend Sub AddLine(ByVal val As OcrEngineRecognizedLine)
            m_Coll.Add(val)

        End Sub
        Friend Sub AddLines(ByVal coll As OcrEngineRecognizedLineCollection)
            For Each line As OcrEngineRecognizedLine In coll
                AddLine(line)
            Next
        End Sub
        ''' <summary>
        ''' True as soon as any line holds a word equal to sValue, ignoring case.
        ''' </summary>
        Public Function FindWord(ByVal sValue As String) As Boolean
            For Each line As OcrEngineRecognizedLine In m_Coll
                If line.FindWord(sValue) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Returns words at least iLength long, not exactly that long. They come in line order,
        ''' then word order, with duplicates kept. The length test repeats the one each line already
        ''' applies.
        ''' </summary>
        Public Function FindWordsOfLength(ByVal iLength As Integer) As Specialized.StringCollection
            Dim coll As New Specialized.StringCollection
            For Each line As OcrEngineRecognizedLine In m_Coll
                Dim myColl As Specialized.StringCollection = line.FindWordsOfLength(iLength)
                For Each strWord As String In myColl
                    If strWord.Length >= iLength Then
                        coll.Add(strWord)
                    End If
                Next
            Next
            Return coll
        End Function

        Public Function HasString(ByVal strSub As String, ByVal bRemoveWhiteSpaces As Boolean, ByVal bRemoveControlChars As Boolean, ByVal bAlphaNumeralsOnly As Boolean) As Boolean
            For Each line As OcrEngineRecognizedLine In m_Coll
                If line.HasString(strSub, bRemoveWhiteSpaces, bRemoveControlChars, bAlphaNumeralsOnly) Then
                    Return True
                End If
            Next
            Return False
        End Function
        Private m_Coll As New OcrEngineRecognizedLineCollection
        Private m_rcTableOcrd As New System.Drawing.Rectangle

        ' Ruling lines (table borders) found on the page; the text engine finds none.
        Public ReadOnly Property VertLines() As OcrEngineRecognizedVertLineCollection
            Get
                Return m_VertLines
            End Get
        End Property
        Public ReadOnly Property HorzLines() As OcrEngineRecognizedHorzLineCollection
            Get
                Return m_HorzLines
            End Get
        End Property
        Private m_VertLines As New OcrEngineRecognizedVertLineCollection
        Private m_HorzLines As New OcrEngineRecognizedHorzLineCollection

        Private m_rcAmountOcrd As New System.Drawing.Rectangle
        Private m_rcTransferForm As New System.Drawing.Rectangle
    End Class

    <Serializable()> Public Class OcrEngineRecognizedLine
        Inherits OcrEngineRecognizedObject

        ''' <summary>
        ''' Mean of the word percentages. Dividing by count * 100 and then multiplying by 100
        ''' cancels out. Decimal.Round rounds halves to even: words of 25 and 50 give 37.5, which
        ''' becomes 38, while words of 25 and 0 give 12.5, which becomes 12. A line without words
        ''' gives 0.
        ''' </summary>
        Public ReadOnly Property SuspectPercentage() As Decimal
            Get
                Dim flCalcTotality As Decimal = 0
                For Each word As OcrEngineRecognizedWord In m_Coll
                    flCalcTotality += word.SuspectPercentage
                Next
                If m_Coll.Count <> 0 Then
                    Return Decimal.Round(((flCalcTotality / (System.Convert.ToDecimal(m_Coll.Count) * 100)) * 100), 0)
                End If
                Return 0
            End Get
        End Property

        Public ReadOnly Property Words() As OcrEngineRecognizedWordCollection
            Get
                Return m_Coll
            End Get

        End Property
        Public Sub AddWord(ByVal val As OcrEngineRecognizedWord)
            m_Coll.Add(val)

        End Sub
        Public Sub AddWords(ByVal coll As OcrEngineRecognizedWordCollection)
            For Each word As OcrEngineRecognizedWord In coll
                AddWord(word)
            Next
        End Sub
        ''' <summary>
        ''' Whole-word comparison ignoring case, with no cleanup of either side.
        ''' </summary>
        Public Function FindWord(ByVal sValue As String) As Boolean
            For Each word As OcrEngineRecognizedWord In m_Coll
                If String.Compare(word.RecognizedText, sValue, True) = 0 Then
                    Return True
                End If
            Next
            Return False
        End Function
        Public Function FindWordsOfLength(ByVal iLength As Integer) As Specialized.StringCollection
            Dim coll As New Specialized.StringCollection
            For Each word As OcrEngineRecognizedWord In m_Coll
                If word.RecognizedText.Length >= iLength Then
                    coll.Add(word.RecognizedText)
                End If
            Next
            Return coll
        End Function

        ''' <summary>
        ''' Matches against the line's own RecognizedText, not its words. Both strings get the same
        ''' cleanup and are upper-cased, so the test ignores case. If the cleaned needle is empty,
        ''' IndexOf returns 0 and every line matches.
        ''' </summary>
        Public Function HasString(ByVal strSub As String, ByVal bRemoveWhiteSpaces As Boolean, ByVal bRemoveControlChars As Boolean, ByVal bAlphaNumeralsOnly As Boolean) As Boolean
            Dim strLine As String = OcrEngineStringUtil.CleanupString(Me.RecognizedText, bRemoveWhiteSpaces, bRemoveControlChars, bAlphaNumeralsOnly).ToUpper
            Dim strNeedle As String = OcrEngineStringUtil.CleanupString(strSub, bRemoveWhiteSpaces, bRemoveControlChars, bAlphaNumeralsOnly).ToUpper
            Dim iPosition As Integer = strLine.IndexOf(strNeedle)
            Return Not iPosition = -1
        End Function
        Private m_Coll As New OcrEngineRecognizedWordCollection

        ' Marks set by the table finder of the invoice engine.
        Public Property IsHeaderLine As Boolean
        Public Property IsTableLine As Boolean
    End Class

    <Serializable()> Public Class OcrEngineRecognizedWord
        Inherits OcrEngineRecognizedObject

        ''' <summary>
        ''' Share of characters whose SuspectPercentage is exactly 100; any lower value counts as
        ''' not suspect. Example: 1 of 3 characters gives 33.33, rounded to 33. A word with no
        ''' characters gives 0.
        ''' </summary>
        Public ReadOnly Property SuspectPercentage() As Decimal
            Get
                Dim flCalcSuspect As Decimal = 0
                For Each ch As OcrEngineRecognizedCharacter In m_Coll
                    If ch.SuspectPercentage = 100 Then
                        flCalcSuspect += 1
                    End If
                Next
                If m_Coll.Count <> 0 Then
                    Return Decimal.Round(((flCalcSuspect / System.Convert.ToDecimal(m_Coll.Count)) * 100), 0)
                End If
                Return 0
            End Get
        End Property
        Public Sub AddCharacter(ByVal val As OcrEngineRecognizedCharacter)
            m_Coll.Add(val)
        End Sub
        ''' <summary>
        ''' Replaces the current character collection rather than appending to it, unlike AddWords
        ''' and AddLines.
        ''' </summary>
        Public Sub AddCharacters(ByVal val As OcrEngineRecognizedCharacterCollection)
            m_Coll = val
        End Sub
        Public ReadOnly Property Characters() As OcrEngineRecognizedCharacterCollection
            Get
                Return m_Coll
            End Get
        End Property

        Private m_Coll As New OcrEngineRecognizedCharacterCollection
    End Class

    <Serializable()> Public Class OcrEngineRecognizedCharacter
        Inherits OcrEngineRecognizedObject

#Region "Properties"

        Public ReadOnly Property SuspectPercentage() As Decimal
            Get
                Return m_SuspectPerc
            End Get
        End Property

        ''' <summary>
        ''' Friend setter for the value that SuspectPercentage exposes read-only.
        ''' OcrEngineRecognizedWord treats only exactly 100 as suspect.
        ''' </summary>
        Friend Property CalcSuspectPercentage() As Decimal
            Get
                Return m_SuspectPerc
            End Get
            Set(ByVal Value As Decimal)
                m_SuspectPerc = Value
            End Set
        End Property

#End Region

#Region "Data members"

        Private m_SuspectPerc As Decimal = 0

#End Region

    End Class


    <Serializable()> Public Class OcrEngineRecognizedLineCollection
        Implements IList, ICollection, IEnumerable

        Sub New()
            MyBase.New()
        End Sub

        Public ReadOnly Property IsReadOnly() As Boolean _
         Implements System.Collections.IList.IsReadOnly
            Get
                Return arList.IsReadOnly
            End Get
        End Property

        Private Property _Item(ByVal index As Integer) As Object _
         Implements System.Collections.IList.Item
            Get
                Return arList(index)
            End Get
            Set(ByVal Value As Object)
                arList(index) = Value
            End Set
        End Property
        Default Public Property Item(ByVal index As Integer) As OcrEngineRecognizedLine
            Get

                Return CType(arList(index), OcrEngineRecognizedLine)
            End Get
            Set(ByVal Value As OcrEngineRecognizedLine)
                arList(index) = Value
            End Set
        End Property
        Public Sub RemoveAt(ByVal index As Integer) _
         Implements System.Collections.IList.RemoveAt
            arList.RemoveAt(index)
        End Sub

        Private Sub Insert(ByVal index As Integer, ByVal value As Object) _
         Implements System.Collections.IList.Insert
            arList.Insert(index, value)
        End Sub
        Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineRecognizedLine)
            arList.Insert(index, value)
        End Sub

        Private Sub Remove(ByVal value As Object) _
         Implements System.Collections.IList.Remove
            arList.Remove(value)
        End Sub
        Public Sub Remove(ByVal value As OcrEngineRecognizedLine)
            arList.Remove(value)
        End Sub
        Private Function Contains(ByVal value As Object) As Boolean _
         Implements System.Collections.IList.Contains
            Return arList.Contains(value)
        End Function
        Public Function Contains(ByVal value As  OcrEngineRecognizedLine) As Boolean
            Return arList.Contains(value)
        End Function
        Public Sub Clear() _
         Implements System.Collections.IList.Clear
            arList.Clear()
        End Sub
        Private Function IndexOf(ByVal value As Object) As Integer _
         Implements System.Collections.IList.IndexOf
            Return arList.IndexOf(value)
        End Function
        Public Function IndexOf(ByVal value As OcrEngineRecognizedLine) As Integer
            Return arList.IndexOf(value)
        End Function

        Private Function Add(ByVal value As Object) As Integer _
         Implements System.Collections.IList.Add
            Return arList.Add(value)
        End Function
        Public Function Add(ByVal value As OcrEngineRecognizedLine) As Integer
            Return arList.Add(value)
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean _
         Implements System.Collections.IList.IsFixedSize
            Get
                Return arList.IsFixedSize
            End Get
        End Property

        Public ReadOnly Property IsSynchronized() As Boolean _
         Implements System.Collections.ICollection.IsSynchronized
            Get
                Return arList.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count() As Integer _
         Implements System.Collections.ICollection.Count
            Get
                Return arList.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) _
         Implements System.Collections.ICollection.CopyTo
            arList.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object _
         Implements System.Collections.ICollection.SyncRoot
            Get
                Return arList.SyncRoot
            End Get
        End Property

        Public Function GetEnumerator() As System.Collections.IEnumerator _
         Implements System.Collections.IEnumerable.GetEnumerator
            Return arList.GetEnumerator()
        End Function

        Private arList As New ArrayList
    End Class


    ' Ruling lines: a rectangle each, kept in page order.
    <Serializable()> Public Class OcrEngineRecognizedRuleLine
        Inherits OcrEngineRecognizedObject
    End Class

    <Serializable()> Public Class OcrEngineRecognizedVertLineCollection
        Inherits List(Of OcrEngineRecognizedRuleLine)
    End Class

    <Serializable()> Public Class OcrEngineRecognizedHorzLineCollection
        Inherits List(Of OcrEngineRecognizedRuleLine)
    End Class
End Namespace
