' Condition made of the " not exists " keyword followed by the given subselect.
Namespace DAL

Public Class ConditionNotExists
    Inherits ConditionBase

    Public Sub New(ByVal subselect As SelectStatementBase)
        List.Add(New Keyword(" not exists "))
        List.Add(subselect)
    End Sub
End Class

End Namespace
