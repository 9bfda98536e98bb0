' Holds display and editing settings for one MetaField, such as caption, width, format, category,
' and whether it is visible, insertable or updateable.
Namespace MetaData
    Public Class MetaFieldDisplayEdit
        Public MetaField As MetaField
        ''' <summary>
        ''' Fields default to width 100, visible, insertable and updateable with an empty format;
        ''' MaxLength stays 0 unless the three-argument constructor sets it.
        ''' </summary>
        Public Width As Integer = 100
        Public Visible As Boolean = True
        Public Caption As String
        Public MaxLength As Integer
        Public Format As String = String.Empty
        Public FormatInfo As System.IFormatProvider
        Public Insertable As Boolean = True
        Public Updateable As Boolean = True
        Public RightAlign As Boolean
        Public ControlType As ControlTypes
        Public Category As String
        Public Description As String

        ''' <summary>
        ''' Neither constructor sets MetaField, so callers assign it themselves.
        ''' </summary>
        Public Sub New(ByVal caption As String, ByVal width As Integer)

            Me.Caption = caption
            Me.Width = width
        End Sub

        Public Sub New(ByVal caption As String, ByVal width As Integer, ByVal iMaxLength As Integer)

            Me.Caption = caption
            Me.Width = width
            Me.MaxLength = iMaxLength

        End Sub

    End Class
End Namespace
