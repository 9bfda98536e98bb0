' Wraps an existing condition in not ( ... ) by adding three tokens in order.
Namespace DAL

Public Class ConditionNot
    Inherits ConditionBase

    Public Sub New(ByVal [condition] As ConditionBase)
        MyBase.List.Add(New Keyword(" not ("))
        MyBase.List.Add([condition])
        MyBase.List.Add(New Keyword(")"))
    End Sub
End Class

End Namespace
