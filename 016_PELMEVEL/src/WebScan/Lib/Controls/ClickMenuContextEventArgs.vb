' Declares handler delegates taking a sender and typed arguments, for field deletion, field
' addition and table saving.
Namespace WebScan.Lib.Controls

    Public Delegate Sub ClickDeleteFieldEventHandler(ByVal sender As Object, ByVal e As DeleteFieldEventArgs)
    Public Delegate Sub ClickAddFieldEventHandler(ByVal sender As Object, ByVal e As AddFieldEventArgs)
    Public Delegate Sub ClickSaveTableEventHandler(ByVal sender As Object, ByVal e As SaveTableEventArgs)

End Namespace
