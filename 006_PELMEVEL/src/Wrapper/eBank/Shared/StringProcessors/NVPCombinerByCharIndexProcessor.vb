' Builds one new pair under each group named GroupingLevel. Its value is made by concatenating, in
' NVPConfigs order, the result of each config's ParseChars applied to the value of that config's
' named child. The new pair is named NewNVPNameToAdd.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.StringProcessors
    Public Class NVPCombinerByCharIndexProcessor
        Private mGroupingLevel As String
        Private mNewNVPNameToAdd As String

        Public Property NewNVPNameToAdd() As String
            Get
                Return mNewNVPNameToAdd
            End Get
            Set(ByVal value As String)
                mNewNVPNameToAdd = value
            End Set
        End Property

        Public Property GroupingLevel() As String
            Get
                Return mGroupingLevel
            End Get
            Set(ByVal value As String)
                mGroupingLevel = value
            End Set
        End Property

        Public Property NVPConfigs() As NVPConfigCollection
            Get
                Return mNVPConfigs
            End Get
            Set(ByVal value As NVPConfigCollection)
                mNVPConfigs = value
            End Set
        End Property

        Private mNVPConfigs As New NVPConfigCollection

        Public Sub New()

        End Sub

        ''' <summary>
        ''' For each group, every config runs a fresh search limited to that group's children. Only
        ''' the first match is used. A config with no match adds nothing to the value, and the new
        ''' pair is still added even when the result is empty. For example, configs on Year and
        ''' Month would give ParseChars(Year) followed by ParseChars(Month).
        ''' </summary>
        Public Sub Process(ByVal nvp As NameValuePair)
            Dim nvpNew As NameValuePair = Nothing
            Dim nvpValue As String = ""
            Dim nvpChar As String = Nothing
            Dim nvps As Collections.Generic.List(Of NameValuePair) = Nothing

            If nvp IsNot Nothing Then
                NameValuePair.ResetSearch()
                NameValuePair.FindNameValuePair(GroupingLevel, nvp.NameValueTypes)
                nvps = NameValuePair.NameValuePairsFound

                If nvps.Count > 0 Then

                    For Each mynvp As NameValuePair In nvps
                        nvpValue = ""
                        For Each nvpConfig As NVPConfig In NVPConfigs
                            ' The shared search state must be reset before each nested lookup, or
                            ' results from the previous config's search would be mixed in.
                            NameValuePair.ResetSearch()
                            NameValuePair.FindNameValuePair(nvpConfig.NVPName, mynvp.NameValueTypes)
                            If NameValuePair.NameValuePairsFound.Count > 0 Then
                                nvpChar = NameValuePair.NameValuePairsFound.Item(0).Value
                                nvpValue = nvpValue & nvpConfig.ParseChars(nvpChar)
                            End If
                        Next
                        nvpNew = New NameValuePair(NewNVPNameToAdd, nvpValue)
                        mynvp.Add(nvpNew)
                    Next

                End If

            End If
        End Sub

    End Class

End Namespace
