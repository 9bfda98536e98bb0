' Abstract validator whose subclasses check an optional value. BetweenValidator, for instance,
' returns a BLLValidationException built from Message, or Nothing when the value passes.
Namespace MetaData

    Public MustInherit Class ValidatorBase
        Public Sub New(ByVal message As String)
            MyBase.New()
            Me.Message = message
        End Sub

        Public MustOverride Function Validate(ByVal value As PELMEVEL.BLL.IOptionalValue) As PELMEVEL.BLL.BLLValidationException
        Public Property Message() As String
    End Class

End Namespace
