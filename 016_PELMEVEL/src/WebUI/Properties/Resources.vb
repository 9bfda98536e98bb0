' The viewer's string resources (ScrollPictureBoxWeb). Web_Rectangle* are the labels that
' Rectangle.ToString() writes before each number ("{X=1,Y=2,Width=3,Height=4}"); the viewer strips them.
Namespace WebUI.Properties
    Friend Module Resources
        Friend Const Web_RectangleX As String = "X="
        Friend Const Web_RectangleY As String = "Y="
        Friend Const Web_RectangleWidth As String = "Width="
        Friend Const Web_RectangleHeight As String = "Height="
        Friend Const Web_ScrollbarZoom As String = "Zoom"
        Friend Const Web_ImageGrayError As String = "The image could not be converted to gray scale."
        Friend Const Web_OpenLogFileError As String = "The log file could not be opened."
        Friend Const Web_OtherError As String = "The image could not be processed."
    End Module
End Namespace
