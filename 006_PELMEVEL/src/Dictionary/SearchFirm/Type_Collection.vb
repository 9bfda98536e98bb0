' Groups SFormat records in a dictionary keyed by account number. Add creates a Format_Collection
' the first time an account number is seen and appends each later record for that number to it.
' Each Find method uses its string argument directly as a dictionary key and returns the stored
' records as an array. Dispose empties and removes every entry.
Imports PELMEVEL
Namespace Global.Dictionary.SearchFirm
Friend Class Type_Collection
    Inherits System.Collections.Generic.Dictionary(Of String, Format_Collection)
    Implements IDisposable

#Region " Disposing of Collection "
    ''' <summary>
    ''' Enumerates a copied key list because removing entries from a Dictionary while enumerating
    ''' its own Keys throws InvalidOperationException; each inner collection is cleared before its
    ''' entry is removed.
    ''' </summary>
    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        For Each key As String In New List(Of String)(Me.Keys)
            Me(key).Clear()
            Me.Remove(key)
        Next key
    End Sub
#End Region

#Region " Finders "
    ''' <summary>
    ''' Returns Nothing rather than an empty array when the key is absent, so callers must test for
    ''' Nothing. Keys are matched with the dictionary's default String comparer, which is ordinal
    ''' and case-sensitive.
    ''' </summary>
    Public Function FindAccountNbr(ByVal type As Types, ByVal accountnumber As String) As SFormat()
        Dim formats As Format_Collection = Nothing
        If Me.TryGetValue(accountnumber, formats) Then
            Return formats.ToArray
        End If

        Return Nothing
    End Function

    ''' <summary>
    ''' Same lookup as FindAccountNbr: the given string is used directly as the dictionary key, and
    ''' a miss yields Nothing.
    ''' </summary>
    Public Function FindTelephone(ByVal type As Types, ByVal telephone As String) As SFormat()
        Dim formats As Format_Collection = Nothing
        If Me.TryGetValue(telephone, formats) Then
            Return formats.ToArray
        End If

        Return Nothing
    End Function

    Public Function FindVatnumber(ByVal type As Types, ByVal vatnumber As String) As SFormat()
        Dim formats As Format_Collection = Nothing
        If Me.TryGetValue(vatnumber, formats) Then
            Return formats.ToArray
        End If

        Return Nothing
    End Function

    Public Function FindKvknumber(ByVal type As Types, ByVal kvknumber As String) As SFormat()
        Dim formats As Format_Collection = Nothing
        If Me.TryGetValue(kvknumber, formats) Then
            Return formats.ToArray
        End If

        Return Nothing
    End Function

    Public Function FindInternet(ByVal type As Types, ByVal internet As String) As SFormat()
        Dim formats As Format_Collection = Nothing
        If Me.TryGetValue(internet, formats) Then
            Return formats.ToArray
        End If

        Return Nothing
    End Function

    Public Function FindSpecial(ByVal type As Types, ByVal special As String) As SFormat()
        Dim formats As Format_Collection = Nothing
        If Me.TryGetValue(special, formats) Then
            Return formats.ToArray
        End If

        Return Nothing
    End Function
#End Region

#Region " Adders "
    ''' <summary>
    ''' Each call adds one record, so calling twice with the same account number leaves both records
    ''' in that key's collection.
    ''' </summary>
    Public Overloads Sub Add(ByVal type As Types, ByVal sKey As String, ByVal accountnumber As String, ByVal telephone As String, ByVal vatnumber As String, ByVal kvknumber As String, ByVal internet As String, ByVal special As String, _
    ByVal firmname As String, ByVal template As String, ByVal vatpercentage As String, ByVal format_Reference As String, ByVal format_Reference2 As String, ByVal format_Analytical_Number As String, ByVal format_InvoiceNumber As String, ByVal format_InvoicePONumber As String, ByVal format_InvoiceOrderNumber As String, ByVal format_InvoiceCustomerNumber As String, _
    ByVal format_PaymentReference As String, ByVal keyword_Reference As String, ByVal keyword_Reference2 As String, ByVal keyword_Analytical_Number As String, ByVal keyword_InvoiceNumber As String, ByVal keyword_InvoicePONumber As String, ByVal keyword_InvoiceOrderNumber As String, ByVal keyword_InvoiceCustomerNumber As String, _
    ByVal keyword_InvoiceCurrency As String, ByVal keyword_InvoiceDeliveryNote As String, ByVal keyword_InvoiceDate As String, ByVal keyword_DueDate As String, ByVal keyword_PaymentReference As String, ByVal keyword_Deposit As String, ByVal keyword_DepositBack As String, ByVal keyword_Points As String)

        Dim formats As Format_Collection = Nothing
        ' A Nothing account number makes TryGetValue throw ArgumentNullException, so every record
        ' needs an account number to be stored.
        If Not Me.TryGetValue(accountnumber, formats) Then
            formats = New Format_Collection
            Call MyBase.Add(accountnumber, formats)
        End If

        ' The record keeps every identifier, including telephone, VAT and KvK numbers, but the
        ' dictionary key is the account number alone.
        Call formats.Add(New SFormat(sKey, accountnumber, telephone, vatnumber, kvknumber, internet, special, firmname, template, vatpercentage, format_Reference, format_Reference2, format_Analytical_Number, format_InvoiceNumber, format_InvoicePONumber, format_InvoiceOrderNumber, format_InvoiceCustomerNumber, format_PaymentReference, _
        keyword_Reference, keyword_Reference2, keyword_Analytical_Number, keyword_InvoiceNumber, keyword_InvoicePONumber, keyword_InvoiceOrderNumber, keyword_InvoiceCustomerNumber, _
        keyword_InvoiceCurrency, keyword_InvoiceDeliveryNote, keyword_InvoiceDate, keyword_DueDate, keyword_PaymentReference, keyword_Deposit, keyword_DepositBack, keyword_Points))
    End Sub

#End Region

End Class
End Namespace
