Namespace Reporting.Charts.Diagnostics
''' <summary>
''' Thrown whenever there is some error drawing the background Image
''' It might be due to file not found exception, unsupported image format or any other issue
''' </summary>
Public Class InvalidBackgroundImageException
    Inherits ChartEngineException

    ''' <summary>
    ''' Uses a fixed default message when no detail about the load failure is available.
    ''' </summary>
    Public Sub New()
        MyBase.New("Background image file could not be loaded")
    End Sub

    Public Sub New(ByVal strMsg As String)
        MyBase.New(strMsg)
    End Sub

End Class

End Namespace
