' Carries one recognized field from an OCR result: its text value, a decimal suspect percentage
' and a collection of lines, with its position kept by the base object's rectangle.
Option Strict On

Namespace OcrResults
	<Serializable()> Public Class OcrEngineResultField
		Inherits OcrEngineResultObject

#Region "member"
		Private m_sValue As String
		Private m_iSuspectPercentage As Decimal
		Private m_Lines As OcrEngineResultLineCollection
#End Region

#Region "construcion logic"
		''' ----------------------------------------------------------------------------
		''' <summary>
		''' constructor
		''' </summary>
		''' ----------------------------------------------------------------------------
		Public Sub New()
			m_Lines = New OcrEngineResultLineCollection
		End Sub 'New

		''' <summary>
		''' Passes the rectangle to the base constructor and stores the value and percentage. Lines
		''' is not created here, so Lines returns Nothing for objects built this way; only the empty
		''' constructor creates it.
		''' </summary>
		Public Sub New(ByVal sValue As String, ByVal iSuspectPercentage As Decimal, ByVal rc As Rectangle)
			MyBase.New(rc)
			m_sValue = sValue
			m_iSuspectPercentage = iSuspectPercentage
		End Sub 'New
#End Region

#Region "public properties"
		Public Property Value() As String
			Get
				Return m_sValue
			End Get
			Set(ByVal Value As String)
				m_sValue = Value
			End Set
		End Property ' Value

		''' <summary>
		''' Read-only reference: callers can change the collection's contents but cannot replace it.
		''' </summary>
		Public ReadOnly Property Lines() As OcrEngineResultLineCollection
			Get
				Return m_Lines
			End Get
		End Property ' Lines

		Public Property OCRSuspectPercentage() As Decimal
			Get
				Return m_iSuspectPercentage
			End Get
			Set(ByVal Value As Decimal)
				m_iSuspectPercentage = Value
			End Set
		End Property ' OCRSuspectPercentage
#End Region

	End Class 'OcrEngineResultField
End Namespace
