' Exception type raised for drawing failures, always carrying one fixed message.
Option Strict On
Option Explicit On

Namespace WebScan.Lib.Drawing
Public Class DrawingException
    Inherits ApplicationException

    Public Sub New()
        MyBase.New("Drawing exception")
    End Sub
End Class
End Namespace
