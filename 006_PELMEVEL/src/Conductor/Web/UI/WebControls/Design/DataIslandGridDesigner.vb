' Builds the design-surface preview of a DataIslandGrid by rendering the control into an in-memory
' HTML writer and returning the markup it produced.
Imports PELMEVEL
Imports System.IO
Imports System.Web.UI
Imports System.Web.UI.Design
Imports System.Web.UI.WebControls

Namespace Global.Conductor.Web.UI.WebControls.Design

Public Class DataIslandGridDesigner : Inherits ControlDesigner

    Public Overrides Function GetDesignTimeHtml() As String
        Dim c As DataIslandGrid = CType(Me.Component, DataIslandGrid)
        Dim sw As New StringWriter
        Dim tw As New HtmlTextWriter(sw)
        c.RenderControl(tw)
        Return sw.ToString
    End Function

End Class

End Namespace
