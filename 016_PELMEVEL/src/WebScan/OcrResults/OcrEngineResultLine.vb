' Holds one OCR output line: its text plus a collection of suspect characters, on top of the base
' result object's data. The suspect collection is created with the instance and exposed read-only,
' and only inside the assembly.
Namespace WebScan.OcrResults

    Public Class OcrEngineResultLine
        Inherits OcrEngineResultObject

        Private m_suspects As OcrEngineResultSuspectCharCollection = New OcrEngineResultSuspectCharCollection()
        Private m_text As String

        Public Property Text() As String
            Get
                Return m_text
            End Get
            Set(ByVal Value As String)
                m_text = Value
            End Set
        End Property

        Friend ReadOnly Property Suspects() As OcrEngineResultSuspectCharCollection
            Get
                Return m_suspects
            End Get
        End Property

    End Class
End Namespace
