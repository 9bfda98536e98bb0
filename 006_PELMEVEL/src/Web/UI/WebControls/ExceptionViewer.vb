' Web control that shows an error as a one-row table: an image in the first cell and a message
' label in the second. The table is built only if an exception is set when child controls are
' first created. The Exception setter forces that creation and then puts the exception's message
' into the label, or empties it when set to Nothing.
Imports System.ComponentModel
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports PELMEVEL.Common.Constants

Namespace Web.UI.WebControls

  <ToolboxData("<{0}:ExceptionViewer runat='server'></{0}:ExceptionViewer>"), Designer(GetType(ExceptionViewerDesigner))> _
  Public Class ExceptionViewer
    Inherits WebControl
    Implements INamingContainer

    Private Const _DEFAULT_IMAGEURL As String = "~\Images\Buffy\Exclamation.gif"

    Private _labelMessage As Label
    Private _exception As System.Exception

    Protected Overrides Sub CreateChildControls()
      ' Child controls are created once per instance. If that happens while Exception is Nothing,
      ' no label exists and later assignments change no visible text.
      If Me.Exception IsNot Nothing Then
        Dim table As New Table()
        Me.Controls.Add(table)
        table.CssClass = Css.ExceptionViewer.Table.Value

        Dim tableRow As New TableRow()
        table.Rows.Add(tableRow)

        Dim tableCell As New TableCell()
        tableRow.Cells.Add(tableCell)
        tableCell.CssClass = Css.ExceptionViewer.Table.TableCell01.Value

        Dim image As New System.Web.UI.WebControls.Image()
        image.ImageUrl = Me.ImageUrl
        tableCell.Controls.Add(image)


        tableCell = New TableCell()
        tableCell.CssClass = Css.ExceptionViewer.Table.TableCell02.Value
        tableRow.Cells.Add(tableCell)

        Me._labelMessage = New Label()
        ' When the table is built from inside the Exception setter, this text is replaced straight
        ' away by the exception's message.
        Me._labelMessage.Text = Msg.ExceptionViewer + Me.ID
        tableCell.Controls.Add(Me._labelMessage)
      End If
    End Sub

    Public Property Exception() As System.Exception
      Get
        Return (_exception)
      End Get
      Set(ByVal Value As System.Exception)
        _exception = Value

        Me.EnsureChildControls()
        If Not _labelMessage Is Nothing Then
          _labelMessage.Text = If(Value Is Nothing, String.Empty, Value.Message)
        End If
      End Set
    End Property

    <DefaultValue("~\Images\Buffy\Exclamation.gif")> Public Property ImageUrl() As String
      Get
        Return _imageUrl
      End Get
      Set(ByVal Value As String)
        _imageUrl = Value
      End Set
    End Property
    Private _imageUrl As String = _DEFAULT_IMAGEURL


  End Class

End Namespace
