' Declares the handler delegate signature for show-message requests with typed arguments.
Namespace WebScan.Lib.Controls

    Public Delegate Sub ClickShowMessageEventHandler(ByVal sender As Object, ByVal e As ShowMessageEventArgs)

End Namespace
