' Records a form's normal location and size and its window state, through Backup or the
' FormMovedOrResized handler, so that Restore can put them back later.
Imports System.Drawing
Imports System.Windows.Forms

Namespace Windows.Forms
<Serializable()> _
Public Class FormSetting
    Public Sub New(ByVal name As String)
        _name = name
    End Sub

    Private _location As Point
    Private _name As String
    Private _size As Size
    Private _windowState As FormWindowState

    Public ReadOnly Property Name() As String
        Get
            Return _name
        End Get
    End Property

    ''' <summary>
    ''' A minimized state is not recorded, and while the form is maximized only the state is saved,
    ''' so the stored bounds stay those of the last normal window.
    ''' </summary>
    Public Overridable Sub Backup(ByVal form As Form)
        If form.WindowState = FormWindowState.Minimized Then
            Return
        End If

        If Not form.WindowState = FormWindowState.Maximized Then
            _location = form.Location
            _size = form.Size
        End If

        _windowState = form.WindowState
    End Sub

    Public Overridable Sub FormMovedOrResized(ByVal sender As Object, ByVal e As EventArgs)
        Backup(CType(sender, Form))
    End Sub

    Public Overridable Sub Restore(ByVal form As Form)
        form.Location = _location
        form.Size = _size
        form.WindowState = _windowState
    End Sub
End Class
End Namespace
