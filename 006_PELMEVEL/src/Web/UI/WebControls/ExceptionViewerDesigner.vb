' Produces design-time markup for an ExceptionViewer. It assigns a new exception whose message
' contains the control's client ID, so the viewer has content to render, then writes the control
' into a string.
Imports System
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.Design
Imports System.Web.UI.WebControls

Namespace Web.UI.WebControls

Public Class ExceptionViewerDesigner : Inherits ControlDesigner

    Public Overrides Function GetDesignTimeHtml() As String
        Dim c As ExceptionViewer = CType(Me.Component, ExceptionViewer)
        c.Exception = New System.Exception("ExceptionViewer - " & c.ClientID)
        Dim sw As New StringWriter
        Dim tw As New HtmlTextWriter(sw)
        c.RenderControl(tw)
        Return sw.ToString
    End Function

End Class

End Namespace
