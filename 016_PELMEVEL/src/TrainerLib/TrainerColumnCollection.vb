' A typed TrainerColumn list; Add forwards to the base collection, and only code in this assembly
' can create one.
Imports PELMEVEL.WebScan.OcrResults

Namespace TrainerLib
Public Class TrainerColumnCollection
    Inherits TrainerObjectCollection

    Friend Sub New()
        MyBase.New()
    End Sub

    Public Overloads Function Add(ByVal ic As TrainerColumn) As Integer
        Return MyBase.Add(ic)
    End Function
End Class
End Namespace
