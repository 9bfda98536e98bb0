' Keeps an ordered list of per-VAT total lines and answers lookups and sums over it, separating
' temporary lines from settled ones by IsTemporary. DeleteLine removes nothing. It only marks
' temporary lines IsReadyToVerify, which then hides them from FindTotal. The typed Insert, Remove,
' Contains and IndexOf match lines by their Total value, while the untyped IList members pass
' straight to the ArrayList and use its own equality. SumTotalsByPriceAndQuantity recomputes a
' total from the OCR table rows that the lines point to.
Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports PELMEVEL.Common
Imports PELMEVEL.OcrResults
Imports PELMEVEL.Lib
Imports System.Data.SqlClient

Namespace InvoiceLib

Friend Class InvoiceTableTotalPerVATCollection
  Implements System.Collections.IList
  ''' <summary>
  ''' Every element must be an InvoiceTableTotalPerVAT. The loops below convert each item to that
  ''' type, so another object added through the untyped IList.Add raises an InvalidCastException
  ''' when they run.
  ''' </summary>
  Private m_Objects As New ArrayList 'ArrayList

  Public Function FindLastTmpVATCode() As String
    Dim i As Integer
    ' Scans from the end, so the most recently added temporary line wins. If no line is temporary
    ' the result is "".
    For i = m_Objects.Count - 1 To 0 Step -1
      If CType(m_Objects.Item(i), InvoiceTableTotalPerVAT).IsTemporary Then
        Return CType(m_Objects.Item(i), InvoiceTableTotalPerVAT).VATCode
      End If
    Next
    Return ""
  End Function

  ''' <summary>
  ''' Returns the first line in list order whose code matches, or Nothing when none does.
  ''' </summary>
  Public Function Find(ByVal sVatCode As String) As InvoiceTableTotalPerVAT
    Dim iLine As InvoiceTableTotalPerVAT
    For Each iLine In Me.m_Objects
      If iLine.VATCode() = sVatCode Then
        Return iLine
      End If
    Next
    Return Nothing
  End Function
  Public Function FindVATPerc(ByVal sVatPerc As String) As InvoiceTableTotalPerVAT
    Dim iLine As InvoiceTableTotalPerVAT
    For Each iLine In Me.m_Objects
      If iLine.VATPercentage() = sVatPerc Then
        Return iLine
      End If
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Gives the same answer as testing FindVATPerc's result for Nothing.
  ''' </summary>
  Public Function ExitsVATPerc(ByVal sVatPerc As String) As Boolean
    Dim iLine As InvoiceTableTotalPerVAT
    For Each iLine In Me.m_Objects
      If iLine.VATPercentage() = sVatPerc Then
        Return True
      End If
    Next
    Return False
  End Function

  ''' <summary>
  ''' Skips temporary lines and lines marked by DeleteLine. A result of 0 cannot be told apart from
  ''' a matching line whose total is 0.
  ''' </summary>
  Public Function FindTotal(ByVal sVATCode As String) As Decimal
    Dim iLine As InvoiceTableTotalPerVAT
    For Each iLine In Me.m_Objects
      If iLine.VATCode() = sVATCode AndAlso Not iLine.IsTemporary() AndAlso Not iLine.IsReadyToVerify Then
        Return iLine.Total()
      End If
    Next
    Return 0
  End Function

  ''' <summary>
  ''' Counts non-temporary lines, not distinct codes. Two settled lines with the same VAT code add
  ''' 2.
  ''' </summary>
  Public Function CountVATCodes() As Integer
    Dim iLine As InvoiceTableTotalPerVAT
    Dim nCount As Integer
    For Each iLine In Me.m_Objects
      If Not iLine.IsTemporary() Then
        nCount += 1
      End If
    Next
    Return nCount
  End Function

  Public Sub DeleteLine()
    Dim iLine As InvoiceTableTotalPerVAT
    For Each iLine In Me.m_Objects
      If iLine.IsTemporary Then
        iLine.IsReadyToVerify = True
      End If

    Next

  End Sub

  ''' <summary>
  ''' SumTempTotals plus SumVATCodeTotals always equals SumTotals. For temporary 10 and settled 90
  ''' they return 10, 90 and 100.
  ''' </summary>
  Public Function SumTempTotals() As Decimal
    Dim iLine As InvoiceTableTotalPerVAT
    Dim Total As Decimal
    For Each iLine In Me.m_Objects
      If iLine.IsTemporary Then
        Total += iLine.Total
      End If
    Next
    Return Total
  End Function

  Public Function SumVATCodeTotals() As Decimal
    Dim iLine As InvoiceTableTotalPerVAT
    Dim Total As Decimal
    For Each iLine In Me.m_Objects
      If Not iLine.IsTemporary Then
        Total += iLine.Total
      End If
    Next
    Return Total
  End Function

  ''' <summary>
  ''' Includes every line, even those DeleteLine marked as ready to verify.
  ''' </summary>
  Public Function SumTotals() As Decimal
    Dim iLine As InvoiceTableTotalPerVAT
    Dim Total As Decimal
    For Each iLine In Me.m_Objects
      Total += iLine.Total
    Next
    Return Total
  End Function

  Public Function SumTotalsByPriceAndQuantity(ByRef obResults As OcrEngineProcessingResults) As Decimal
    Dim iLine As InvoiceTableTotalPerVAT
    Dim Field As New OcrFieldMgr
    Dim nTotal As Decimal
    Dim nQuantity As Decimal
    Dim nPrice As Decimal
    Dim n As Integer

    For Each iLine In Me.m_Objects
      nQuantity = 0
      nPrice = 0
      ' Only tables from the line's TableNbr onward qualify. The first of them holding a row with
      ' the line's RowNbr decides, and both branches below leave the loop once that row is found.
      For n = 0 To obResults.Tables.Count - 1
        Dim obTable As OcrEngineResultTable = obResults.Tables(n)
        If iLine.TableNbr <= n Then
          Dim iRow As OcrEngineResultTableRow = obTable.Rows.Find(iLine.RowNbr)
          If Not iRow Is Nothing Then
            Dim iQuan As OcrEngineResultField = iRow.Fields.Find("Table Quantity")
            If Not iQuan Is Nothing Then
              nQuantity = Field.GetDecimalValue(iQuan.Value)
            End If
            Dim iPrice As OcrEngineResultField = iRow.Fields.Find("Table Price")
            If Not iPrice Is Nothing Then
              nPrice = Field.GetDecimalValue(iPrice.Value)
            Else
              ' With no price field, nPrice stays 0, so this line adds nothing to the sum.
              Exit For
            End If

            Exit For
          End If
        End If
      Next
      ' A missing quantity or price counts as 0. Quantity 3 and price 2.50 add 7.50, and a line
      ' with no matching row in any table adds 0.
      nTotal += nPrice * nQuantity
    Next
    Return nTotal
  End Function

  Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
    Get
      Return Me.m_Objects.IsReadOnly
    End Get
  End Property

  ''' <summary>
  ''' Reachable only through the IList interface. It stores any object without checking its type.
  ''' </summary>
  Private Property IListItem(ByVal index As Integer) As Object Implements System.Collections.IList.Item
    Get
      Return Me.m_Objects.Item(index)
    End Get
    Set(ByVal Value As Object)
      Me.m_Objects.Item(index) = Value
    End Set
  End Property
  Default Public Property Item(ByVal index As Integer) As InvoiceTableTotalPerVAT
    Get
      Return CType(Me.m_Objects.Item(index), InvoiceTableTotalPerVAT)
    End Get
    Set(ByVal Value As InvoiceTableTotalPerVAT)
      Me.m_Objects.Item(index) = Value
    End Set
  End Property

  Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
    Me.m_Objects.RemoveAt(index)
  End Sub

  Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
    Me.m_Objects.Insert(index, value)
  End Sub
  ''' <summary>
  ''' Skipped silently when any line already has the same Total. Inserting a line of 12.00 does
  ''' nothing if another VAT code's line is also 12.00.
  ''' </summary>
  Public Sub Insert(ByVal index As Integer, ByVal value As InvoiceTableTotalPerVAT)
    If Not Me.Contains(value) Then
      Me.m_Objects.Insert(index, value)
    End If
  End Sub

  Private Sub Remove(ByVal value As Object) Implements System.Collections.IList.Remove
    Me.m_Objects.Remove(value)
  End Sub
  ''' <summary>
  ''' Removes the first line with an equal Total, which may be a different object than value.
  ''' Leaving right after the removal matters, because changing the ArrayList during For Each makes
  ''' the next enumeration step throw.
  ''' </summary>
  Public Sub Remove(ByVal value As InvoiceTableTotalPerVAT)
    Dim oLine As InvoiceTableTotalPerVAT
    For Each oLine In Me.m_Objects
      If oLine.Total() = value.Total() Then
        Me.m_Objects.Remove(oLine)
        Exit Sub
      End If
    Next
  End Sub

  Private Function Contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
    Return Me.m_Objects.Contains(value)
  End Function
  Public Function Contains(ByVal value As InvoiceTableTotalPerVAT) As Boolean
    Dim oLine As InvoiceTableTotalPerVAT
    For Each oLine In Me.m_Objects
      If oLine.Total() = value.Total() Then
        Return True
      End If
    Next
    Return False
  End Function

  Public Sub Clear() Implements System.Collections.IList.Clear
    Me.m_Objects.Clear()
  End Sub

  Private Function IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
    Return Me.m_Objects.IndexOf(value)
  End Function
  ''' <summary>
  ''' Counts positions by hand while enumerating, and returns the first index whose Total equals
  ''' value's, else -1.
  ''' </summary>
  Public Function IndexOf(ByVal value As InvoiceTableTotalPerVAT) As Integer
    Dim oLine As InvoiceTableTotalPerVAT
    Dim i As Integer = -1
    For Each oLine In Me.m_Objects
      i = i + 1
      If oLine.Total() = value.Total() Then
        Return i
      End If
    Next
    Return -1
  End Function

  Private Function Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
    Return Me.m_Objects.Add(value)
  End Function
  ''' <summary>
  ''' Unlike the typed Insert, this adds duplicates and returns the new index.
  ''' </summary>
  Public Function Add(ByVal value As InvoiceTableTotalPerVAT) As Integer
    Return Me.m_Objects.Add(value)
  End Function

  Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
    Get
      Return Me.m_Objects.IsFixedSize
    End Get
  End Property

  Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
    Get
      Return Me.m_Objects.IsSynchronized
    End Get
  End Property

  Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
    Get
      Return Me.m_Objects.Count
    End Get
  End Property

  ''' <summary>
  ''' Writes the lines one after another from index on. The target array must have room for Count
  ''' items past index, or SetValue throws.
  ''' </summary>
  Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
    Dim nOffset As Integer = index

    Dim iLine As InvoiceTableTotalPerVAT
    For Each iLine In Me.m_Objects
      array.SetValue(iLine, nOffset)
      nOffset += 1
    Next
  End Sub

  Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
    Get
      Return Me.m_Objects.SyncRoot
    End Get
  End Property

  ''' <summary>
  ''' Hands out the ArrayList's own enumerator, which becomes invalid if the list changes during
  ''' enumeration.
  ''' </summary>
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return (Me.m_Objects.GetEnumerator)
  End Function
End Class

End Namespace
