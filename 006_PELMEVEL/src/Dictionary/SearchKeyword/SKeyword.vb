' Immutable value pairing a keyword format string with a numeric flag, both set only by the
' constructor; a default instance has a Nothing format and IsNumeric False.
Imports PELMEVEL
Namespace Global.Dictionary.SearchKeyword

    Public Structure SKeyword
        Private m_format As String
        Private m_isNumeric As Boolean

        Public Sub New(ByVal format As String, ByVal isNumeric As Boolean)
            Me.m_format = format
            Me.m_isNumeric = isNumeric
        End Sub

        Public ReadOnly Property Format() As String
            Get
                Return Me.m_format
            End Get
        End Property

        Public ReadOnly Property IsNumeric() As Boolean
            Get
                Return Me.m_isNumeric
            End Get
        End Property
    End Structure

End Namespace
