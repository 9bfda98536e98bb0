' Declares a parameterless callback delegate for adding data to a field.
Namespace WebScan.Lib.Controls

    Public Delegate Sub ClickAddDataToFieldEventHandler()
End Namespace
