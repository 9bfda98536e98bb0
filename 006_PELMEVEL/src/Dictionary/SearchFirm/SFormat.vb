Imports PELMEVEL
Namespace Global.Dictionary.SearchFirm
''' <summary>
''' Holds one supplier's recognition data as text. Fields are set only in the constructor and
''' exposed through read-only properties, so a value cannot change after it is built. A default
''' instance from the implicit parameterless constructor has every property Nothing.
''' </summary>
Public Structure SFormat
    ''' <summary>
    ''' The 33 fields map one to one, in the same order, onto the 33 constructor parameters and the
    ''' 33 read-only properties. They are not marked ReadOnly, but only the constructor assigns
    ''' them. Copying an SFormat, by assignment or by passing it ByVal, copies all 33 string
    ''' references. Strings cannot be modified in place, so a copy and its source always return the
    ''' same values.
    ''' </summary>
    Private m_key As String
    Private m_accountnumber As String
    Private m_telephone As String
    Private m_vatnumber As String
    Private m_kvknumber As String
    Private m_internet As String
    Private m_special As String
    Private m_firmname As String
    Private m_template As String
    Private m_vatpercentage As String
    Private m_format_Reference As String
    Private m_format_Reference2 As String
    Private m_format_Analytical_Number As String
    Private m_format_InvoiceNumber As String
    Private m_format_InvoicePONumber As String
    Private m_format_InvoiceOrderNumber As String
    Private m_format_InvoiceCustomerNumber As String
    Private m_format_PaymentReference As String
    Private m_keyword_Reference As String
    Private m_keyword_Reference2 As String
    Private m_keyword_Analytical_Number As String
    Private m_keyword_InvoiceNumber As String
    Private m_keyword_InvoicePONumber As String
    Private m_keyword_InvoiceOrderNumber As String
    Private m_keyword_InvoiceCustomerNumber As String
    Private m_keyword_InvoiceCurrency As String
    Private m_keyword_InvoiceDeliveryNote As String
    Private m_keyword_InvoiceDate As String
    Private m_keyword_DueDate As String
    Private m_keyword_PaymentReference  As String
    Private m_keyword_Deposit As String
    Private m_keyword_DepositBack As String
    Private m_keyword_Points As String
    ''' <summary>
    ''' Every argument is a positional String. Swapping two arguments still compiles and silently
    ''' stores each value under the wrong property, so callers must follow this exact order.
    ''' </summary>
    Public Sub New( _
    ByVal sKey As String, _
    ByVal accountnumber As String, _
    ByVal telephone As String, _
    ByVal vatnumber As String, _
    ByVal kvknumber As String, _
    ByVal internet As String, _
    ByVal special As String, _
    ByVal firmname As String, _
    ByVal template As String, _
    ByVal vatpercentage As String, _
    ByVal format_Reference As String, _
    ByVal format_Reference2 As String, _
    ByVal format_Analytical_Number As String, _
    ByVal format_InvoiceNumber As String, _
    ByVal format_InvoicePONumber As String, _
    ByVal format_InvoiceOrderNumber As String, _
    ByVal format_InvoiceCustomerNumber As String, _
    ByVal format_PaymentReference As String, _
    ByVal keyword_Reference As String, _
    ByVal keyword_Reference2 As String, _
    ByVal keyword_Analytical_Number As String, _
    ByVal keyword_InvoiceNumber As String, _
    ByVal keyword_InvoicePONumber As String, _
    ByVal keyword_InvoiceOrderNumber As String, _
    ByVal keyword_InvoiceCustomerNumber As String, _
    ByVal keyword_InvoiceCurrency As String, _
    ByVal keyword_InvoiceDeliveryNote As String, _
    ByVal keyword_InvoiceDate As String, _
    ByVal keyword_DueDate As String, _
    ByVal keyword_PaymentReference As String, _
    ByVal keyword_Deposit As String, _
    ByVal keyword_DepositBack As String, _
    ByVal keyword_Points As String)

        ' Values are stored as given. Nothing is trimmed, parsed or checked, so Nothing and empty
        ' strings pass straight through to the properties.
        m_key = sKey
        ' Apart from sKey, every parameter has the same name as a property, differing at most in
        ' letter case. Visual Basic names are case-insensitive, so inside this constructor the
        ' bare name means the parameter and hides the property. The m_ prefix is what lets each
        ' line reach the field rather than the parameter.
        m_accountnumber = accountnumber
        m_telephone = telephone
        m_vatnumber = vatnumber
        m_kvknumber = kvknumber
        m_internet = internet
        m_special = special
        m_firmname = firmname
        m_template = template
        m_vatpercentage = vatpercentage
        ' Format values exist only for Reference, Reference2, Analytical_Number, InvoiceNumber,
        ' InvoicePONumber, InvoiceOrderNumber, InvoiceCustomerNumber and PaymentReference.
        m_format_Reference = format_Reference
        m_format_Reference2 = format_Reference2
        m_format_Analytical_Number = format_Analytical_Number
        m_format_InvoiceNumber = format_InvoiceNumber
        m_format_InvoicePONumber = format_InvoicePONumber
        m_format_InvoiceOrderNumber = format_InvoiceOrderNumber
        m_format_InvoiceCustomerNumber = format_InvoiceCustomerNumber
        m_format_PaymentReference = format_PaymentReference
        ' Keywords cover those same eight fields plus InvoiceCurrency, InvoiceDeliveryNote,
        ' InvoiceDate, DueDate, Deposit, DepositBack and Points. Those seven have a keyword but no
        ' format here.
        m_keyword_Reference = keyword_Reference
        m_keyword_Reference2 = keyword_Reference2
        m_keyword_Analytical_Number = keyword_Analytical_Number
        m_keyword_InvoiceNumber = keyword_InvoiceNumber
        m_keyword_InvoicePONumber = keyword_InvoicePONumber
        m_keyword_InvoiceOrderNumber = keyword_InvoiceOrderNumber
        m_keyword_InvoiceCustomerNumber = keyword_InvoiceCustomerNumber
        m_keyword_InvoiceCurrency = keyword_InvoiceCurrency
        m_keyword_InvoiceDeliveryNote = keyword_InvoiceDeliveryNote
        m_keyword_InvoiceDate = keyword_InvoiceDate
        m_keyword_DueDate = keyword_DueDate
        m_keyword_PaymentReference = keyword_PaymentReference
        m_keyword_Deposit = keyword_Deposit
        m_keyword_DepositBack = keyword_DepositBack
        m_keyword_Points = keyword_Points
    End Sub

    ''' <summary>
    ''' Nothing here makes Key unique across instances.
    ''' </summary>
    Public ReadOnly Property Key() As String
        Get
            ' Key is the only property whose constructor parameter has a different name, sKey.
            ' Default structure equality compares every field, so two instances with the same Key
            ' but any other differing value are not Equals. String equality is ordinal, so "abc"
            ' and "ABC" also differ.
            Return m_key
        End Get
    End Property
    ''' <summary>
    ''' Returns the second constructor argument. There are no setters, so changing any single value
    ''' means building a new SFormat and passing all 33 arguments again.
    ''' </summary>
    Public ReadOnly Property Accountnumber() As String
        Get
            Return m_accountnumber
        End Get
    End Property
    Public ReadOnly Property Telephone() As String
        Get
            Return m_telephone
        End Get
    End Property
    Public ReadOnly Property Vatnumber() As String
        Get
            Return m_vatnumber
        End Get
    End Property

    ''' <summary>
    ''' Returns the fifth argument, kvknumber, exactly as given, with no formatting or length check.
    ''' </summary>
    Public ReadOnly Property Kvknumber() As String
        Get
            Return m_kvknumber
        End Get
    End Property

    Public ReadOnly Property Internet() As String
        Get
            Return m_internet
        End Get
    End Property

    ''' <summary>
    ''' The square brackets make this an escaped identifier. Callers still write .Special without
    ''' brackets.
    ''' </summary>
    Public ReadOnly Property [Special]() As String
        Get
            Return m_special
        End Get
    End Property


    ''' <summary>
    ''' Returns the eighth argument. The capital N in FirmName has no effect on lookup, because
    ''' names are case-insensitive.
    ''' </summary>
    Public ReadOnly Property FirmName() As String
        Get
            Return m_firmname
        End Get
    End Property

    ''' <summary>
    ''' Returns the ninth argument, template. It is plain text and is not looked up or validated
    ''' here.
    ''' </summary>
    Public ReadOnly Property Template() As String
        Get
            Return m_template
        End Get
    End Property

    ''' <summary>
    ''' Kept as text exactly as supplied. Any numeric conversion and its culture handling belong to
    ''' the caller.
    ''' </summary>
    Public ReadOnly Property Vatpercentage() As String
        Get
            ' Returns the tenth argument. An empty string comes back as an empty string, not as
            ' zero.
            Return m_vatpercentage
        End Get
    End Property
    ''' <summary>
    ''' Each Format_ property below pairs by name with the Keyword_ property of the same field.
    ''' Renaming one side breaks that pairing.
    ''' </summary>
    Public ReadOnly Property Format_Reference() As String
        Get
            ' Returns the 11th argument, which pairs with Keyword_Reference from the 19th.
            Return m_format_Reference
        End Get
    End Property

    Public ReadOnly Property Format_Reference2() As String
        Get
            Return m_format_Reference2
        End Get
    End Property
    Public ReadOnly Property Format_Analytical_Number() As String
        Get
            ' Returns the 13th argument, which pairs with Keyword_Analytical_Number from the 21st.
            Return m_format_Analytical_Number
        End Get
    End Property
    Public ReadOnly Property Format_InvoiceNumber() As String
        Get
            ' Returns the 14th argument, which pairs with Keyword_InvoiceNumber from the 22nd.
            Return m_format_InvoiceNumber
        End Get
    End Property
    Public ReadOnly Property Format_InvoicePONumber() As String
        Get
            Return m_format_InvoicePONumber
        End Get
    End Property

    Public ReadOnly Property Format_InvoiceOrderNumber() As String
        Get
            Return m_format_InvoiceOrderNumber
        End Get
    End Property
    Public ReadOnly Property Format_InvoiceCustomerNumber() As String
        Get
            ' Returns the 17th argument, the last format that sits exactly eight places before its
            ' keyword, which is the 25th.
            Return m_format_InvoiceCustomerNumber
        End Get
    End Property
    Public ReadOnly Property Format_PaymentReference() As String
        Get
            ' Returns the 18th argument, the final format value. Its partner
            ' Keyword_PaymentReference comes from the 30th position, not the 26th.
            Return m_format_PaymentReference
        End Get
    End Property
    Public ReadOnly Property Keyword_Reference() As String
        Get
            ' Returns the 19th argument, the first keyword value in constructor order.
            Return m_keyword_Reference
        End Get
    End Property
    Public ReadOnly Property Keyword_Reference2() As String
        Get
            Return m_keyword_Reference2
        End Get
    End Property
    Public ReadOnly Property Keyword_Analytical_Number() As String
        Get
            Return m_keyword_Analytical_Number
        End Get
    End Property
    Public ReadOnly Property Keyword_InvoiceNumber() As String
        Get
            Return m_keyword_InvoiceNumber
        End Get
    End Property

    Public ReadOnly Property Keyword_InvoicePONumber() As String
        Get
            Return m_keyword_InvoicePONumber
        End Get
    End Property
    Public ReadOnly Property Keyword_InvoiceOrderNumber() As String
        Get
            Return m_keyword_InvoiceOrderNumber
        End Get
    End Property
    Public ReadOnly Property Keyword_InvoiceCustomerNumber() As String
        Get
            Return m_keyword_InvoiceCustomerNumber
        End Get
    End Property
    ''' <summary>
    ''' Returns the 26th argument. It is the first of the keywords that have no Format_ property, so
    ''' the 26th argument is not a format value.
    ''' </summary>
    Public ReadOnly Property Keyword_InvoiceCurrency() As String
        Get
            Return m_keyword_InvoiceCurrency
        End Get
    End Property
    Public ReadOnly Property Keyword_InvoiceDeliveryNote() As String
        Get
            Return m_keyword_InvoiceDeliveryNote
        End Get
    End Property
    Public ReadOnly Property Keyword_InvoiceDate() As String
        Get
            ' Returns the 28th argument, which sits between InvoiceDeliveryNote at 27 and DueDate
            ' at 29.
            Return m_keyword_InvoiceDate
        End Get
    End Property
    Public ReadOnly Property Keyword_DueDate() As String
        Get
            Return m_keyword_DueDate
        End Get
    End Property
    Public ReadOnly Property Keyword_PaymentReference() As String
        Get
            ' Returns the 30th argument. It comes after the four unpaired keywords from 26 to 29
            ' and before Deposit, DepositBack and Points from 31 to 33.
            Return m_keyword_PaymentReference
        End Get
    End Property
    Public ReadOnly Property Keyword_Deposit() As String
        Get
            ' Returns the 31st argument. Deposit and DepositBack are separate values, and nothing
            ' here relates one to the other.
            Return m_keyword_Deposit
        End Get
    End Property
    Public ReadOnly Property Keyword_DepositBack() As String
        Get
            Return m_keyword_DepositBack
        End Get
    End Property
    Public ReadOnly Property Keyword_Points() As String
        Get
            ' Returns the 33rd and last constructor argument. On a default instance, this property
            ' returns Nothing like every other property.
            Return m_keyword_Points
        End Get
    End Property

End Structure
End Namespace
