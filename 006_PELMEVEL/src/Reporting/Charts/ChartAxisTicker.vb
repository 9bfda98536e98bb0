Imports System
Imports System.Drawing
Imports System.Drawing.Design
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design

Namespace Reporting.Charts
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
''' <summary>
''' Ticker class. Allows ticker represenation for an axis
''' </summary>
''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
<Serializable()> _
<TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class ChartAxisTicker
    Implements IDisposable

#Region "Consructor"
    '''''''''''''''''''''''
    '''<Summary>
    '''This constructor is for internal use.
    '''</Summary>
    ''''''''''''''''''''''''
    Friend Sub New()
        ' Defaults are 10 characters per line and a 10-pixel font that this object owns and
        ' disposes. The user's direction defaults to Auto, while the resolved direction starts as
        ' Horizontal.
        m_sMaxTickerLabelCharsPerLine = 10
        m_Font = New Font("Vardana", 10, GraphicsUnit.Pixel)
        m_TickerTextDirectionSelection = TextDirectionType.Auto
        m_TickerTextDirection = TextDirectionType.Horizontal
    End Sub

#End Region

#Region "Data Members"
    '	Show ticker
    Private m_bDraw As Boolean = False


    'Show major ticker labels
    Private m_bDrawTickerLabel As Boolean = False

    'Flag indicating ticker labels are to be formatted before being displayed
    Private m_bFormatLabels As Boolean = True

    'Ticker size
    Private m_sSize As Short = 3


    '	Major ticks color
    'Font color for ticker labels
    Private m_TickerColor As Color = Color.Black
    Private m_TickerLabelColor As Color = Color.Black

    ''  Major ticks spacing. Default is 10
    '';Stores the major tick spacing used by this axis.  Users may set this to a
    '';positive number representing the amount to add in between major ticks.  If
    '';this value is 0, then the value is not set by the user (the default
    '';renderer's may use any value they wish to set this up).  Note that the
    '';value only represents a 'spacing hint' and may not be used by the
    '';renderers.
    Private m_fTickSpacing As Single = 10
    'Font for ticker
    Private m_Font As Font
    ''' <summary>
    ''' There are two direction fields. This one keeps the user's choice, which may be Auto.
    ''' m_TickerTextDirection keeps the resolved value that renderers set and read.
    ''' </summary>
    Private m_TickerTextDirectionSelection As TextDirectionType
    'Ticker Text direction
    Friend m_TickerTextDirection As TextDirectionType

    'Maximum chars per line for a ticker label
    Private m_sMaxTickerLabelCharsPerLine As Short

    'Buffer between ticker and ticker label
    Private m_fTickerLabelBuffer As Single = 2

    'Indicates whether object is disposed
    Private m_bDisposed As Boolean

#End Region


#Region "Properties"
    ''' <Summary>
    ''' Draw/render ticket
    ''' </Summary>
    Public Property Draw() As Boolean
        Get
            Return m_bDraw
        End Get
        Set(ByVal Value As Boolean)
            m_bDraw = Value
        End Set
    End Property


    ''' <Summary>
    ''' Draw ticker labels
    ''' </Summary>
    Public Property DrawTickerLabels() As Boolean
        Get
            Return m_bDrawTickerLabel
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawTickerLabel = Value
        End Set
    End Property


    ''' <Summary>
    ''' Ticker size
    ''' </Summary>
    Public Property TickerSize() As Short
        Get
            Return m_sSize
        End Get
        Set(ByVal Value As Short)
            m_sSize = Value
        End Set
    End Property


    ''  Major ticks spacing. Default is 10
    '';Stores the major tick spacing used by this axis.  Users may set this to a
    '';positive number representing the amount to add in between major ticks.  If
    '';this value is 0, then the value is not set by the user (the default
    '';renderer's may use any value they wish to set this up).  Note that the
    '';value only represents a 'spacing hint' and may not be used by the
    '';renderers.
    Public Property TickSpacing() As Single
        Get
            Return m_fTickSpacing
        End Get
        Set(ByVal Value As Single)
            m_fTickSpacing = Value
        End Set
    End Property

    ''TickerColor As Color
    '';Specifies color in which the ticket should be drawn
    Public Property TickerColor() As Color
        Get
            Return m_TickerColor
        End Get

        Set(ByVal Value As Color)
            m_TickerColor = Value
        End Set
    End Property


    ''TickerLabelColor As Color
    '';The color in which the ticker label is to be drawn
    Public Property TickerLabelColor() As Color
        Get
            Return m_TickerLabelColor
        End Get

        Set(ByVal Value As Color)
            m_TickerLabelColor = Value
        End Set
    End Property

    ''  Buffer between ticker and ticker label
    ''Stores the buffer between ticker and the ticker text 
    Public Property TickerLabelBuffer() As Single
        Get
            Return m_fTickerLabelBuffer
        End Get
        Set(ByVal Value As Single)
            m_fTickerLabelBuffer = Value
        End Set
    End Property


    '''  Font for ticker
    '''Font object for ticker
    '''<remarks>Ticker font may be set any systeminstalled font or
    '''any scalable font that has been
    'added to the system font collection.
    ''</remarks>
    Public Property TickerLabelFont() As Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As Font)
            ' The setter stores a clone, so the caller keeps its own font and may dispose it.
            ' Passing Nothing throws. The getter hands out the owned instance, which Dispose
            ' releases.
            Dim oldFont As Font = m_Font
            m_Font = CType(Value.Clone(), Font)
            If oldFont IsNot Nothing Then oldFont.Dispose()
        End Set
    End Property

    ' Ticker Text direction
    Public Property TickerTextDirection() As TextDirectionType
        Get
            ' Returns the user's selection, not the direction the renderers resolved; that one is
            ' in _TickerTextDirection.
            Return m_TickerTextDirectionSelection
        End Get
        Set(ByVal Value As TextDirectionType)
            m_TickerTextDirectionSelection = Value
        End Set
    End Property

    '''  Maximum chars per line for a ticker label
    '''Indicates maximum characters to fit on a ticker label for the chart control
    ''The default value is 10 characters per line but can be set to any value.
    Public Property MaxTickerLabelCharsPerLine() As Short
        Get
            Return m_sMaxTickerLabelCharsPerLine
        End Get
        Set(ByVal Value As Short)
            m_sMaxTickerLabelCharsPerLine = Value
        End Set
    End Property


    ' Indicates whether to format ticker labels
    ' The flag is used to decide whether character conversion effects be applied before displaying
    ' labels for tickers
    Public Property FormatLabels() As Boolean
        Get
            Return m_bFormatLabels
        End Get
        Set(ByVal Value As Boolean)
            m_bFormatLabels = Value
        End Set
    End Property


    '''  Ticker Text direction as normalized value
    ''Used internally by renderer's to determine ticker text direction
    ''The renderer's set the ticker's direction  normalized value to either rotate or horizontal
    ''and not the TickerTextDirection property which holds on to the selected value by the user.
    Friend Property _TickerTextDirection() As TextDirectionType
        Get
            Return m_TickerTextDirection
        End Get
        Set(ByVal Value As TextDirectionType)
            m_TickerTextDirection = Value
        End Set
    End Property
#End Region

#Region "Methods"
    '''<summary>
    '''Frees up space allocated by class. Implement IDisposable
    '''</summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Releases the owned font. Later calls do nothing because of m_bDisposed.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        If Not m_bDisposed Then
            If bDisposing Then
                ' After this point TickerLabelFont returns Nothing.
                m_Font.Dispose()
                m_Font = Nothing
            End If
        End If
        ' The object is marked disposed even when called without bDisposing.
        m_bDisposed = True
    End Sub
#End Region
End Class
End Namespace
