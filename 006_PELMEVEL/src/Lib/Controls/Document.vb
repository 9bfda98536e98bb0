' Plain state holder for a document: four Boolean flags and an image file path, with no logic
' linking them. No setter updates another property, so changing ImageFile does not mark the
' document dirty, and clearing IsNew leaves IsInitialized alone. Callers have to keep the flags
' consistent themselves.
Namespace [Lib].Controls
    Public Class Document
        Private m_bIsDirty As Boolean
        Private m_bIsNew As Boolean
        Private m_bIsNewClient As Boolean
        Private m_bIsInitialized As Boolean
        Private m_strImageFile As String

        ''' <summary>
        ''' Restates the Boolean defaults explicitly; ImageFile is not set and stays Nothing, and
        ''' there is no constructor that takes initial values.
        ''' </summary>
        Public Sub New()
            m_bIsNew = False
            m_bIsDirty = False
            m_bIsInitialized = False
            m_bIsNewClient = False
        End Sub

        Public Property IsDirty() As Boolean
            Get
                Return m_bIsDirty
            End Get
            Set(ByVal value As Boolean)
                m_bIsDirty = value
            End Set
        End Property

        Public Property IsNew() As Boolean
            Get
                Return m_bIsNew
            End Get
            Set(ByVal value As Boolean)
                m_bIsNew = value
            End Set
        End Property

        Public Property IsInitialized() As Boolean
            Get
                Return m_bIsInitialized
            End Get
            Set(ByVal value As Boolean)
                m_bIsInitialized = value
            End Set
        End Property

        Public Property ImageFile() As String
            Get
                Return m_strImageFile
            End Get
            Set(ByVal value As String)
                m_strImageFile = value
            End Set
        End Property

        Public Property IsNewClient() As Boolean
            Get
                Return m_bIsNewClient
            End Get
            Set(ByVal value As Boolean)
                m_bIsNewClient = value
            End Set
        End Property
    End Class
End Namespace
