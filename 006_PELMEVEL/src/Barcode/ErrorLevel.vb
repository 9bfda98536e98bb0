Namespace Barcode
    ''' <summary>Trace categories of the barcode engines (Debug.ErrorLevel.Error etc.).</summary>
    Friend NotInheritable Class Debug
        Friend Enum ErrorLevel
            Info
            Warning
            [Error]
        End Enum
    End Class
End Namespace
