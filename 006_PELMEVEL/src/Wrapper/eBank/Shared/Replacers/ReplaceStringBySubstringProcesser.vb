' Rewrites the values of name-value pairs found by NVPName, keeping the text after the first
' StartAfterSign character and wrapping it in FixedFrontValue and FixedAfterValue. Set the
' properties first, then call Process, which uses the given pair only for its NameValueTypes.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.Replacers
    Public Class ReplaceStringBySubstringProcesser
        Dim mName As String
        Dim mNVP As NameValuePair
        Dim mStartAfterSign As Char
        ''' <summary>
        ''' The empty defaults leave the kept text unwrapped when the fixed parts are not set.
        ''' </summary>
        Dim mFixedFrontValue As String = ""
        Dim mFixedAfterValue As String = ""

        Public Property FixedAfterValue() As String
            Get
                Return mFixedAfterValue
            End Get
            Set(ByVal Value As String)
                mFixedAfterValue = Value
            End Set
        End Property

        Public Property FixedFrontValue() As String
            Get
                Return mFixedFrontValue
            End Get
            Set(ByVal Value As String)
                mFixedFrontValue = Value
            End Set
        End Property

		Public Property StartAfterSign() As Char
			Get
				Return mStartAfterSign
			End Get
			Set(ByVal Value As Char)
				mStartAfterSign = Value
			End Set
		End Property

        Public Property NVPName() As String
            Get
                Return mName
            End Get
            Set(ByVal Value As String)
                mName = Value
            End Set
        End Property

		Public Sub Process(ByRef nvp As NameValuePair)
			Dim nvps As List(Of NameValuePair) = Nothing
			If nvp Is Nothing Then Exit Sub
			mNVP = nvp

			' Search state lives on the NameValuePair type, so it is reset before each lookup and
			' read back through NameValuePairsFound.
			NameValuePair.ResetSearch()
			NameValuePair.FindNameValuePair(NVPName, mNVP.NameValueTypes)
			nvps = NameValuePair.NameValuePairsFound
			Dim ix As Int32
			For Each foundNvp As NameValuePair In nvps
				' If the sign is absent, IndexOf gives -1 and Substring(0) keeps the whole value;
				' for example "ab:cd" with ':', front "X" and after "Y" becomes "XcdY".
				ix = foundNvp.Value.IndexOf(StartAfterSign)
				foundNvp.Value = mFixedFrontValue & foundNvp.Value.Substring(ix + 1) & mFixedAfterValue
			Next
		End Sub
	End Class
End Namespace
