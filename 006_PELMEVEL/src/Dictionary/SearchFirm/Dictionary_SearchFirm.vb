' Stores firm lookup records and searches them by one identifier at a time, passing every call
' straight to a single Type_Collection instance that the class creates and owns. Add hands one
' record to the collection, and each Find method passes a record type and one identifier (account
' number, telephone, VAT number, KvK number, internet or special) to the matching collection
' lookup, returning its SFormat array unchanged. Dispose releases the collection and sets the
' field to Nothing, so any Add or Find call made after Dispose throws a NullReferenceException.
Imports PELMEVEL
Namespace Global.Dictionary.SearchFirm
    Public Class Dictionary_SearchFirm
        Implements IDisposable

        #Region "Private Variables"
        ''' <summary>
        ''' Created together with the instance and released only by Dispose; no other member
        ''' replaces it, so every call reaches the same store.
        ''' </summary>
        private collection as New Type_Collection
        #End Region

        #Region "Contructor and Destructors"
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub Dispose() _
        Implements IDisposable.Dispose
            ' The Nothing check makes a second Dispose call do nothing instead of calling Dispose
            ' on a cleared field.
            If Not (collection Is Nothing) Then
                collection.Dispose()
                collection = Nothing
            End If
        End Sub

        #End Region

        #Region "Methods"

        ''' <summary>
        ''' All arguments after type are strings and are forwarded by position, so swapping two of
        ''' them in a call still compiles but files the values under the wrong fields. This class
        ''' does no validation of its own.
        ''' </summary>
        Public Sub Add(type As Types, ByVal sKey As String, ByVal accountnumber As String, ByVal telephone As String, ByVal vatnumber As String, ByVal kvknumber As String, ByVal internet As String, ByVal special As String, ByVal firmname As String, ByVal template As String, ByVal vatpercentage As String, ByVal format_Reference As String, ByVal format_Reference2 As String, ByVal format_Analytical_Number As String, ByVal format_InvoiceNumber As String, ByVal format_InvoicePONumber As String, ByVal format_InvoiceOrderNumber As String, ByVal format_InvoiceCustomerNumber As String, ByVal format_PaymentReference As String, ByVal keyword_Reference As String, ByVal keyword_Reference2 As String, ByVal keyword_Analytical_Number As String, ByVal keyword_InvoiceNumber As String, ByVal keyword_InvoicePONumber As String, ByVal keyword_InvoiceOrderNumber As String, ByVal keyword_InvoiceCustomerNumber As String, ByVal keyword_InvoiceCurrency As String, ByVal keyword_InvoiceDeliveryNote As String, ByVal keyword_InvoiceDate As String, ByVal keyword_DueDate As String, ByVal keyword_PaymentReference As String, ByVal keyword_Deposit As String, ByVal keyword_DepositBack As String, ByVal keyword_Points As String)
            collection.Add (type,sKey, accountnumber, telephone, vatnumber, kvknumber, internet, special, firmname, template, vatpercentage, format_Reference, format_Reference2, format_Analytical_Number, format_InvoiceNumber, format_InvoicePONumber, format_InvoiceOrderNumber, format_InvoiceCustomerNumber, format_PaymentReference, keyword_Reference, keyword_Reference2, keyword_Analytical_Number, keyword_InvoiceNumber, keyword_InvoicePONumber, keyword_InvoiceOrderNumber, keyword_InvoiceCustomerNumber, keyword_InvoiceCurrency, keyword_InvoiceDeliveryNote, keyword_InvoiceDate, keyword_DueDate, keyword_PaymentReference, keyword_Deposit, keyword_DepositBack, keyword_Points)
        End Sub

        ''' <summary>
        ''' Passes the account number to collection.FindAccountNbr and returns its result without
        ''' filtering or copying it.
        ''' </summary>
        Public Function FindFAccountNbr(type As Types, ByVal accountnumber As String) As SFormat()
            Return collection.FindAccountNbr(type, accountnumber)
        End Function

        Public Function FindTelephone(type As Types, ByVal telephone As String) As SFormat()
            Return collection.FindTelephone(type, telephone)
        End Function

        Public Function FindVatnumber(type As Types, ByVal vatnumber As String) As SFormat()
            Return collection.FindVatnumber(type, vatnumber)
        End Function

        Public Function FindKvknumber(type As Types, ByVal kvknumber As String) As SFormat()
            Return collection.FindKvknumber(type, kvknumber)
        End Function

        Public Function FindInternet(type As Types, ByVal internet As String) As SFormat()
            Return collection.FindInternet(type, internet)
        End Function

        Public Function FindSpecial(type As Types, ByVal special As String) As SFormat()
            Return collection.FindSpecial(type, special)
        End Function


        #End Region        
    End Class
End Namespace
