' Defines the chart exception types. NoDataSourceException derives from ChartEngineException,
' which derives from ApplicationException, so a handler that catches ChartEngineException also
' catches NoDataSourceException. Each type passes its message and inner exception directly to its
' base.
Imports System

Namespace Reporting.Charts.Diagnostics
'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
''' <summary>
''' Exception class for chart 
''' </summary>
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
Public Class ChartEngineException
	Inherits ApplicationException
#Region "Constructors"
    Public Sub New()
        ' Without arguments, a fixed default message is supplied.
        MyBase.New("General chart engine exception")
    End Sub 

    Public Sub New(strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(strMessage As String, exInternal As Exception)
        MyBase.New(strMessage, exInternal)
    End Sub
#End Region

End Class

''' <Summary>
'''Exception class for chart data source
''' </Summary>
Public Class NoDataSourceException
	Inherits ChartEngineException
#Region "Constructors"
    Public Sub New()
        ' Without arguments, a fixed default message is supplied.
        MyBase.New("No data source has been specified")
    End Sub 

    Public Sub New(strMessage As String)
        MyBase.New(strMessage)
    End Sub

    Public Sub New(strMessage As String, ex As Exception)
        MyBase.New(strMessage, ex)
    End Sub
#End Region

End Class
End Namespace
