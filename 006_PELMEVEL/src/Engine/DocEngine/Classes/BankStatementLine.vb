' Represents one transaction on a bank statement, with date, description, signed amount, page
' number and a processing flag. The setters keep the debit and credit flags opposite to each
' other, and the Amount getter takes its sign from those flags rather than from the stored number.
Namespace Engine.DocEngine.Classes
Public Class BankStatementLine

    Private mdteTransactionDate As DateTime
    Private mstrDescription As String
    Private mdecAmount As Decimal
    Private mblnDebit As Boolean
    Private mblnCredit As Boolean
    Private mintPageNumber As Integer
    Private mblnDone As Boolean

    Public Property IsCredit() As Boolean
        Get
            Return mblnCredit
        End Get
        Set(ByVal Value As Boolean)
            mblnCredit = Value
            ' Each flag setter writes both fields, so once either setter has run, exactly one of
            ' IsCredit and IsDebit is True.
            mblnDebit = Not Value
        End Set
    End Property

    Public Property IsDebit() As Boolean
        Get
            Return mblnDebit
        End Get
        Set(ByVal Value As Boolean)
            mblnDebit = Value
            mblnCredit = Not Value
        End Set
    End Property

    Public Property Amount() As Decimal
        Get
            ' Before any setter runs, both flags are False, so the Else branch applies and the
            ' amount reads as zero or negative. Setting IsCredit = True after Amount = -25 makes
            ' this getter return 25.
            If mblnCredit = True Then
                Return Math.Abs(mdecAmount)
            Else
                Return -Math.Abs(mdecAmount)
            End If
        End Get
        Set(ByVal Value As Decimal)
            'If the value is less than 0, then Amount is a 
            'debit, otherwise, it is a credit.
            mdecAmount = Value
            ' Zero counts as a credit. The raw value is stored first and the matching flag is then
            ' set, so an input of -25 reads back as -25.
            If mdecAmount < 0 Then
                IsDebit = True
            Else
                IsCredit = True
            End If
        End Set
    End Property

    Public Property Description() As String
        Get
            Return mstrDescription
        End Get
        Set(ByVal Value As String)
            mstrDescription = Value
        End Set
    End Property

    Public Property TransactionDate() As DateTime
        Get
            Return mdteTransactionDate

        End Get
        Set(ByVal Value As DateTime)
            mdteTransactionDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets the page number on which the bank statement object was found
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property PageNumber() As Integer
        Get
            Return mintPageNumber
        End Get
        Set(ByVal Value As Integer)
            mintPageNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets/Sets a BankStatement is done with processing and validation
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public Property Done() As Boolean
        Get
            Return mblnDone
        End Get
        Set(ByVal Value As Boolean)
            mblnDone = Value
        End Set
    End Property

    Public Sub New()

    End Sub
End Class
End Namespace
