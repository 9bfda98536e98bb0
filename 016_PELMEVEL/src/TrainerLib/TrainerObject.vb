' Holds the identity and display settings shared by trainer objects: an ID, a Name, a DisplayName,
' a white-text flag, and a floating value with keywords. The class is MustInherit, so only derived
' types such as TrainerField are created, and every property is a plain store with no validation.
Imports PELMEVEL.WebScan.TemplateManagement

Namespace TrainerLib

    Public MustInherit Class TrainerObject
        Private _objId As String
        Private _objName As String
        Private _objDisplayName As String
        ''' <summary>
        ''' False unless set, so text is treated as dark on light by default.
        ''' </summary>
        Private _bIsWhiteTextFlag As Boolean = False
        Private _fieldFloatingValue As Integer
        Private _fieldFloatingKeywords As String

        Public Sub New()

        End Sub
        Public Sub New(ByVal strId As String)
            ' Sets only the ID; Name, DisplayName and the floating keywords stay Nothing and the
            ' floating value stays 0 until assigned.
            _objId = strId
        End Sub
        Public Property ID() As String
            Get
                Return _objId
            End Get
            Set(ByVal Value As String)
                _objId = Value
            End Set
        End Property

        Public Property DisplayName() As String
            Get
                Return _objDisplayName
            End Get
            Set(ByVal Value As String)
                _objDisplayName = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return _objName
            End Get
            Set(ByVal Value As String)
                _objName = Value
            End Set
        End Property
        Public Property FieldFloatingValue() As Integer
            Get
                Return _fieldFloatingValue
            End Get
            Set(ByVal value As Integer)
                _fieldFloatingValue = value
            End Set
        End Property

        Public Property WhiteTextOnDarkBackground() As Boolean
            Get
                Return _bIsWhiteTextFlag
            End Get
            Set(ByVal Value As Boolean)
                _bIsWhiteTextFlag = Value
            End Set
        End Property


        Public Property FieldFloatingKeywords() As String
            Get
                Return _fieldFloatingKeywords
            End Get
            Set(ByVal Value As String)
                _fieldFloatingKeywords = Value
            End Set
        End Property

    End Class

End Namespace
