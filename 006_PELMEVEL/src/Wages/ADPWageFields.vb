' Holds one converted wage transaction produced by Wages.ProcessColumnData: the wage code before
' and after conversion, their descriptions, department, client number, period and an amount. Each
' instance gets exactly one of the four amount slots, chosen by debit or credit and by whether the
' file is cumulative, and the other three stay 0. The string fields start as "" so unset values
' read as empty text, except Period, an auto-property that starts as Nothing.
Namespace Wages
	Public Class ADPWageFields

		Private m_sDeptartment As String = ""

        Private m_sNewNbr As String = ""
        Private m_sNewDescr As String = ""
		Private m_sOldNbr As String = ""
		Private m_sOldDescr As String = ""
		Private m_sClientNbr As String = ""

		''' <summary>
		''' Example: a Debit value of -12.50 in a non-cumulative file is stored as AmountC = 12.50,
		''' and AmountD, AmountDCum and AmountCCum stay 0.
		''' </summary>
		Private m_dAmountD As Decimal
		Private m_dAmountDCum As Decimal
		Private m_dAmountC As Decimal
		Private m_dAmountCCum As Decimal

		Public Property Period() As String

		Public Property Department() As String
			Get
				Return m_sDeptartment
			End Get
			Set
				m_sDeptartment = Value
			End Set
		End Property

		Public Property NewNumber() As String
			Get
				Return m_sNewNbr
			End Get
			Set
				m_sNewNbr = Value
			End Set
		End Property


        Public Property NewDescription() As String
            Get
                Return m_sNewDescr
            End Get
            Set
                m_sNewDescr = Value
            End Set
        End Property

        Public Property AmountD() As Decimal
			Get
				Return m_dAmountD
			End Get
			Set
				m_dAmountD = Value
			End Set
		End Property

		Public Property AmountDCum() As Decimal
			Get
				Return m_dAmountDCum
			End Get
			Set
				m_dAmountDCum = Value
			End Set
		End Property

		Public Property AmountC() As Decimal
			Get
				Return m_dAmountC
			End Get
			Set
				m_dAmountC = Value
			End Set
		End Property

		Public Property AmountCCum() As Decimal
			Get
				Return m_dAmountCCum
			End Get
			Set
				m_dAmountCCum = Value
			End Set
		End Property

		Public Property OldNumber() As String
			Get
				Return m_sOldNbr
			End Get
			Set
				m_sOldNbr = Value
			End Set
		End Property


		Public Property OldDescription() As String
			Get
				Return m_sOldDescr
			End Get
			Set
				m_sOldDescr = Value
			End Set
		End Property

		Public Property ClientNumber() As String
			Get
				Return m_sClientNbr
			End Get
			Set
				m_sClientNbr = Value
			End Set
		End Property

		Public Sub New()
		End Sub
	End Class
End Namespace
