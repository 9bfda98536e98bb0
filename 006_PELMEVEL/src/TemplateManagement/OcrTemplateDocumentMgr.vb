' Declares a manager class whose only member is an empty public constructor.
Namespace TemplateManagement

Public Class OcrTemplateDocumentMgr

    Public Sub New()

    End Sub

   
End Class
End Namespace
