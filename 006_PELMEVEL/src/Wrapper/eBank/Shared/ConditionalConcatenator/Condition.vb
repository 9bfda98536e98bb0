' Plain data holder for one rule: a field name, a minimum and maximum length, the text to add and
' a grouping label. It has no logic of its own and stores each value as given.
Namespace Wrapper.eBank.Shared.ConditionalConcatenator
    Public Class Condition
        Private m_sGrouping As String
        Private m_FieldToCheck As String, mMinLength As Integer, mMaxLength As Integer, mTextToAdd As String
        Public Property Grouping() As String
            Get
                Return Me.m_sGrouping
            End Get
            Set(ByVal value As String)
                Me.m_sGrouping = value
            End Set
        End Property

        Public Property FieldToCheck() As String
            Get
                Return Me.m_FieldToCheck
            End Get
            Set(ByVal Value As String)
                Me.m_FieldToCheck = Value
            End Set
        End Property

        Public Property MinLength() As Integer
            Get
                Return Me.mMinLength
            End Get
            Set(ByVal Value As Integer)
                Me.mMinLength = Value
            End Set
        End Property

        Public Property MaxLength() As Integer
            Get
                Return Me.mMaxLength
            End Get
            Set(ByVal Value As Integer)
                Me.mMaxLength = Value
            End Set
        End Property


        Public Property TextToAdd() As String
            Get
                Return mTextToAdd
            End Get
            Set(ByVal Value As String)
                mTextToAdd = Value
            End Set
        End Property


        ''' <summary>
        ''' Leaves FieldToCheck, TextToAdd and Grouping as Nothing and both lengths at 0.
        ''' </summary>
        Public Sub New()


        End Sub

        ''' <summary>
        ''' Sets every property except Grouping, which stays Nothing until it is assigned through
        ''' its property.
        ''' </summary>
        Public Sub New(ByVal fieldToCheck As String, ByVal compareOperator As String, ByVal minLength As Integer, ByVal maxLength As Integer, ByVal textToAdd As String)
            Me.m_FieldToCheck = fieldToCheck
            Me.mMinLength = minLength
            Me.mMaxLength = maxLength
            Me.mTextToAdd = textToAdd
        End Sub
    End Class
End Namespace
