' Carries one recognized line's text and a suspect-character collection that only code in the same
' assembly can reach; the inherited ResultRectangle is what the line collection's Find tests a
' point against.
Option Explicit On
Option Strict On

Imports PELMEVEL.Wrapper

Namespace OcrResults
    <Serializable()> Public Class OcrEngineResultLine
        Inherits OcrEngineResultObject

        ' Variables
        Private m_Suspects As OcrEngineResultSuspectCharCollection
        Private m_sText As String

        ' New
        Public Sub New()
            ' Created once here and never reassigned, so Suspects is not left Nothing after
            ' construction.
            m_Suspects = New OcrEngineResultSuspectCharCollection
        End Sub

        ' Line string value
        Public Property Text() As String
            Get
                Return Me.m_sText
            End Get
            Set(ByVal Value As String)
                Me.m_sText = Value
            End Set
        End Property

        ' Suspect char collection
        '   Friend only
        ' Return: Suspect collection
        Friend ReadOnly Property Suspects() As OcrEngineResultSuspectCharCollection
            Get
                Return m_Suspects
            End Get
        End Property

    End Class
End Namespace
