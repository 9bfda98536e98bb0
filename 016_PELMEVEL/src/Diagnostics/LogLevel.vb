Namespace Diagnostics

    ''' <summary>
    ''' Values run 0 to 2 in order of increasing output, so they can be compared as numbers.
    ''' </summary>
    Public Enum LogLevel
        NoLogging ' 0 - no output
        MildLogging ' 1 - minimal output
        HeavyLogging ' 2 - all output
    End Enum

End Namespace
