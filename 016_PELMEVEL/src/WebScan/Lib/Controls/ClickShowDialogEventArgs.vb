' Declares the handler delegate signature for show-dialog requests with typed arguments.
Namespace WebScan.Lib.Controls

    Public Delegate Sub ClickShowDialogEventHandler(ByVal sender As Object, ByVal e As ShowDialogEventArgs)

End Namespace
