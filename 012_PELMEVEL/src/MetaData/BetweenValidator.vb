' Range validator with inclusive bounds: with MinValue 1 and MaxValue 10, both 1 and 10 pass and
' 11 fails.
Namespace MetaData

Public Class BetweenValidator
    Inherits ValidatorBase

    Public Sub New(ByVal message As String, ByVal minValue As Object, ByVal maxValue As Object)
        MyBase.New(message)
        Me.MinValue = minValue
        Me.MaxValue = maxValue
    End Sub

    Public Property MinValue() As Object

    Public Property MaxValue() As Object

    ''' <summary>
    ''' Both comparisons always run. The bounds must match the value's type; for example,
    ''' Decimal.CompareTo throws ArgumentException when given an Integer bound. A failure is
    ''' returned as an exception carrying Message, not thrown.
    ''' </summary>
    Public Overrides Function Validate(ByVal value As BLL.IOptionalValue) As BLL.BLLValidationException
        Dim comparableValue As IComparable = value.Value
        If comparableValue.CompareTo(Me.MinValue) < 0 Or comparableValue.CompareTo(Me.MaxValue) > 0 Then
            Return New BLL.BLLValidationException(Me.Message)
        Else
            Return Nothing
        End If
    End Function

End Class

End Namespace
