' The number text box BoundForm uses.
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Web.UI.WebControls

    ''' <summary>A text box for numbers with DecimalPlaces decimals; it checks what the user typed before the form posts.</summary>
    Public Class NumberBox
        Inherits System.Web.UI.WebControls.TextBox

        Private mDecimalPlaces As Integer = 2

        Public Property DecimalPlaces() As Integer
            Get
                Return mDecimalPlaces
            End Get
            Set(ByVal Value As Integer)
                mDecimalPlaces = Value
            End Set
        End Property

        Protected Overrides Sub AddAttributesToRender(ByVal writer As HtmlTextWriter)
            MyBase.AddAttributesToRender(writer)
            writer.AddStyleAttribute("text-align", "right")
            writer.AddAttribute("pattern", If(mDecimalPlaces > 0, "-?[0-9]*([.,][0-9]{0," & mDecimalPlaces & "})?", "-?[0-9]*"))
        End Sub
    End Class

End Namespace
