' Puts a prefix on selected values in a name-value tree. Process finds every pair named
' Condition.FieldToCheck under the given pair and prepends Condition.TextToAdd to each value whose
' length lies between MinLength and MaxLength.
Namespace Wrapper.eBank.Shared.ConditionalConcatenator
Public Class ConditionalConcatenatorProcessor

    Dim mCondition As Condition
    Dim mNVP As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair
    Dim mNVPsToCompare As List(Of PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair)

    Public Sub New(ByVal nvp As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair, ByVal config As Condition)

        mNVP = nvp
        mCondition = config

    End Sub

    Public Sub Process()

        PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.ResetSearch()
        PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.FindNameValuePair(mCondition.FieldToCheck, mNVP.NameValueTypes)
        mNVPsToCompare = PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound

        For Each n As PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair In mNVPsToCompare

            ' Both bounds are exclusive: with MinLength 2 and MaxLength 10, only lengths 3 to 9
            ' get the prefix. A later call tests the lengthened value, so a value still in range
            ' is prefixed again.
            If n.Value.Length > mCondition.MinLength And n.Value.Length < mCondition.MaxLength Then

                n.Value = mCondition.TextToAdd & n.Value

            End If

        Next

    End Sub

End Class
End Namespace
