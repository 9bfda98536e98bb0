Namespace WebUI.Controls.DB
Partial Public Class TRectangle
    Inherits System.Data.DataSet

End Class
End Namespace
