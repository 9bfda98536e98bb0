' Abstract base for trainer items, storing id, name, display name, floating value and keywords,
' and a white-on-dark flag with no validation. InvoiceFieldMgr gives ID and Name the same field
' name, so a lookup by ID and a lookup by Name find the same item. IsAnchorColumn matches on ID,
' while TrainerTable.LoadFromDocument finds catalog columns by name.
Namespace TrainerLib

Public MustInherit Class TrainerObject

#Region " Private Vars "

    Private m_strId As String
    Private m_strName As String
    Private m_strDisplayName As String
    ''' <summary>
    ''' Defaults to False, while the floating value starts at 0 and the string fields start as
    ''' Nothing until set.
    ''' </summary>
    Private m_WhiteTextOnDarkBackground As Boolean = False
    Private m_iFieldFloatingValue As Integer
    Private m_FieldFloatingKeywords As String

#End Region

#Region " Public Constructor "

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Sets only the ID; Name and DisplayName stay Nothing.
    ''' </summary>
    Public Sub New(ByVal strId As String)
        m_strId = strId
    End Sub

#End Region

#Region " Public Properties "

    Public Property ID() As String
        Get
            Return m_strId
        End Get
        Set(ByVal Value As String)
            m_strId = Value
        End Set
    End Property

    Public Property DisplayName() As String
        Get
            Return m_strDisplayName
        End Get
        Set(ByVal Value As String)
            m_strDisplayName = Value
        End Set
    End Property

    Public Property Name() As String
        Get
            Return m_strName
        End Get
        Set(ByVal Value As String)
            m_strName = Value
        End Set
    End Property
    Public Property FieldFloatingValue() As Integer

        Get
            Return m_iFieldFloatingValue
        End Get

        Set(ByVal Value As Integer)
            m_iFieldFloatingValue = Value
        End Set
    End Property

    Public Property WhiteTextOnDarkBackground() As Boolean

        Get
            Return m_WhiteTextOnDarkBackground
        End Get

        Set(ByVal Value As Boolean)
            m_WhiteTextOnDarkBackground = Value
        End Set
    End Property

    Public Property FieldFloatingKeywords() As String

        Get
            Return m_FieldFloatingKeywords
        End Get

        Set(ByVal Value As String)
            m_FieldFloatingKeywords = Value
        End Set
    End Property

#End Region

End Class

End Namespace
