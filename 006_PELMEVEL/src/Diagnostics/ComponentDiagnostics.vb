Imports System
Imports System.Diagnostics.Switch


Namespace Diagnostics
''' <summary>
''' An object representing component logging parameters
''' </summary>
Public Class ComponentDiagnostics

    ''' <summary>
    ''' Defaults are logging off, low level and no time stamp. LogFolder has no initializer, so it
    ''' stays Nothing until it is set.
    ''' </summary>
    Private m_bEnableLogging As Boolean = False
    Private m_LogLevel As LoggingLevel = LoggingLevel.Low
    Private m_strLogFolder As String
    Private m_bUseTimeStamp As Boolean = False
    '-----------------------------------------------------------------------------------

    ''' <summary>
    '''		Determines if logging is enabled
    ''' </summary>
    ''' <remarks> Set to false by default.</remarks>
    Public Property EnableLoging() As Boolean
        Get
            Return m_bEnableLogging
        End Get
        Set(ByVal Value As Boolean)
            m_bEnableLogging = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------

    ''' <summary>
    '''		Logging level
    ''' </summary>
    ''' <remarks> Low level logging by default 
    '''           if not explicitly set
    '''       </remarks>
    Public Property LogLevel() As LoggingLevel
        Get
            Return m_LogLevel
        End Get
        Set(ByVal Value As LoggingLevel)
            m_LogLevel = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------

    ''' <summary>
    '''		Path to log folder
    ''' </summary>
    ''' <remarks>Used to specify log file target </remarks>
    Public Property LogFolder() As String
        Get
            Return m_strLogFolder
        End Get
        Set(ByVal Value As String)
            ' The path is stored as given. Nothing here checks that the folder exists or that the
            ' path is well formed.
            m_strLogFolder = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------

    ''' <summary>
    '''		Determines whether time-stamp should be written in log
    ''' </summary>
    ''' <remarks>False by default</remarks>
    Public Property UseTimeStamp() As Boolean
        Get
            Return m_bUseTimeStamp
        End Get
        Set(ByVal Value As Boolean)
            ' This only holds the flag. No log text is formatted in this class.
            m_bUseTimeStamp = Value
        End Set
    End Property

    '-----------------------------------------------------------------------------------

End Class
End Namespace

Namespace Diagnostics
    Public Enum LoggingLevel
        Low = 0
        Medium = 1
        High = 2
    End Enum
End Namespace
