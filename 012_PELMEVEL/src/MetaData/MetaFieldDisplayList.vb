' Display settings for one field in a list or grid: caption, column width (default 100), maximum
' length and alignment. Public fields add visibility, format string, position and alternate-key
' flags, plus a link to the owning MetaField. Both constructors set alignment to AlignLeft. Only
' the three-argument constructor sets MaxLength, which otherwise stays 0.
Namespace MetaData

Public Class MetaFieldDisplayList
    Public Sub New(ByVal strCaption As String, ByVal iWidth As Integer)
        ' VB names are case-insensitive, so _Caption is the same field as _caption, set directly.
        _Caption = strCaption
        Me.Width = iWidth
        Me.HorizontalAlignmentType = HorizontalAlignmentType.AlignLeft
    End Sub

    Public Sub New(ByVal strCaption As String, ByVal iWidth As Integer, ByVal iMaxLength As Integer)
        _Caption = strCaption
        Me.Width = iWidth
        Me.MaxLength = iMaxLength
        Me.HorizontalAlignmentType = HorizontalAlignmentType.AlignLeft
    End Sub

    Private _Width As Integer = 100
    Public Property Width() As Integer
        Get
            Return _Width
        End Get
        Set(ByVal value As Integer)
            _Width = value
        End Set
    End Property
    Private _MaxLength As Integer
    Public Property MaxLength() As Integer
        Get
            Return _MaxLength
        End Get
        Set(ByVal value As Integer)
            _MaxLength = value
        End Set
    End Property

    Private _HorizontalAlignmentType As HorizontalAlignmentType
    Public Property HorizontalAlignmentType() As HorizontalAlignmentType
        Get
            Return _HorizontalAlignmentType
        End Get
        Set(ByVal value As HorizontalAlignmentType)
            _HorizontalAlignmentType = value
        End Set
    End Property

    Private _caption As String
    Public Property Caption() As String
        Get
            Return _caption
        End Get
        Set(ByVal value As String)
            _caption = value
        End Set
    End Property
    Public Showable As Boolean = True
    Public Visible As Boolean = True
    Public FormatString As String = String.Empty
    Public MetaField As MetaField
    ''' <summary>
    ''' Position starts at -1 until it is assigned.
    ''' </summary>
    Public Position As Integer = -1
    Public RightAlign As Boolean
    Public AlternateKey As Boolean
End Class

End Namespace
