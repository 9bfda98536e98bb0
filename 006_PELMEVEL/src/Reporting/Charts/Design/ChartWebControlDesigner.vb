' Two ASP.NET control designers for the chart controls. ChartWebControlDesigner accepts only
' ChartWebControl components and offers one designer verb that opens ChartWebControlEditor on the
' component. It hides data properties and properties that do not apply to the current chart type,
' and turns errors into a placeholder with message and stack trace. ChartWaterMarkDesigner traces
' each property key before the default filtering and otherwise keeps base behavior.
Imports System
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Diagnostics
Imports System.Web.UI
Imports System.Web
Imports System.Resources

Namespace Reporting.Charts.Design
	''' <summary>
	''' ChartWebControlDesigner enables design target.
	''' </summary>
    Public NotInheritable Class ChartWebControlDesigner
        Inherits System.Web.UI.Design.ControlDesigner



        Public Overrides Sub Initialize(ByVal component As IComponent)
            ' The type check runs before base initialization, so a wrong component throws
            ' ArgumentException. Failures inside base initialization are only traced, and the
            ' designer keeps going.
            If TypeOf component Is ChartWebControl = False Then
                Throw New ArgumentException("Component must be a ChartControl control", "component")
            End If

            Try
                MyBase.Initialize(component)
            Catch exp As System.Exception
                Trace.WriteLine(exp.Message)
            End Try

        End Sub

        ''' <summary>
        ''' Built on first access and reused, so the verb is added once however often Verbs is read.
        ''' </summary>
        Private designerVerbs As DesignerVerbCollection

        Public Overrides ReadOnly Property Verbs() As System.ComponentModel.Design.DesignerVerbCollection
            Get
                If designerVerbs Is Nothing Then
                    designerVerbs = New DesignerVerbCollection()
                    designerVerbs.Add(New DesignerVerb("Dalmeren Chart Designer", New EventHandler(AddressOf Me.OnChartDesigner)))
                End If

                Return designerVerbs
            End Get
        End Property

        ''' <summary>
        ''' Opens a new ChartWebControlEditor on the designed component each time the verb is
        ''' chosen.
        ''' </summary>
        Private Sub OnChartDesigner(ByVal sender As Object, ByVal e As EventArgs)
            Dim form As ChartWebControlEditor = New ChartWebControlEditor()
            form.EditComponent(Me.Component)
        End Sub

        ''' <summary>
        ''' Base filtering runs first so the removal works on the full set of properties it
        ''' produced.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            MyBase.PreFilterProperties(properties)
            RemoveUnrealtedProperties(properties)
        End Sub

        Protected Overrides Sub PostFilterAttributes(ByVal attributes As System.Collections.IDictionary)
            MyBase.PostFilterAttributes(attributes)
        End Sub


        ''' <summary>
        ''' Pieces are joined without separators: the message (or a fixed text when it is empty),
        ''' then any inner exception message, then the stack trace.
        ''' </summary>
        Protected Overrides Function GetErrorDesignTimeHtml(ByVal e As System.Exception) As String
            Dim errorInfo As String = String.Empty

            If e.Message = String.Empty Then
                errorInfo = "Error: Can not create chart image"
            Else
                errorInfo = e.Message
            End If

            If Not e.InnerException Is Nothing Then
                errorInfo = errorInfo & e.InnerException.Message
            End If

            errorInfo = errorInfo & e.StackTrace
            Return MyBase.CreatePlaceHolderDesignTimeHtml(errorInfo)
        End Function

        Public Overrides Sub OnComponentChanged(ByVal sender As Object, ByVal ce As System.ComponentModel.Design.ComponentChangedEventArgs)
            MyBase.OnComponentChanged(sender, ce)
        End Sub

        ''' <summary>
        ''' Five data properties are always removed; the rest depends on ChartType. Bar and column
        ''' charts lose ScaleX and ScaleY, line and XY charts lose ScaleZ and Rotation, and other
        ''' types keep them and only have their type traced.
        ''' </summary>
        Private Sub RemoveUnrealtedProperties(ByVal properties As IDictionary)

            properties.Remove("ColumnNames")
            properties.Remove("LineNames")
            properties.Remove("ColumnValues")
            properties.Remove("InternalEffectType")
            properties.Remove("PointValues")

            Dim chartCtrl As ChartWebControl = CType(Me.Component, ChartWebControl)
            Select Case chartCtrl.ChartType
                Case ChartType.BarChart2D, ChartType.BarChart3D, ChartType.ColumnChart2D, ChartType.ColumnChart3D
                    properties.Remove("ScaleX")
                    properties.Remove("ScaleY")
                Case ChartType.LineChart2D, ChartType.LineChart3D, ChartType.XYPointChart2D, ChartType.XYSplineChart2D, ChartType.XYSplineChart3D, ChartType.XYPointChart3D
                    properties.Remove("ScaleZ")
                    properties.Remove("Rotation")
                Case Else
                    Trace.WriteLine(chartCtrl.ChartType.ToString())
            End Select
        End Sub
    End Class

    Public Class ChartWaterMarkDesigner
        Inherits System.Web.UI.Design.ControlDesigner

        Public Sub New()
            MyBase.New()
        End Sub

        Public Overrides Sub Initialize(ByVal component As System.ComponentModel.IComponent)
            Try
                MyBase.Initialize(component)
            Catch ex As Exception
                System.Diagnostics.Trace.WriteLine(ex.Message)
            End Try
        End Sub

        ''' <summary>
        ''' Keys are traced before the base call, so the trace shows the property set as it arrives,
        ''' not after filtering.
        ''' </summary>
        Protected Overrides Sub PreFilterProperties(ByVal properties As System.Collections.IDictionary)
            Trace.WriteLine("WaterMark keycount==>" & properties.Count.ToString())
            Dim key As Object
            For Each key In properties.Keys
                Trace.WriteLine("WaterMark key==> " & key.ToString())
            Next
            MyBase.PreFilterProperties(properties)
        End Sub


    End Class
End Namespace
