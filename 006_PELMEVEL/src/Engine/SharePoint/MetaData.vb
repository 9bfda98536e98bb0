' Serializable record of one field name and value, both starting as empty strings rather than
' Nothing, plus a nested MetaDataCollection that the constructor creates.
Namespace Engine.SharePoint
    <Serializable()> _
    Public Class MetaData
        Private m_List As MetaDataCollection
        Private m_sFldName As String = ""
        Private m_sFldValue As String = ""

        Public Sub New()
            m_List = New MetaDataCollection()
        End Sub

        ''' <summary>
        ''' Read-only, so callers add to the collection in place; the instance built in New is the
        ''' only one this class ever holds.
        ''' </summary>
        Public ReadOnly Property MetaDataList() As MetaDataCollection
            Get
                Return m_List
            End Get
        End Property

        Public Property FieldName() As String
            Get
                Return m_sFldName
            End Get
            Set(ByVal value As String)
                m_sFldName = value
            End Set
        End Property

        Public Property FieldValue() As String
            Get
                Return m_sFldValue
            End Get
            Set(ByVal value As String)
                m_sFldValue = value
            End Set
        End Property
    End Class
End Namespace
