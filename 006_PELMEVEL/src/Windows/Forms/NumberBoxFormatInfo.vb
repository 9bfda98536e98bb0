' Supplies number formatting for the NumberBox control by wrapping one
' System.Globalization.NumberFormatInfo and exposing its decimal digits, separators, signs and
' currency symbol as designer properties. Each setter writes the wrapped object and then raises
' Changed through OnChanged, so listeners can reformat after any edit. The same object is returned
' from the NumberFormatInfo property and from GetFormat, so format calls that are given this
' provider use the values set here.
Namespace Windows.Forms
''' <summary>
''' Holds the core properties that will be used for formatting values entered in PELMEVEL.Windows.Forms.NumberBox
''' </summary>
<System.ComponentModel.TypeConverter(GetType(System.ComponentModel.ExpandableObjectConverter))> _
Public Class NumberBoxFormatInfo
    Implements IFormatProvider
    Private mFI As System.Globalization.NumberFormatInfo
    ''' <devdoc>
    ''' Fired when any of the properties change.
    ''' </devdoc>
    Friend Event Changed As System.EventHandler

    Public Sub New()
        ' The chained call first stores a clone of the current culture's format, and the next line
        ' replaces it with a fresh NumberFormatInfo, so the defaults below start from invariant
        ' values rather than the user's culture.
        Me.New(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.Clone)
        mFI = New System.Globalization.NumberFormatInfo()

        'Defaults to US style numbers
        mFI.NumberDecimalDigits = 2
        mFI.NumberDecimalSeparator = "."
        mFI.NumberGroupSeparator = ","
        mFI.PositiveSign = "+"
        mFI.NegativeSign = "-"
        mFI.CurrencySymbol = "$"
    End Sub

    ''' <summary>
    ''' Keeps the passed object itself, so later setter calls also change it for anyone else holding
    ''' it; a read-only instance such as an uncloned culture format makes those setters throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Sub New(ByVal numberFormatInfo As System.Globalization.NumberFormatInfo)
        mFI = numberFormatInfo
    End Sub

    <System.ComponentModel.DefaultValue(2), System.ComponentModel.Description("Number of decimal places")> _
    Public Overridable Property DecimalDigits() As Integer
        Get
            Return mFI.NumberDecimalDigits
        End Get
        Set(ByVal Value As Integer)
            ' Digits and separators are written to both the number and the currency fields, so
            ' values formatted with "N" or "C" use the same setting.
            mFI.NumberDecimalDigits = Value
            mFI.CurrencyDecimalDigits = Value
            OnChanged()
        End Set
    End Property

    <System.ComponentModel.DefaultValue("."), System.ComponentModel.Description("String to use as the decimal separator")> _
Public Overridable Property DecimalSeparator() As String
        Get
            Return mFI.NumberDecimalSeparator
        End Get
        Set(ByVal Value As String)
            mFI.NumberDecimalSeparator = Value
            mFI.CurrencyDecimalSeparator = Value
            OnChanged()
        End Set
    End Property

    <System.ComponentModel.DefaultValue(","), System.ComponentModel.Description("String that separates groups of digits to the left of the decimal")> _
Public Overridable Property GroupSeparator() As String
        Get
            Return mFI.NumberGroupSeparator
        End Get
        Set(ByVal Value As String)
            mFI.NumberGroupSeparator = Value
            mFI.CurrencyGroupSeparator = Value
            OnChanged()
        End Set
    End Property

    <System.ComponentModel.DefaultValue("+"), System.ComponentModel.Description("String that denotes that the associated number is positive")> _
Public Overridable Property PositiveSign() As String
        Get
            Return mFI.PositiveSign
        End Get
        Set(ByVal Value As String)
            ' PositiveSign and NegativeSign are single properties in NumberFormatInfo and already
            ' serve both number and currency formats.
            mFI.PositiveSign = Value
            OnChanged()
        End Set
    End Property

    <System.ComponentModel.DefaultValue("-"), System.ComponentModel.Description("String that denotes that the associated number is negative")> _
    Public Overridable Property NegativeSign() As String
        Get
            Return mFI.NegativeSign
        End Get
        Set(ByVal Value As String)
            mFI.NegativeSign = Value
            OnChanged()
        End Set
    End Property

    <System.ComponentModel.DefaultValue("$"), System.ComponentModel.Description("String to use as the currency symbol")> _
Public Overridable Property CurrencySymbol() As String
        Get
            Return mFI.CurrencySymbol
        End Get
        Set(ByVal Value As String)
            mFI.CurrencySymbol = Value
            OnChanged()
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
Public ReadOnly Property NumberFormatInfo() As System.Globalization.NumberFormatInfo
        Get
            Return mFI
        End Get
    End Property

    Private Function GetFormat(ByVal formatType As System.Type) As Object Implements IFormatProvider.GetFormat
        ' formatType is ignored; every request receives the wrapped NumberFormatInfo.
        Return mFI
    End Function

    Protected Sub OnChanged()
        RaiseEvent Changed(Me, New System.EventArgs())
    End Sub
End Class
End Namespace
