' Holds one OCR search-format setting: a field name with its language, format string, type,
' length, numeric flag, word count and sort key. An instance is either filled through its
' properties after the empty constructor, or loaded in one step from a DataRow whose column names
' match the properties. The typed CompareTo orders instances by FieldName without regard to case.
Option Explicit On
Option Strict On

Imports PELMEVEL.Util
Namespace InvoiceLib
   ''' <summary>
   ''' Validation data object
   ''' </summary>
   Public Class OcrSearchFormat
      Implements System.IComparable

#Region "member"
      ''' <summary>
      ''' Stays -1 until ID is set or the row constructor parses the row's ID.
      ''' </summary>
      Private m_lId As Int32 = -1
      Private m_strLanguage As String = ""
      Private m_strFieldName As String = ""
      Private m_strFormat As String = ""
      ''' <summary>
      ''' Type and Words start at 1 only under the empty constructor; the DataRow constructor
      ''' overwrites both with the row's values.
      ''' </summary>
      Private m_iType As Int32 = 1
      Private m_iLength As Int32
	  Private m_bIsNumeric As Boolean
	  Private m_iWords As Int32 = 1	'default value
		Private m_sSort As String = ""
#End Region

#Region "construction logic"
      ''' <summary>
      ''' constructor
      ''' </summary>
      Public Sub New()
      End Sub

      ''' <summary>
      ''' Reads nine columns by name: ID, Language, FieldName, Format, Type, Length, IsNumeric,
      ''' Words and Sort. ID is read straight from the DataRow, so a row without an ID column makes
      ''' dr("ID") throw ArgumentException. The other columns go through the DbUtil helper matching
      ''' their type.
      ''' </summary>
      Public Sub New(ByVal dr As DataRow)
         ' ID is parsed from the value's text. A DBNull ID (text "") or a non-integer value
         ' therefore throws FormatException instead of keeping the -1 default.
         ID = Int32.Parse(dr("ID").ToString)
         ' One DbUtil instance serves every remaining column read.
         Dim obDbUtil As New DbUtil()
         Language = obDbUtil.GetRowValue_String(dr, "Language")
         FieldName = obDbUtil.GetRowValue_String(dr, "FieldName")
         Format = obDbUtil.GetRowValue_String(dr, "Format")
         Type = obDbUtil.GetRowValue_Int32(dr, "Type")
         Length = obDbUtil.GetRowValue_Int32(dr, "Length")
			IsNumeric = obDbUtil.GetRowValue_Bit(dr, "IsNumeric")
			Words = obDbUtil.GetRowValue_Int32(dr, "Words")
			Sort = obDbUtil.GetRowValue_String(dr, "Sort")
      End Sub
#End Region

#Region "public properties"
      Public Property ID() As Int32
         Get
            Return m_lId
         End Get
         Set(ByVal Value As Int32)
            m_lId = Value
         End Set
      End Property
      Public Property Language() As String
         Get
            Return m_strLanguage
         End Get
         Set(ByVal Value As String)
            m_strLanguage = Value
         End Set
      End Property
      Public Property FieldName() As String
         Get
            Return m_strFieldName
         End Get
         Set(ByVal Value As String)
            m_strFieldName = Value
         End Set
      End Property
      Public Property Format() As String
         Get
            Return m_strFormat
         End Get
         Set(ByVal Value As String)
            m_strFormat = Value
         End Set
      End Property
      Public Property Type() As Int32
         Get
            Return m_iType
         End Get
         Set(ByVal Value As Int32)
            m_iType = Value
         End Set
      End Property
      Public Property Length() As Int32
         Get
            Return m_iLength
         End Get
         Set(ByVal Value As Int32)
            m_iLength = Value
         End Set
      End Property
		Public Property IsNumeric() As Boolean
			Get
				Return m_bIsNumeric
			End Get
			Set(ByVal Value As Boolean)
				m_bIsNumeric = Value
			End Set
		End Property
		Public Property Words() As Int32
			Get
				Return m_iWords
			End Get
			Set(ByVal Value As Int32)
				m_iWords = Value
			End Set
		End Property
		Public Property Sort() As String
			Get
				Return m_sSort
			End Get
			Set(ByVal Value As String)
				m_sSort = Value
			End Set
		End Property
#End Region

#Region "public methods"
      Private Function CompareTo(ByVal obj As Object) As Int32 Implements System.IComparable.CompareTo
         Throw New NotImplementedException
      End Function
      ''' <summary>
      ''' Compares FieldName ignoring case, so "Total" against "TOTAL" gives 0 and "Amount" against
      ''' "Total" gives a negative number. A Nothing argument raises NullReferenceException when its
      ''' FieldName is read.
      ''' </summary>
      Public Function CompareTo(ByVal obSearchFormat As OcrSearchFormat) As Int32
         Return [String].Compare(FieldName, obSearchFormat.FieldName, True)
      End Function
#End Region


   End Class
End Namespace
