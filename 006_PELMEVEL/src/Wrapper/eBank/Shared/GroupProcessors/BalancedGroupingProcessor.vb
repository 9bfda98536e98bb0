' Removes groups whose child count does not match the number of required names. Process finds
' every pair named GroupingLevel under the given pair through NameValuePair's shared search state,
' checks each match with CheckBalance, and calls Delete on each match that fails. A Nothing input
' does nothing.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP


Namespace Wrapper.eBank.Shared.GroupProcessors

    Public Class BalancedGroupingProcessor

        Private mGroupingLevel As String
        Public Property GroupingLevel() As String
            Get
                Return mGroupingLevel
            End Get
            Set(ByVal Value As String)
                mGroupingLevel = Value
            End Set
        End Property

        Public Property NVPNamesRequired() As System.Collections.Generic.List(Of String)
            Get
                Return mNVPNamesRequered
            End Get
            Set(ByVal Value As System.Collections.Generic.List(Of String))
                mNVPNamesRequered = Value
            End Set
        End Property

        ''' <summary>
        ''' Starts as an empty list, so with no names configured only groups with zero child types
        ''' count as balanced.
        ''' </summary>
        Private mNVPNamesRequered As New System.Collections.Generic.List(Of String)
        Public Sub New()

        End Sub

        Public Sub Process(ByVal nvp As NameValuePair)
            Dim nvps As Collections.Generic.List(Of NameValuePair) = Nothing
            Dim balanced As Boolean = False
            Dim mynvp As NameValuePair = Nothing
            Dim i As Integer = 0

            If nvp IsNot Nothing Then
                NameValuePair.ResetSearch()
                NameValuePair.FindNameValuePair(GroupingLevel, nvp.NameValueTypes)
                nvps = NameValuePair.NameValuePairsFound

                If nvps.Count > 0 Then
                    i = 0
                    ' The index advances by one after each match whether or not Delete was called,
                    ' so every entry in the found list is visited once in order.
                    While i <= nvps.Count - 1

                        mynvp = nvps.Item(i)
                        balanced = CheckBalance(mynvp)

                        If Not balanced Then
                            mynvp.Delete()
                            i += 1
                        Else
                            i += 1
                        End If
                    End While
                End If
            End If
        End Sub

        ''' <summary>
        ''' Decides balance by comparing counts only. For example, with required names A and B, a
        ''' group holding three child types fails and a group holding two passes, whatever their
        ''' names. A Nothing pair returns False.
        ''' </summary>
        Private Function CheckBalance(ByVal nvp As NameValuePair) As Boolean
            If nvp IsNot Nothing Then
                ' Check if num of required fields is equal to the number found
                ' if not then return false
                If nvp.NameValueTypes.Count <> NVPNamesRequired.Count Then
                    Return False
                End If

                For Each requiredNVPName As String In NVPNamesRequired
                Next

                Return True
            Else
                Return False
            End If
        End Function
    End Class

End Namespace
