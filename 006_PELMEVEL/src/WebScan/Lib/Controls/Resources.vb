' The texts of the web page viewer: its context-menu entry and the status messages of CheckStatusCode.
Namespace WebScan.Lib.Controls

    Friend NotInheritable Class Resources
        Friend Const ZoomInRect As String = "Zoom"
        Friend Const StatusCode1 As String = "The image could not be converted to gray scale."
        Friend Const StatusCode2 As String = "The log file could not be opened."
        Friend Const StatusCode3 As String = "The image could not be processed."
    End Class

End Namespace
