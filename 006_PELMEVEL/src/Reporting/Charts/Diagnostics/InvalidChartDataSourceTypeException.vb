Namespace Reporting.Charts.Diagnostics

    ''' <summary>
    ''' Thrown if an invalid data source type is specified
    ''' </summary>
    Public Class InvalidChartDataSourceTypeException
        Inherits ChartEngineException

        ''' <summary>
        ''' The parameterless form supplies a default message. The other constructors pass their
        ''' arguments straight to ChartEngineException.
        ''' </summary>
        Public Sub New()
            MyBase.New("Invalid data source type specified")
        End Sub

        Public Sub New(ByVal strMessage As String)
            MyBase.New(strMessage)
        End Sub

        Public Sub New(ByVal strMessage As String, ByVal ex As Exception)
            MyBase.New(strMessage, ex)
        End Sub

    End Class
End Namespace
