' Strips every occurrence of one character from the values of all pairs named FieldToActOn under a
' given pair, for example turning "1,234" into "1234" when CharToRemove is a comma. The lookup
' uses NameValuePair's shared search state, reset before each search.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP


Namespace Wrapper.eBank.Shared.StringProcessors

    Public Class CharRemoverProcessor

        Private mCharToRemove As Char
        Private mFieldToActOn As String

        Public Sub New()


        End Sub


        Public Property CharToRemove() As Char
            Get
                Return mCharToRemove
            End Get
            Set(ByVal Value As Char)
                mCharToRemove = Value
            End Set
        End Property

        Public Property FieldToActOn() As String
            Get
                Return mFieldToActOn
            End Get
            Set(ByVal Value As String)
                mFieldToActOn = Value
            End Set
        End Property


        ''' <summary>
        ''' The pair is taken ByRef but is never reassigned, so the caller's reference stays the
        ''' same. Only the values of the matched pairs change.
        ''' </summary>
        Public Sub Process(ByRef nvp As NameValuePair)
            Dim nvps As Collections.Generic.List(Of NameValuePair) = Nothing

            If nvp IsNot Nothing Then
                NameValuePair.ResetSearch()
                NameValuePair.FindNameValuePair(FieldToActOn, nvp.NameValueTypes)
                nvps = NameValuePair.NameValuePairsFound

                For Each mynvp As NameValuePair In nvps
                    mynvp.Value = mynvp.Value.Replace(CharToRemove.ToString, "")
                Next
            End If
        End Sub


    End Class

End Namespace
