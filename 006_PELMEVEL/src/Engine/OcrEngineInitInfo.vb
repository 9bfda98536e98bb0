' Holds five string settings (an SDK license, a license file, a database folder, a temporary
' folder and an application path) as a plain object. Each property reads and writes its own
' private field with no checks, so any value, including Nothing or an empty string, passes through
' unchanged.
Imports OcrResults = PELMEVEL.OcrResults

Namespace Engine
	
	Public Class OcrEngineInitInfo

#Region " Public Properties "
		''' <summary>
		''' Backed by m_strSerialNumber, so this license value and the serial-number field are one
		''' piece of state.
		''' </summary>
		Public Property SdkLicense() As String
			Get
				Return (Me.m_strSerialNumber)
			End Get
			Set(ByVal Value As String)
				Me.m_strSerialNumber = Value
			End Set
		End Property
		Public Property LicenseFile() As String
			Get
				Return (Me.m_strLicenseFile)
			End Get
			Set(ByVal Value As String)
				Me.m_strLicenseFile = Value
			End Set
		End Property
		Public Property DBFolder() As String
			Get
				Return (Me.m_strDBFolderPath)
			End Get
			Set(ByVal Value As String)
				Me.m_strDBFolderPath = Value
			End Set
		End Property
		Public Property TempFolder() As String
			Get
				Return (Me.m_strTempFolderPath)
			End Get
			Set(ByVal Value As String)
				Me.m_strTempFolderPath = Value
			End Set
		End Property
		Public Property ApplicationPath() As String
			Get
				Return (Me.m_strApplicationPath)
			End Get
			Set(ByVal Value As String)
				Me.m_strApplicationPath = Value
			End Set
		End Property
#End Region

#Region " Implementation "
		''' <summary>
		''' Assigns nothing, so every property reads Nothing until a caller sets it.
		''' </summary>
		Public Sub New()
		End Sub
#End Region

#Region " Member Variables "
		Private m_strSerialNumber As String
		Private m_strLicenseFile As String
		Private m_strDBFolderPath As String
		Private m_strTempFolderPath As String
		Private m_strApplicationPath As String
#End Region


	End Class  ' OcrEngineInitInfo
End Namespace
