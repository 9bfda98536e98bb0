' Plain serializable record for one suspect character of a result line: its position, whether it
' is illegible, its bounding rectangle and its confidence level. The class is Friend, so only the
' same assembly fills or reads it, and no setter validates its value.
Option Explicit On
Option Strict On

Imports PELMEVEL.Wrapper

Namespace OcrResults
    <Serializable()> Friend Class OcrEngineResultSuspectChar
        ' Variables
        Private m_bIllegible As Boolean
        Private m_iPosition As Integer
        Private m_rectSuspect As Drawing.Rectangle
        Private m_ConfidenceLevel As SuspectConfidenceLevel


        ' Properties
        Public Property Position() As Integer
            Get
                Return Me.m_iPosition
            End Get
            Set(ByVal Value As Integer)
                Me.m_iPosition = Value
            End Set
        End Property

        ' Is Illegible
        Public Property IsIllegible() As Boolean
            Get
                Return Me.m_bIllegible
            End Get
            Set(ByVal Value As Boolean)
                Me.m_bIllegible = Value
            End Set
        End Property

        ''' <summary>
        ''' Drawing.Rectangle is a structure, so the getter hands out a copy; change it by assigning
        ''' a whole new rectangle, not by setting X or Width on the returned value.
        ''' </summary>
        Public Property SuspectRectangle() As Drawing.Rectangle
            '  returns System.Drawing.Rectangle
            Get
                Return Me.m_rectSuspect
            End Get
            '  takes System.Drawing.Rectangle
            Set(ByVal Value As Drawing.Rectangle)
                Me.m_rectSuspect = Value
            End Set
        End Property

        Public Property ConfidenceLevel() As SuspectConfidenceLevel
            Get
                Return Me.m_ConfidenceLevel
            End Get
            Set(ByVal Value As SuspectConfidenceLevel)
                Me.m_ConfidenceLevel = Value
            End Set
        End Property

    End Class
End Namespace
