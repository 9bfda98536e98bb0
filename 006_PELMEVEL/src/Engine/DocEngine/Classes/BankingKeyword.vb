Namespace Engine.DocEngine.Classes
	''' <summary>
	''' Carries one set of parsing settings as plain fields behind pass-through properties. No
	''' property checks, trims or converts what it is given, so a reader gets back exactly what was
	''' stored, including Nothing or an empty string.
	''' </summary>
	Public Class BankingKeyword

#Region "/* Fields */"

		''' <summary>
		''' The constructor sets nothing, so every field starts at its type default: String and
		''' array fields are Nothing, Boolean fields are False, and Integer or Int32 fields are 0.
		''' </summary>
		Private _bankName As String

		Private _accountNumber As String
		Private _accountNumberLocation As String
        ''' <summary>
        ''' The InSameLine flags default to False, so a caller that never sets one reads it as False
        ''' and cannot tell that apart from an explicit False.
        ''' </summary>
        Private _accountNumberInSameLine As Boolean

		''' <summary>
		''' Line and word positions start at 0. Nothing here rejects negative or out-of-range
		''' values, so any bounds checking belongs to the code that reads them.
		''' </summary>
		Private _accountNumberLineNumber As Integer
		Private _accountNumberWordLocation As Integer
        Private _amountSignLocation As String
        ''' <summary>
        ''' Int32 and Integer name the same type in Visual Basic, so these two fields behave exactly
        ''' like the Integer fields despite the different spelling.
        ''' </summary>
        Private _accountNumberCharLocation As Int32
        Private _accountNumberLength As Int32

        ''' <summary>
        ''' The three BIC strings are stored separately with no link between them; setting one
        ''' leaves the other two untouched.
        ''' </summary>
        Private _bicCodeKeyword As String
		Private _bicCodeLocation As String
		Private _bicCodeData As String

		Private _dateOfStatement As String
		Private _dateOfStatementLocation As String
		''' <summary>
		''' Date formats are kept as raw strings. Nothing here checks that they are valid format
		''' patterns, so a bad pattern only fails when some caller parses with it.
		''' </summary>
		Private _dateOfStatementDateFormat As String
        Private _dateOfStatementLineNumber As Integer
        Private _dateOfStatementInSameLine As Boolean

        Private _previousBalance As String
        Private _previousBalanceLocation As String
        Private _previousBalanceInSameLine As Boolean

        Private _newBalance As String
        Private _newBalanceLocation As String
        Private _newBalanceInSameLine As Boolean

        Private _transactionDate As String
        Private _transactionDateFormat As String
		''' <summary>
		''' This starts False like the other Boolean flags.
		''' </summary>
		Private _getYearFromDateOfStatement As Boolean
        Private _separateColumnForDebitCredit As Boolean
        Private _debitCode As String
        Private _creditCode As String
        ''' <summary>
        ''' The two arrays are independent: nothing keeps their lengths equal or in step, so code
        ''' that pairs them by index must check both lengths itself.
        ''' </summary>
        Private _columnProportionalSize() As Decimal
        Private _columnMapping() As String

        ''' <summary>
        ''' The culture is held as a name string, not as a System.Globalization.CultureInfo object.
        ''' </summary>
        Private _cultureInfo As String
        Private _firstColumn As String
        Private _lastColumnAlignment As String
        Private _lastColumn As String

        Private _lastLineIgnoredKeyword As String
        Private _uniquePaperIdentifier As String
        Private _ignoredLine As String

        ''' <summary>
        ''' These column positions are Integer, while the matching Location fields above are String.
        ''' The two kinds are stored separately, and neither is derived from the other.
        ''' </summary>
        Private _previousBalanceColumnLocation As Integer
        Private _newBalanceColumnLocation As Integer
        Private _dateOfStatementColumnLocation As Integer
        Private _ignoreLinesAfterKeyword As String

        Private _leftStartPosition As String

#End Region

#Region "/* Properties */"

        ''' <summary>
        ''' Typed Int32 like its field, so callers can use it as an Integer directly.
        ''' </summary>
        Public Property AccountNumberCharLocation() As Int32
            Get
                Return _accountNumberCharLocation
            End Get
            Set(ByVal value As Int32)
                _accountNumberCharLocation = value
            End Set
        End Property

        Public Property AccountNumberLength() As Int32
            Get
                Return _accountNumberLength
            End Get
            Set(ByVal value As Int32)
                _accountNumberLength = value
            End Set
        End Property

        Public Property LeftStartPosition() As String
            Get
                Return _leftStartPosition
            End Get
            Set(ByVal value As String)
                _leftStartPosition = value
            End Set
        End Property

        Public Property AmountSignLocation As String
            Get
                Return _amountSignLocation
            End Get
            Set(ByVal value As String)
                _amountSignLocation = value
            End Set
        End Property

        Public Property PreviousBalanceInSameLine() As Boolean
            Get
                Return _previousBalanceInSameLine
            End Get
            Set(ByVal value As Boolean)
                _previousBalanceInSameLine = value
            End Set
        End Property

        Public Property DateOfStatementInSameLine() As Boolean
            Get
                Return _dateOfStatementInSameLine
            End Get
            Set(ByVal value As Boolean)
                _dateOfStatementInSameLine = value
            End Set
        End Property

        Public Property AccountNumberWordLocation() As Integer
            Get
                Return _accountNumberWordLocation
            End Get
            Set(ByVal value As Integer)
                _accountNumberWordLocation = value
            End Set
        End Property

        Public Property AccountNumberLineNumber() As Integer
            Get
                Return _accountNumberLineNumber
            End Get
            Set(ByVal value As Integer)
                _accountNumberLineNumber = value
            End Set
        End Property

        Public Property DateOfStatementLineNumber() As Integer
            Get
                Return _dateOfStatementLineNumber
            End Get
            Set(ByVal value As Integer)
                _dateOfStatementLineNumber = value
            End Set
        End Property

        Public Property NewBalanceInSameLine() As Boolean
            Get
                Return _newBalanceInSameLine
            End Get
            Set(ByVal value As Boolean)
                _newBalanceInSameLine = value
            End Set
        End Property

        Public Property AccountNumberInSameLine() As Boolean
            Get
                Return _accountNumberInSameLine
            End Get
            Set(ByVal value As Boolean)
                _accountNumberInSameLine = value
            End Set
        End Property

        Public Property IgnoreLinesAfterKeyword() As String
            Get
                Return _ignoreLinesAfterKeyword
            End Get
            Set(ByVal value As String)
                _ignoreLinesAfterKeyword = value
            End Set
        End Property

        Public Property DateOfStatementColumnLocation() As Integer
            Get
                Return _dateOfStatementColumnLocation
            End Get
            Set(ByVal value As Integer)
                _dateOfStatementColumnLocation = value
            End Set
        End Property

        Public Property PreviousBalanceColumnLocation() As Integer
            Get
                Return _previousBalanceColumnLocation
            End Get
            Set(ByVal value As Integer)
                _previousBalanceColumnLocation = value
            End Set
        End Property


        Public Property NewBalanceColumnLocation() As Integer
            Get
                Return _newBalanceColumnLocation
            End Get
            Set(ByVal value As Integer)
                _newBalanceColumnLocation = value
            End Set
        End Property

        Public Property IgnoredLine() As String
            Get
                Return _ignoredLine
            End Get
            Set(ByVal value As String)
                _ignoredLine = value
            End Set
        End Property

        Public Property UniquePaperIdentifier() As String
            Get
                Return _uniquePaperIdentifier
            End Get
            Set(ByVal value As String)
                _uniquePaperIdentifier = value
            End Set
        End Property

        Public Property LastLineIgnoredKeyword() As String
            Get
                Return _lastLineIgnoredKeyword
            End Get
            Set(ByVal value As String)
                _lastLineIgnoredKeyword = value
            End Set
        End Property

        Public Property LastColumn() As String
            Get
                Return _lastColumn
            End Get
            Set(ByVal value As String)
                _lastColumn = value
            End Set
        End Property

        Public Property LastColumnAlignment() As String
            Get
                Return _lastColumnAlignment
            End Get
            Set(ByVal value As String)
                _lastColumnAlignment = value
            End Set
        End Property

        Public Property FirstColumn() As String
            Get
                Return _firstColumn
            End Get
            Set(ByVal value As String)
                _firstColumn = value
            End Set
        End Property

		Public Property BankName() As String
            Get
			Return _bankName
            End Get
            Set(ByVal value As String)
			_bankName = value
            End Set
        End Property

        Public Property AccountNumber() As String
            Get
                Return _accountNumber
            End Get
            Set(ByVal value As String)
                _accountNumber = value
            End Set
		End Property

		Public Property AccountNumberLocation() As String
            Get
			Return _accountNumberLocation
            End Get
            Set(ByVal value As String)
			_accountNumberLocation = value
            End Set
        End Property

        Public Property BicCodeKeyword() As String
            Get
                Return _bicCodeKeyword
            End Get
            Set(ByVal value As String)
                _bicCodeKeyword = value
            End Set
        End Property

        Public Property BicCodeLocation() As String
            Get
                Return _bicCodeLocation
            End Get
            Set(ByVal value As String)
                _bicCodeLocation = value
            End Set
		End Property

		Public Property BicCodeData() As String
            Get
			Return _bicCodeData
            End Get
            Set(ByVal value As String)
			_bicCodeData = value
            End Set
		End Property

		Public Property DateOfStatement() As String
            Get
			Return _dateOfStatement
            End Get
            Set(ByVal value As String)
			_dateOfStatement = value
            End Set
        End Property

        Public Property DateOfStatementLocation() As String
            Get
                Return _dateOfStatementLocation
            End Get
            Set(ByVal value As String)
                _dateOfStatementLocation = value
            End Set
        End Property

        Public Property DateOfStatementDateFormat() As String
            Get
                Return _dateOfStatementDateFormat
            End Get
            Set(ByVal value As String)
                _dateOfStatementDateFormat = value
            End Set
        End Property

        Public Property PreviousBalance() As String
            Get
                Return _previousBalance
            End Get
            Set(ByVal value As String)
                _previousBalance = value
            End Set
        End Property

        Public Property PreviousBalanceLocation() As String
            Get
                Return _previousBalanceLocation
            End Get
            Set(ByVal value As String)
                _previousBalanceLocation = value
            End Set
        End Property

        Public Property NewBalanceLocation() As String
            Get
                Return _newBalanceLocation
            End Get
            Set(ByVal value As String)
                _newBalanceLocation = value
            End Set
        End Property

        Public Property NewBalance() As String
            Get
                Return _newBalance
            End Get
            Set(ByVal value As String)
                _newBalance = value
            End Set
        End Property

        Public Property TransactionDate() As String
            Get
                Return _transactionDate
            End Get
            Set(ByVal value As String)
                _transactionDate = value
            End Set
        End Property

        Public Property TransactionDateFormat() As String
            Get
                Return _transactionDateFormat
            End Get
            Set(ByVal value As String)
                _transactionDateFormat = value
            End Set
        End Property

        ''' <summary>
        ''' This is a Boolean property, not a method, even though its name reads like a call;
        ''' reading it has no side effect.
        ''' </summary>
        Public Property GetYearFromDateOfStatement() As Boolean
            Get
                Return _getYearFromDateOfStatement
            End Get
            Set(ByVal value As Boolean)
                _getYearFromDateOfStatement = value
            End Set
        End Property

        Public Property SeparateColumnForDebitCredit() As Boolean
            Get
                Return _separateColumnForDebitCredit
            End Get
            Set(ByVal value As Boolean)
                _separateColumnForDebitCredit = value
            End Set
        End Property

        Public Property DebitCode() As String
            Get
                Return _debitCode
            End Get
            Set(ByVal value As String)
                _debitCode = value
            End Set
        End Property

        Public Property CreditCode() As String
            Get
                Return _creditCode
            End Get
            Set(ByVal value As String)
                _creditCode = value
            End Set
        End Property

        ''' <summary>
        ''' Arrays are reference types, so this returns the stored array itself and not a copy.
        ''' Changing an element through the returned array changes this object's setting, and the
        ''' setter likewise keeps the caller's array, so the caller's later edits show up here too.
        ''' </summary>
        Public Property ColumnProportionalSize() As Decimal()
            Get
                Return _columnProportionalSize
            End Get
            Set(ByVal value() As Decimal)
                _columnProportionalSize = value
            End Set
        End Property

        ''' <summary>
        ''' Inside this class the simple name CultureInfo resolves to this String property. Code
        ''' here that needs the System.Globalization type must qualify it.
        ''' </summary>
        Public Property CultureInfo() As String
            Get
                Return _cultureInfo
            End Get
            Set(ByVal value As String)
                _cultureInfo = value
            End Set
        End Property

        ''' <summary>
        ''' This has the same reference behaviour as ColumnProportionalSize: the array is shared
        ''' with whoever set or read it, not copied.
        ''' </summary>
        Public Property ColumnMapping() As String()
            Get
                Return _columnMapping
            End Get
            Set(ByVal value() As String)
                _columnMapping = value
            End Set
        End Property

#End Region

#Region "/* Ctor */"

		''' <summary>
		''' An instance is usable at once, but every setting reads as its default until a caller
		''' assigns it.
		''' </summary>
		Public Sub New()
		End Sub

#End Region

    End Class
End Namespace
