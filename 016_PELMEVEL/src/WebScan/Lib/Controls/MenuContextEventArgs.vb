' Declares handler delegates for context-menu clicks and for the mouse over a marked field.
Namespace WebScan.Lib.Controls

    Public Delegate Sub ClickMenuContextEventHandler(ByVal sender As Object, ByVal e As ContextMenuEventArgs)
    Public Delegate Sub MouseOnMarkedFieldEventHandler(ByVal sender As Object, ByVal e As MouseOnMarkedFieldEventArgs)
End Namespace
