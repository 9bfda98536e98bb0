' Rewrites values: every pair named FieldToActOn under the input whose value equals a rule's
' CurrentValue gets that rule's NewValue. Rules run in collection order, and each compares against
' the value as already changed, so rules A to B and then B to C turn A into C. A Nothing input
' does nothing.
Namespace Wrapper.eBank.Shared.ReplaceByCondition

	Public Class Processor

        Private mFieldToActOn As String

        Public Property Rules() As MatchRuleCollection
            Get
                Return mRules
            End Get
            Set(ByVal Value As MatchRuleCollection)
                mRules = Value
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


        Private mRules As MatchRuleCollection = New MatchRuleCollection()

        Public Sub New()
        End Sub

        Public Sub Process(ByVal nvp As NVP.NameValuePair)
            Dim nvps As List(Of NVP.NameValuePair) = Nothing
            If Not nvp Is Nothing Then
                PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.ResetSearch()
                ' FieldToActOn is not set by the constructor; it must be assigned before Process
                ' for the search to find anything.
                PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.FindNameValuePair(FieldToActOn, nvp.NameValueTypes)
                nvps = PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound
                For Each n As NVP.NameValuePair In nvps
                    For Each r As MatchRule In mRules
                        If n.Value = r.CurrentValue Then
                            n.Value = r.NewValue
                        End If
                    Next
                Next
            End If
        End Sub

    End Class

End Namespace
