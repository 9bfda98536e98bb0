' Condition made of the " exists " keyword followed by the given subselect.
Namespace DAL

Public Class ConditionExists
    Inherits ConditionBase

    Public Sub New(ByVal subselect As SelectStatementBase)
        List.Add(New Keyword(" exists "))
        List.Add(subselect)
    End Sub

End Class

End Namespace
