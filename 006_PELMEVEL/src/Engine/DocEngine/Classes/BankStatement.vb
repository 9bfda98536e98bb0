' Holds the header of one bank statement (bank, account, BIC, currency, balances and date) along
' with its list of BankStatementLine transactions. The header values are plain stored fields with
' no checks. TotalAmount is the only computed value: it is rebuilt from the lines on every read
' and is not compared with the stored balances.
Namespace Engine.DocEngine.Classes
Public Class BankStatement

#Region "Data Members"
    Private mstrBankName As String
    Private mstrAccountNumber As String
    Private mstrBICCode As String
    Private mstrCurrency As String
    Private mdecPreviousBalance As Decimal
    Private mdecNewBalance As Decimal
    Private mdecTotalAmount As Decimal
    Private mdteDateOfStatement As Date
    ''' <summary>
    ''' Untyped list of BankStatementLine objects; the XmlArrayItem attribute on its property tells
    ''' XmlSerializer which element type the list holds. It starts as Nothing because the
    ''' constructor does not create it.
    ''' </summary>
    Private marrBankStatementLine As ArrayList
#End Region

#Region "Constructors"
    Public Sub New()
        
    End Sub
#End Region

    ' List of transactions (BankStatementLines)
    <System.Xml.Serialization.XmlArrayItem(GetType(BankStatementLine))> _
    Public Property BankStatementLine() As ArrayList
        Get
            Return marrBankStatementLine
        End Get
        Set(ByVal Value As ArrayList)
            marrBankStatementLine = Value
        End Set
    End Property

    ' Name of the bank
    Public Property BankName() As String
        Get
            Return mstrBankName
        End Get
        Set(ByVal Value As String)
            mstrBankName = Value
        End Set
    End Property

    ' Bank BIC Code
    Public Property BICCode() As String
        Get
            Return mstrBICCode
        End Get
        Set(ByVal Value As String)
            mstrBICCode = Value
        End Set
    End Property

    ' Currency
    Public Property Currency() As String
        Get
            Return mstrCurrency
        End Get
        Set(ByVal Value As String)
            mstrCurrency = Value
        End Set
    End Property

    ' Previous balance
    Public Property PreviousBalance() As Decimal
        Get
            Return mdecPreviousBalance
        End Get
        Set(ByVal Value As Decimal)
            mdecPreviousBalance = Value
        End Set
    End Property

    ' New balance
    Public Property NewBalance() As Decimal
        Get
            Return mdecNewBalance
        End Get
        Set(ByVal Value As Decimal)
            mdecNewBalance = Value
        End Set
    End Property

    ' Date of the statement
    Public Property DateOfStatement() As Date
        Get
            Return mdteDateOfStatement
        End Get
        Set(ByVal Value As Date)
            mdteDateOfStatement = Value
        End Set
    End Property

    ' Account number
    Public Property AccountNumber() As String
        Get
            Return mstrAccountNumber
        End Get
        Set(ByVal Value As String)
            mstrAccountNumber = Value
        End Set
    End Property

    ' Total amount derived from all transaction amounts
    Public ReadOnly Property TotalAmount() As Decimal
        Get
            Dim decTotalValue As Decimal = 0

            ' The list must be assigned before this property is read, and each element must be a
            ' BankStatementLine or the loop cast fails. Each line's Amount already carries its
            ' sign, so the sum is a net figure: a credit of 100 and a debit of 40 (Amount -40)
            ' give 60. An empty list gives 0.
            For Each objBankStatementLine As BankStatementLine In marrBankStatementLine
                ' Debit amounts read negative and are added. Credit amounts read positive and are
                ' added.
                If objBankStatementLine.IsDebit = True Then
                    decTotalValue += objBankStatementLine.Amount
                Else
                    decTotalValue += objBankStatementLine.Amount
                End If
            Next
            Return decTotalValue
        End Get
    End Property

End Class
End Namespace
