' Carries the marker size, 8 by default, which LineAttributes exposes read-only so callers edit it
' in place.
Imports System.Web.UI.Design
Namespace Reporting.Charts
<Serializable()> _
Public Class MarkerAttributes

    Dim m_fSize As Single = 8


    Public Property Size() As Single
        Get
            Size = Me.m_fSize
        End Get
        Set(ByVal Value As Single)
            Me.m_fSize = Value
        End Set
    End Property

    Public Sub New()
    End Sub

End Class

End Namespace
