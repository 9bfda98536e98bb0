Option Strict On

Namespace WebScan.OcrResults

    ''' <summary>
    ''' Holds one suspect character's data as four independently settable properties; nothing is
    ''' computed or checked here, so keeping them consistent is left to whoever fills them in.
    ''' </summary>
    Friend Class OcrEngineResultSuspectChar

#Region "Public Properties"

        ''' <summary>
        ''' Defaults to False, so a new instance reads as legible until IsIllegible is set.
        ''' </summary>
        Private m_bIsIllegible As Boolean
        ''' <summary>
        ''' Stored with no range check, and zero is both its default and a valid value, so an unset
        ''' position cannot be told apart from position zero.
        ''' </summary>
        Private m_nPosition As Integer
        ''' <summary>
        ''' Starts with every field zero until SuspectRectangle is assigned.
        ''' </summary>
        Private m_rectLocation As Rectangle
        ''' <summary>
        ''' Keeps its type's default value until ConfidenceLevel is assigned.
        ''' </summary>
        Private m_obConfidence As TemplateManagement.SuspectConfidenceLevel

        Public Property Position() As Integer
            Get
                Return Me.m_nPosition
            End Get
            Set(ByVal Value As Integer)
                Me.m_nPosition = Value
            End Set
        End Property

        Public Property IsIllegible() As Boolean
            Get
                Return Me.m_bIsIllegible
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bIsIllegible = Value
            End Set
        End Property

        ''' <summary>
        ''' Rectangle is a structure, so changing a field of the returned value does not update the
        ''' stored rectangle. Assign a whole new Rectangle instead.
        ''' </summary>
        Public Property SuspectRectangle() As Rectangle
            Get
                Return Me.m_rectLocation
            End Get
            Set(ByVal Value As Rectangle)
                Me.m_rectLocation = Value
            End Set
        End Property

        Public Property ConfidenceLevel() As TemplateManagement.SuspectConfidenceLevel
            Get
                Return Me.m_obConfidence
            End Get
            Set(ByVal Value As TemplateManagement.SuspectConfidenceLevel)
                Me.m_obConfidence = Value
            End Set
        End Property

#End Region

    End Class

End Namespace
