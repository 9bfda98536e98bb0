' Holds OCR engine output for a document: named result fields with rectangles, tables, and pages
' that contain recognized lines, words and characters. OcrEngineProcessingResults owns the field,
' table and page collections, and Clear empties those three while keeping the other settings.
' Suspect percentages roll up from the bottom: a word counts characters whose value is exactly
' 100, a line averages its words, and a page averages its lines, each rounded to a whole number.
' The field collection maps a drawn rectangle to a result field by containment first, then by
' largest relative overlap. Result objects are equal when they share an exact type and a name that
' matches ignoring case.
Imports System.Drawing
Imports System.Text

Namespace WebScan.OcrResults


    ''' <summary>
    ''' Summary description for OcrEngineProcessingResults.
    ''' </summary>
    Public Class OcrEngineProcessingResults
        Sub New()
            MyBase.New()
          
        End Sub

        Public Property PageDegraded() As Boolean
            Get
                Return m_bPageDegraded
            End Get
            Set(ByVal Value As Boolean)
                m_bPageDegraded = Value
            End Set
        End Property
        Public Property PageTemplateOffsetX() As Integer
            Get
                Return m_iOffsetX
            End Get
            Set(ByVal Value As Integer)
                m_iOffsetX = Value
            End Set
        End Property
        Public Property PageTemplateOffsetY() As Integer
            Get
                Return m_iOffsetY
            End Get
            Set(ByVal Value As Integer)
                m_iOffsetY = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored ArrayList itself, so callers edit the list in place. The setter swaps
        ''' in another instance and accepts Nothing. The list starts empty.
        ''' </summary>
        Public Property VATPercentages() As ArrayList
            Get
                Return m_arCalculatedVATPercentages
            End Get
            Set(ByVal Value As ArrayList)
                m_arCalculatedVATPercentages = Value
            End Set
        End Property
        ''' <summary>
        ''' Fields, Tables and DocumentPages each expose a collection created with this object and
        ''' never replaced, so a reference taken once stays valid across Clear.
        ''' </summary>
        Public ReadOnly Property Fields() As OcrEngineResultFieldCollection
            Get
                Return m_Fields
            End Get
        End Property
        Public ReadOnly Property Tables() As OcrEngineResultTableCollection
            Get
                Return m_Tables
            End Get
        End Property

        Public ReadOnly Property DocumentPages() As OcrEngineDocumentPageCollection
            Get
                Return m_PageCollection
            End Get
        End Property

        ''' <summary>
        ''' Empties the three collections in place rather than replacing them; PageDegraded, both
        ''' offsets and the VAT list keep their values.
        ''' </summary>
        Public Sub Clear()


            m_Tables.Clear()
            m_Fields.Clear()
            m_PageCollection.Clear()
        End Sub

        ''' <summary>
        ''' Friend, so code in this assembly can set the degraded flag without going through
        ''' PageDegraded.
        ''' </summary>
        Friend m_bPageDegraded As Boolean
        Private m_Fields As New OcrEngineResultFieldCollection
        Private m_Tables As New OcrEngineResultTableCollection
        Private m_PageCollection As New OcrEngineDocumentPageCollection
        Private m_iOffsetX As Integer = 0
        Private m_iOffsetY As Integer = 0
        Private m_arCalculatedVATPercentages As New ArrayList

    End Class

  
    ''' <summary>
    ''' Typed list of result fields backed by an ArrayList, with rectangle lookups that match a
    ''' drawn area to a recognized field.
    ''' </summary>
    Public Class OcrEngineResultFieldCollection
        Inherits OcrEngineResultObjectCollection
        Implements IList, ICollection, IEnumerable
        Sub New()
            MyBase.new()
            ' Field initializers run right after MyBase.new, so m_arFields already exists here.
            ' Pointing the base's m_obList at it makes base-class members that use m_obList work
            ' on the same items.
            m_obList = m_arFields
        End Sub

        ''' <summary>
        ''' Scans fields in list order. The first field whose rectangle contains rc, or lies inside
        ''' rc, is returned at once, even if earlier fields only overlapped. Otherwise overlapping
        ''' fields are gathered; IntersectsWith does not count rectangles that only share an edge.
        ''' Example: for rc (60,0,100,100), field A (0,0,100,100) and field B (150,0,100,100),
        ''' neither contains the other and both overlap, so the choice goes to
        ''' GetFieldWithMaxIntersection.
        ''' </summary>
        Public Function GetField(ByVal rc As Rectangle) As OcrEngineResultField
            ' Scratch list of overlapping candidates; it is never returned itself.
            Dim colFields As New OcrEngineResultFieldCollection


            For Each fld As OcrEngineResultField In m_arFields
                ' case 1.1
                If ContainsRectangle(fld.ResultRectangle, rc) Then
                    Return fld
                End If
                ' Case 2.1
                If ContainsRectangle(rc, fld.ResultRectangle) Then
                    Return fld
                End If
                'cases 1.2 and #2.2
                If rc.IntersectsWith(fld.ResultRectangle) Then
                    colFields.Add(fld)
                End If
            Next
            If colFields.Count = 0 Then
                Return Nothing
            ElseIf colFields.Count = 1 Then
                Return colFields(0)
            Else
                Dim fld As OcrEngineResultField = GetFieldWithMaxIntersection(colFields, rc)
                ' The overloaded <> goes through Object.Equals, which for a Nothing left operand
                ' is True only when fld is also Nothing, so this line works as a null test.
                If Nothing <> fld Then
                    Return fld
                End If
                Return Nothing
            End If
        End Function

        Public Function IsIntersecting(ByVal rc As Rectangle, ByVal sField As String) As Boolean
            For Each obj As OcrEngineResultField In m_arFields
                If rc.IntersectsWith(obj.ResultRectangle) AndAlso sField <> obj.Name Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Scores each candidate by its overlap as a percentage of the candidate's own area, not
        ''' rectToTest's. The first candidate above 50 wins at once; otherwise the highest score
        ''' wins, ties go to the earlier candidate, and Nothing comes back only if no score exceeds
        ''' 0. In the GetField example, A scores 4000/10000 = 40 and B scores 1000/10000 = 10, so A
        ''' is chosen. A small field that is mostly covered can beat a larger field with more
        ''' overlapping area.
        ''' </summary>
        Private Function GetFieldWithMaxIntersection(ByVal fldColl As OcrEngineResultFieldCollection, ByVal rectToTest As Rectangle) As OcrEngineResultField
            Dim rectOverlap As Rectangle
            Dim flPercent As Single = 0.0
            Dim flFinalPercent As Single = 0.0
            Dim fldFinal As OcrEngineResultField = Nothing

            For Each fld As OcrEngineResultField In fldColl
                rectOverlap = CalculateOverlappingRectangle(fld.ResultRectangle, rectToTest)
                flPercent = CalculatePercentOverlapOfRectangles(fld.ResultRectangle, rectOverlap)
                If flPercent > 50 Then
                    fldFinal = fld
                    Exit For
                Else
                    If flPercent > flFinalPercent Then
                        fldFinal = fld
                        flFinalPercent = flPercent
                    End If
                End If

            Next
            Return fldFinal

        End Function


        ''' <summary>
        ''' Builds the overlap from the larger left and top and the smaller right and bottom:
        ''' (0,0,100,100) and (60,0,100,100) give (60,0,40,100). The result is only meaningful for
        ''' intersecting rectangles, which is all GetFieldWithMaxIntersection passes. Each result is
        ''' also written to the console.
        ''' </summary>
        Private Function CalculateOverlappingRectangle(ByVal rect1 As Rectangle, ByVal rect2 As Rectangle) As Rectangle
            Dim iLeft As Integer
            Dim iTop As Integer
            Dim iRight As Integer
            Dim iBotom As Integer


            If rect1.Bottom > rect2.Bottom Then
                iBotom = rect2.Bottom
            Else
                iBotom = rect1.Bottom
            End If

            If rect1.Top < rect2.Top Then
                iTop = rect2.Top
            Else
                iTop = rect1.Top
            End If

            If rect1.Right > rect2.Right Then
                iRight = rect2.Right
            Else
                iRight = rect1.Right
            End If

            If rect1.Left < rect2.Left Then
                iLeft = rect2.Left
            Else
                iLeft = rect1.Left
            End If
            Dim rc As New Rectangle(iLeft, iTop, iRight - iLeft, iBotom - iTop)
            Console.WriteLine(rc.ToString)
            Return rc

        End Function

        ''' <summary>
        ''' Returns overlap area times 100 divided by source area. The 100.0F literal makes the
        ''' division floating-point, so fractional percentages such as 33.33 are kept. A zero-area
        ''' source yields Infinity or NaN rather than an exception.
        ''' </summary>
        Private Function CalculatePercentOverlapOfRectangles(ByVal srcRect As Rectangle, ByVal overlapRect As Rectangle) As Single
            Dim iSrcRect As Integer = srcRect.Width * srcRect.Height
            Dim iOverlapRect As Integer = overlapRect.Width * overlapRect.Height

            Return (iOverlapRect * 100.0F) / iSrcRect
        End Function

        ''' <summary>
        ''' Counts fields whose IsSuspect is True. Because IsSuspect starts True, a field that was
        ''' never cleared counts as a suspect.
        ''' </summary>
        Public ReadOnly Property SuspectCount() As Integer
            Get
                Dim iSuspects As Integer = 0
                For Each fld As OcrEngineResultField In Me.m_arFields
                    If fld.IsSuspect Then
                        iSuspects += 1
                    End If
                Next
                Return iSuspects
            End Get
        End Property
        ''' <summary>
        ''' Rectangle.Contains(Rectangle) is True when result lies wholly inside src, edges
        ''' included, so identical rectangles count as containment.
        ''' </summary>
        Private Function ContainsRectangle(ByVal src As Rectangle, ByVal result As Rectangle) As Boolean
            If src.Contains(result) Then
                Return True
            End If
            Return False
        End Function

        Private m_arFields As New ArrayList

#Region "IList Members"
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
            Get
                Return m_arFields.IsReadOnly
            End Get
        End Property

        ''' <summary>
        ''' The untyped IList members are private, reachable only through an IList reference, and
        ''' store whatever object they receive. The typed Item getter then throws
        ''' InvalidCastException on an entry that is not an OcrEngineResultField.
        ''' </summary>
        Private Property _Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
            Get
                Return m_arFields(index)
            End Get
            Set(ByVal Value As Object)
                m_arFields(index) = Value
            End Set
        End Property

        Default Public Property Item(ByVal index As Integer) As OcrEngineResultField
            Get
                Return CType(m_arFields(index), OcrEngineResultField)
            End Get
            Set(ByVal Value As OcrEngineResultField)
                m_arFields(index) = Value
            End Set
        End Property

        Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
            m_arFields.RemoveAt(index)
        End Sub

        Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
            m_arFields.Insert(index, value)
        End Sub

        Public Sub Insert(ByVal index As Integer, ByVal value As OcrEngineResultField)
            m_arFields.Insert(index, value)
        End Sub

        Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
            m_arFields.Remove(value)
        End Sub

        ''' <summary>
        ''' ArrayList finds items through the overridden Equals. Remove, Contains and IndexOf
        ''' therefore act on the first field of the same runtime type whose Name matches ignoring
        ''' case, which need not be the same instance; unnamed fields all match each other.
        ''' </summary>
        Public Sub Remove(ByVal value As OcrEngineResultField)
            m_arFields.Remove(value)
        End Sub

        Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
            Return m_arFields.Contains(value)
        End Function

        Public Function Contains(ByVal value As OcrEngineResultField) As Boolean
            Return m_arFields.Contains(value)
        End Function

        Public Sub Clear() Implements System.Collections.IList.Clear
            m_arFields.Clear()
        End Sub

        Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
            Return m_arFields.IndexOf(value)
        End Function

        Public Function IndexOf(ByVal value As OcrEngineResultField) As Integer
            Return m_arFields.IndexOf(value)
        End Function

        Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
            Return m_arFields.Add(value)
        End Function

        Public Function Add(ByVal value As OcrEngineResultField) As Integer
            Return m_arFields.Add(value)
        End Function

        Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
            Get
                Return m_arFields.IsFixedSize
            End Get
        End Property

#End Region

#Region "ICollection Members"

        Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
            Get
                Return m_arFields.IsSynchronized
            End Get
        End Property

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return m_arFields.Count
            End Get
        End Property

        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
            m_arFields.CopyTo(array, index)
        End Sub

        Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
            Get
                Return m_arFields.SyncRoot
            End Get
        End Property

#End Region

#Region "IEnumerable Members"

        ''' <summary>
        ''' Returns the ArrayList enumerator, which throws InvalidOperationException if the list is
        ''' changed during a For Each.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return m_arFields.GetEnumerator()
        End Function

#End Region

    End Class

    Public Class OcrEngineResultField
        Inherits OcrEngineResultObject

        Sub New()
            MyBase.New()

        End Sub
        ''' <summary>
        ''' Stores the rectangle through the base constructor and leaves Name unset. IsSuspect stays
        ''' at its default of True whatever iSuspectPercentage is.
        ''' </summary>
        Sub New(ByVal sValue As String, ByVal iSuspectPercentage As Decimal, ByVal rc As Rectangle)
            MyBase.New(rc)
            m_strValue = sValue
            m_iSuspectPercentage = iSuspectPercentage

           
        End Sub
        Public Property Value() As String
            Get
                Return m_strValue
            End Get
            Set(ByVal Value As String)
                m_strValue = Value
            End Set
        End Property
        Public ReadOnly Property Lines() As OcrEngineResultLineCollection
            Get
                Return m_Collection
            End Get
        End Property

        Public Property OCRSuspectPercentage() As Decimal
            Get
                Return m_iSuspectPercentage
            End Get
            Set(ByVal Value As Decimal)
                m_iSuspectPercentage = Value
            End Set
        End Property
        Private m_strValue As String
        Private m_iSuspectPercentage As Decimal
        Private m_Collection As New OcrEngineResultLineCollection

    End Class


    ''' <summary>
    ''' Base for result items. Equality and hashing use only Name, ignoring case; Equals also
    ''' requires the exact runtime type.
    ''' </summary>
    Public MustInherit Class OcrEngineResultObject
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Me.new runs the parameterless constructor, where field defaults are applied, before the
        ''' rectangle is stored.
        ''' </summary>
        Sub New(ByVal rc As Rectangle)
            Me.new()
            m_rc = rc
        End Sub

        Public Property Name() As String
            Get
                Return m_strName
            End Get
            Set(ByVal Value As String)
                m_strName = Value
            End Set
        End Property
        Public Property RecognizedText() As String
            Get
                Return m_strRecText
            End Get
            Set(ByVal Value As String)
                m_strRecText = Value
            End Set
        End Property

        Public Property PageNumber() As Integer
            Get
                Return m_iPage
            End Get
            Set(ByVal Value As Integer)
                m_iPage = Value
            End Set
        End Property

        Public Property IsSuspect() As Boolean
            Get
                Return m_bIsSuspect
            End Get
            Set(ByVal Value As Boolean)
                m_bIsSuspect = Value
            End Set
        End Property

        Public Property ResultRectangle() As Rectangle
            Get
                Return m_rc
            End Get
            Set(ByVal Value As Rectangle)
                m_rc = Value
            End Set
        End Property
        Public Property TotalStyles() As Integer
            Get
                Return m_iItotalStyles
            End Get
            Set(ByVal Value As Integer)
                m_iItotalStyles = Value
            End Set
        End Property
        Public Property DataType() As WebScan.TemplateManagement.OcrEngineResultFieldDataType
            Get
                Return m_DataType
            End Get
            Set(ByVal Value As WebScan.TemplateManagement.OcrEngineResultFieldDataType)
                m_DataType = Value
            End Set
        End Property

        ''' <summary>
        ''' Object.Equals returns True for two Nothing operands and False when only one is Nothing;
        ''' otherwise it calls the overridden Equals. As a result, = and &lt;&gt; never throw on
        ''' Nothing.
        ''' </summary>
        Public Shared Operator =(ByVal o1 As OcrEngineResultObject, ByVal o2 As OcrEngineResultObject) As Boolean
            Return Object.Equals(o1, o2)
        End Operator
        Public Shared Operator <>(ByVal o1 As OcrEngineResultObject, ByVal o2 As OcrEngineResultObject) As Boolean
            Return Not o1 = o2
        End Operator
        ''' <summary>
        ''' Hashes the name with the current culture ignoring case, consistent with Equals, and
        ''' returns 0 for a Nothing name. Name is settable, so renaming an object held in a
        ''' hash-based collection leaves it under its old hash.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            If m_strName Is Nothing Then Return 0
            Return System.StringComparer.CurrentCultureIgnoreCase.GetHashCode(m_strName)
        End Function
        ''' <summary>
        ''' Requires the exact same runtime type, so a subclass instance never equals a base-type
        ''' instance with the same name. Names compare ignoring case, and two Nothing names compare
        ''' equal.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If obj Is Nothing Then
                Return False
            End If
            If Not Me.GetType Is obj.GetType Then
                Return False
            End If
            Dim other As OcrEngineResultObject = CType(obj, OcrEngineResultObject)
            If String.Compare(Me.Name, other.Name, True) <> 0 Then
                Return False
            End If
        Return True

        End Function

        ''' <summary>
        ''' Friend and True by default, so objects start out suspect until the IsSuspect setter or
        ''' code in this assembly clears them.
        ''' </summary>
        Friend m_bIsSuspect As Boolean = True
        Private m_iPage As Integer = 0
        Private m_strName As String
        Private m_iItotalStyles As Integer
        Private m_strRecText As String
        Private m_rc As Rectangle
        Private m_DataType As WebScan.TemplateManagement.OcrEngineResultFieldDataType = WebScan.TemplateManagement.OcrEngineResultFieldDataType.Text

    End Class


    ''' <summary>
    ''' Page of recognized lines. Its text searches run line by line, so a match must fall within a
    ''' single line.
    ''' </summary>
    <Serializable()> Public Class OcrEngineDocumentPage
        Inherits OcrEngineRecognizedObject

        ''' <summary>
        ''' Sums the lines' already rounded percentages, divides by count times 100 and scales back
        ''' by 100, which gives the plain mean. Decimal.Round to 0 places rounds halves to even:
        ''' lines at 40 and 45 give 42.5, reported as 42. A page with no lines reports 0.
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
        Public Function FindWord(ByVal sValue As String) As Boolean
            For Each line As OcrEngineRecognizedLine In m_Coll
                If line.FindWord(sValue) Then
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>
        ''' Collects every word with at least iLength characters, not exactly iLength, from each
        ''' line in order; duplicates are kept.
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

        ''' <summary>
        ''' Returns True on the first line whose cleaned text contains the cleaned needle, so text
        ''' spanning two lines is not found.
        ''' </summary>
        Public Function HasString(ByVal strSub As String, ByVal bRemoveWhiteSpaces As Boolean, ByVal bRemoveControlChars As Boolean, ByVal bAlphaNumeralsOnly As Boolean) As Boolean
            For Each line As OcrEngineRecognizedLine In m_Coll
                If line.HasString(strSub, bRemoveWhiteSpaces, bRemoveControlChars, bAlphaNumeralsOnly) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' The three page rectangles start empty, with every coordinate and size zero.
        ''' </summary>
        Private m_Coll As New OcrEngineRecognizedLineCollection
        Private m_rcTableOcrd As New System.Drawing.Rectangle

        Private m_rcAmountOcrd As New System.Drawing.Rectangle
        Private m_rcTransferForm As New System.Drawing.Rectangle
    End Class

    <Serializable()> Public Class OcrEngineRecognizedLine
        Inherits OcrEngineRecognizedObject

        ''' <summary>
        ''' Mean of the words' rounded percentages, computed and rounded as on the page. Words at 0,
        ''' 50 and 100 give 150 / 300 * 100 = 50. A line with no words gives 0.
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
        ''' Compares whole word texts ignoring case, so a partial word does not match.
        ''' </summary>
        Public Function FindWord(ByVal sValue As String) As Boolean
            For Each word As OcrEngineRecognizedWord In m_Coll
                If String.Compare(word.RecognizedText, sValue, True) = 0 Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Keeps words of iLength characters or more. Every word is expected to have RecognizedText
        ''' set, since its Length is read directly.
        ''' </summary>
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
        ''' Searches the line's own RecognizedText, not its words. Both sides go through
        ''' CleanupString with the same options and are upper-cased, so the search ignores case. A
        ''' needle that cleans to an empty string matches any line, because IndexOf of an empty
        ''' string returns 0.
        ''' </summary>
        Public Function HasString(ByVal strSub As String, ByVal bRemoveWhiteSpaces As Boolean, ByVal bRemoveControlChars As Boolean, ByVal bAlphaNumeralsOnly As Boolean) As Boolean
            Dim strLine As String = OcrEngineStringUtil.CleanupString(Me.RecognizedText, bRemoveWhiteSpaces, bRemoveControlChars, bAlphaNumeralsOnly).ToUpper
            Dim strNeedle As String = OcrEngineStringUtil.CleanupString(strSub, bRemoveWhiteSpaces, bRemoveControlChars, bAlphaNumeralsOnly).ToUpper
            Dim iPosition As Integer = strLine.IndexOf(strNeedle)
            Return Not iPosition = -1
        End Function
        Private m_Coll As New OcrEngineRecognizedWordCollection
    End Class

    <Serializable()> Public Class OcrEngineRecognizedWord
        Inherits OcrEngineRecognizedObject

        ''' <summary>
        ''' Percentage of characters whose value is exactly 100; anything lower counts as not
        ''' suspect. Four characters at 100, 99, 0 and 0 give 1 / 4 * 100 = 25. A word with no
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
        ''' Replaces the character collection with the given instance instead of appending to it, so
        ''' later changes the caller makes to that collection show up here. Passing Nothing leaves
        ''' Characters Nothing.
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
        ''' Friend setter behind the read-only SuspectPercentage. At word level, only a value of
        ''' exactly 100 counts as suspect.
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


    ''' <summary>
    ''' Typed ArrayList wrapper for lines, laid out like the field collection. The untyped IList
    ''' members are private and accept any object, and the typed Item getter throws
    ''' InvalidCastException on an entry that is not a line.
    ''' </summary>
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


End Namespace
