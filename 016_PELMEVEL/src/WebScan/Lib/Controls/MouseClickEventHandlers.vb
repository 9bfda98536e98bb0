' Declares handler delegates for left and right mouse clicks and for looking up a field rectangle
' by point.
Namespace WebScan.Lib.Controls

    Public Delegate Sub GetFieldRectByPointEventHandler(ByVal sender As Object, ByVal e As GetFieldRectByPointEventArgs)
    Public Delegate Sub LeftMouseClickEventHandler(ByVal sender As Object, ByVal e As LeftMouseClickEventArgs)
    Public Delegate Sub RightMouseClickEventHandler(ByVal sender As Object, ByVal e As RightMouseClickEventArgs)

End Namespace
