' Holds one invoice party's address details together with a Rectangle for where the block sits.
' Each value is a plain stored field, read and written through its property with no validation or
' formatting.
Option Strict On
Option Explicit On 
Imports System.Drawing

Namespace InvoiceLib
	Friend Class AddressField
		'------------------------------------
		' Fields
		'------------------------------------
		Private m_oType As AddressFieldType
		Private m_rc As Rectangle
		''' <summary>
		''' Every text field starts as an empty string, so readers get "" rather than Nothing unless
		''' a caller assigns Nothing explicitly.
		''' </summary>
		Private m_sName As String = ""
		Private m_sStreet As String = ""
		Private m_sZipCity As String = ""
		''' <summary>
		''' Zipcode and ZipcodeCity are stored independently, and setting one never updates the
		''' other.
		''' </summary>
		Private m_sZipcode As String = ""
		Private m_sVATNumber As String = ""
		Private m_sAccountNumber As String = ""
		Private m_sPhoneNumber As String = ""
		Private m_sClearingNumber As String = ""
		Private m_sKvkNumber As String = ""
		Private m_sInternet As String = ""

		'------------------------------------
		' Properites
		'------------------------------------
		Public Property FieldType As AddressFieldType
			Get
				Return m_oType
			End Get
			Set
				m_oType = value
			End Set
		End Property

		Public Property Rectangle As Rectangle
			Get
				Return m_rc
			End Get
			Set
				m_rc = value
			End Set
		End Property

		Public Property CompanyName As String
			Get
				Return m_sName
			End Get
			Set
				m_sName = value
			End Set
		End Property

		Public Property Street As String
			Get
				Return m_sStreet
			End Get
			Set
				m_sStreet = value
			End Set
		End Property

		Public Property ZipcodeCity As String
			Get
				Return m_sZipCity
			End Get
			Set
				m_sZipCity = value
			End Set
		End Property

		Public Property Zipcode As String
			Get
				Return m_sZipcode
			End Get
			Set
				m_sZipcode = value
			End Set
		End Property

		Public Property VATNumber As String
			Get
				Return m_sVATNumber
			End Get
			Set
				m_sVATNumber = value
			End Set
		End Property

		Public Property AccountNumber As String
			Get
				Return m_sAccountNumber
			End Get
			Set
				m_sAccountNumber = value
			End Set
		End Property

		Public Property PhoneNumber As String
			Get
				Return m_sPhoneNumber
			End Get
			Set
				m_sPhoneNumber = value
			End Set
		End Property

		Public Property ClearingNumber As String
			Get
				Return m_sClearingNumber
			End Get
			Set
				m_sClearingNumber = value
			End Set
		End Property

		Public Property KvkNumber As String
			Get
				Return m_sKvkNumber
			End Get
			Set
				m_sKvkNumber = value
			End Set
		End Property


		Public Property Internet As String
			Get
				Return m_sInternet
			End Get
			Set
				m_sInternet = value
			End Set
		End Property

		'------------------------------------
		' Enums
		'------------------------------------
		Public Enum AddressFieldType
			''' <summary>
			''' Explicit values keep each member's integer stable if members are reordered. Zero is
			''' the value an unset FieldType yields.
			''' </summary>
			DossierOwner = 0
			Thirdparty = 1
			Unknown = 2
		End Enum

	End Class
End Namespace
