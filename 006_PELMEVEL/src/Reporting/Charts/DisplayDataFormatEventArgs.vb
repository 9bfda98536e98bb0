' Event data that pairs a value with its display form: the original object, its string text, and
' an exponent with a base value. Each property is a plain read/write wrapper over a private field
' with no validation, so any handler receiving the args can read or replace any of them.
Namespace Reporting.Charts

Public Class DisplayDataFormatEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Until set, OriginalValue and StringValue are Nothing, Exponent is 0 and BaseValue is 0.
    ''' </summary>
    Private m_OriginalValue As Object
    Private m_StringValue As String
    Private m_iExponent As Integer
    Private m_fBase As Single


    Public Property OriginalValue() As Object
        Get
            Return Me.m_OriginalValue
        End Get
        Set(ByVal Value As Object)
            Me.m_OriginalValue = Value
        End Set
    End Property


    Public Property StringValue() As String
        Get
            Return Me.m_StringValue
        End Get
        Set(ByVal Value As String)
            Me.m_StringValue = Value
        End Set
    End Property


    Public Property Exponent() As Integer
        Get
            Return Me.m_iExponent
        End Get
        Set(ByVal Value As Integer)
            Me.m_iExponent = Value
        End Set
    End Property


    ''' <summary>
    ''' Backed by a Single, so any value stored here keeps only single precision.
    ''' </summary>
    Public Property BaseValue() As Single
        Get
            Return Me.m_fBase
        End Get
        Set(ByVal Value As Single)
            Me.m_fBase = Value
        End Set
    End Property

End Class

End Namespace
