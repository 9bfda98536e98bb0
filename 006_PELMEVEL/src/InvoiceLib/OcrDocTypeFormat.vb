' Holds one document-type record, made of an integer ID, a type name and a template XML string. It
' can be built empty and filled through its properties, or read from a DataRow with the columns
' "ID", "DocType" and "Doctemplate_xml".
#Region "Imports"

Imports System.Data
Imports System.Xml.Serialization
Imports System.Drawing
Imports PELMEVEL.Common
Imports PELMEVEL.Util
Imports PELMEVEL.Xml

#End Region

Namespace InvoiceLib
Public Class OcrDocTypeFormat

#Region " Private Members "

  Private m_strDocType As String
  Private m_strDocTemplateXml As String
  Private m_lId As Integer

#End Region

#Region " Constructors "

  Public Sub New()
  End Sub

  ''' <summary>
  ''' construct using a data row from a recordset
  ''' </summary>
  ''' <param name="dr"></param>
  Public Sub New(ByVal dr As DataRow)
    ' The ID is parsed from the column's text. A DBNull value becomes "" and makes Integer.Parse
    ' throw FormatException.
    ID = Integer.Parse(dr("ID").ToString)
    ' DBNull turns into "" through ToString.
    DocType = dr("DocType").ToString
    Dim obDbUtil As New DbUtil
    TemplateXml = obDbUtil.GetRowValue_String(dr, "Doctemplate_xml")
  End Sub

#End Region

#Region " Public Methods "

  Public Property ID() As Integer
    Get
      Return m_lId
    End Get
    Set(ByVal Value As Integer)
      m_lId = Value
    End Set
  End Property

  Public Property DocType() As String
    Get
      Return m_strDocType
    End Get
    Set(ByVal Value As String)
      m_strDocType = Value
    End Set
  End Property

  Public Property TemplateXml() As String
    Get
      Return m_strDocTemplateXml
    End Get
    Set(ByVal Value As String)
      m_strDocTemplateXml = Value
    End Set
  End Property

#End Region

End Class
End Namespace
