' Holds license details as plain values, and every setter stores what it is given with no checks.
' Vendor, product, type, usage limit, issue date and expiry days are reachable only through
' properties. The issue-to, serial, give-to-client and count fields are Friend and can be written
' directly, so m_ulLicCount and LicenseCount share the same storage.
Namespace Reporting.Charts.Licensing
#Region "License Parameters"

	Friend Class ChartWebControlLicenseParameters
		Private m_strVendor As String
		Private m_strVendorEmail As String
		Private m_strProdCode As String
		Private m_strProdVersion As String
		Private m_LicType As LicType
		Private m_lDaysToExpire As Int64

		''' <summary>
		''' Declared as a signed Int64, so negative values are stored as given.
		''' </summary>
		Private m_ulMaxUsages As Int64
		Private m_dtIssueDate As DateTime

		Friend m_strIssueToId As String
		Friend m_strIssueToEmailId As String
		Friend m_strSerialNumber As String
		Friend m_strGiveToClient As String
		Friend m_ulLicCount As Int64

		Friend Property Vendor() As String
			Get
				Return m_strVendor
			End Get
			Set
				m_strVendor = value
			End Set
		End Property

		Friend Property VendorEmail() As String
			Get
				Return m_strVendorEmail
			End Get
			Set
				m_strVendorEmail = value
			End Set
		End Property

		Friend Property LicenseType() As LicType
			Get
				Return m_LicType
			End Get
			Set
				m_LicType = value
			End Set
		End Property

		Friend Property ProductCode() As String
			Get
				Return m_strProdCode
			End Get
			Set
				m_strProdCode = value
			End Set
		End Property

		Friend Property ProductVersion() As String
			Get
				Return m_strProdVersion
			End Get
			Set
				m_strProdVersion = value
			End Set
		End Property

		Friend Property MaxUsages() As Int64
			Get
				Return m_ulMaxUsages
			End Get
			Set
				m_ulMaxUsages = value
			End Set
		End Property

		Friend Property IssueDate() As DateTime
			Get
				Return m_dtIssueDate
			End Get
			Set
				m_dtIssueDate = value
			End Set
		End Property

		''' <summary>
		''' Stored independently of IssueDate; nothing here combines the two.
		''' </summary>
		Friend Property DaysToExpire() As Int64
			Get
				Return m_lDaysToExpire
			End Get
			Set
				m_lDaysToExpire = value
			End Set
		End Property

		Friend Property LicenseCount() As Int64
			Get
				Return m_ulLicCount
			End Get
			Set
				m_ulLicCount = value
			End Set
		End Property
	End Class
#End Region
End Namespace
