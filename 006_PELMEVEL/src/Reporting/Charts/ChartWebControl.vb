' Hosts a chart on a Web Forms page. Chart settings live in settings objects that are created with
' the control and filled from inner markup. A Chart subclass is built lazily for the current
' ChartType, using the key from the license object that the constructor creates. Render picks a
' design-time or runtime path; both copy the control's Width and Height into ChartDimensions, run
' Design.ChartRenderer over the control, and write an image tag whose URL comes from the renderer.
' The license must still be present whenever a chart is built, so the Chart getter and the
' ChartType setter fail once Dispose has cleared it.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports PELMEVEL.Reporting.Charts.Collections
Imports System.ComponentModel
Imports System.Drawing
Imports PELMEVEL.Reporting.Charts.Design

Namespace Reporting.Charts
<Editor(GetType(ChartWebControlEditor), GetType(ComponentEditor)), _
    ToolboxData("<{0}:ChartWebControl runat=server></{0}:ChartWebControl>"), _
    Designer(GetType(ChartWebControlDesigner)), LicenseProvider(GetType(LicFileLicenseProvider)), _
    ParseChildren(True), PersistChildren(False)> _
Public Class ChartWebControl
    Inherits WebControl
    Implements IPostBackEventHandler

    'object
    Private m_obLicense As License

    ' variables
    Private m_ChartType As ChartType
    ''' <summary>
    ''' Backing store for DataSource; the designer hides it from serialization, so it is only ever
    ''' assigned from code.
    ''' </summary>
    Private m_obDataSource As Object
    Private m_ctlWebImage As System.Web.UI.WebControls.Image
    ''' <summary>
    ''' Cached chart instance, built on first read of Chart and replaced every time ChartType is
    ''' assigned.
    ''' </summary>
    Private m_obChart As Chart
    ''' <summary>
    ''' These initial values match the DefaultValue attributes on their properties; the designer
    ''' leaves a property out of the markup when it equals its DefaultValue, so the two have to be
    ''' changed together.
    ''' </summary>
    Private m_RenderType As ChartRenderType = ChartRenderType.Url
    Private m_ImageFormat As ChartImageFormat = ChartImageFormat.Png
    Private m_strImageUrl As String = "kireanchart.png"

    ' Chart property variables
    Private m_obMainTitle As New ChartMainTitle
    ''' <summary>
    ''' Each settings object is created once with the control and exposed only through a read-only
    ''' property; with ParseChildren(True) and PersistenceMode.InnerProperty, the page parser and
    ''' designer set sub-properties on these existing instances instead of replacing them.
    ''' </summary>
    Private m_obSubTitle As New ChartSubTitle
    Private m_obChartArea As New ChartArea
    Private m_obPlotArea As New PlotArea
    Private m_obChartColors As New ChartColors
    Private m_obWatermarks As New ChartWatermarkCollection
    Private m_obSeriesLegends As New ChartLegends
    Private m_obDataLegends As New ChartLegends
    Private m_obCustomLegends As New ChartLegends
    Private m_obChartDimensions As New ChartDimensions
    Private m_obChartAutoScale As New ChartAutoScale
    Private m_obAxialGrid As New AxialGrid
    Private m_obBarColAttribs As New BarColumnAttributes
    Private m_obChartDataSource As New ChartDataSource

    ''' <summary>
    ''' The four axis objects follow the same rule: they are created eagerly, never replaced, and
    ''' only their contents are filled from markup.
    ''' </summary>
    Private m_obCategoryAxis As New CategoryAxis
    Private m_obValueAxis As New ValueAxis
    Private m_obXAxis As New XAxis
    Private m_obYAxis As New YAxis

    ' constructor
    Public Sub New()
        ' validate control license
        ValidateControlLicense()
    End Sub


#Region "Public properties"

    ''' <summary>
    ''' Hidden from the property grid and from designer serialization, so the chart object itself
    ''' never appears in markup.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property Chart() As Chart
        Get
            ' Only the first read builds the chart; later reads return the same instance until
            ' ChartType is set again.
            If (m_obChart Is Nothing) Then
                ' Needs m_obLicense; after Dispose has set it to Nothing, a first read here throws
                ' a NullReferenceException.
                m_obChart = CreateChart(m_obLicense.LicenseKey)
            End If

            Return m_obChart
        End Get
    End Property

    ''' <summary>
    ''' m_ChartType has no initializer, so until this setter runs it holds the ChartType member
    ''' whose value is 0.
    ''' </summary>
    <Category("ChartType"), Browsable(True), PersistenceMode(PersistenceMode.Attribute), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentPropertyAttribute(True), Description("Chart Type"), DefaultValue("BarChart2D")> _
    Public Property ChartType() As ChartType
        Get
            Return m_ChartType
        End Get
        Set(ByVal value As ChartType)
            m_ChartType = value
            ' Builds a new chart immediately, so any settings made on the previous Chart instance
            ' are dropped. If CreateChart throws for an unsupported type, m_ChartType already
            ' holds the new value while m_obChart still holds the old chart.
            m_obChart = CreateChart(m_obLicense.LicenseKey)
        End Set
    End Property

    <Category("Appearance"), Description("Rendering type"), DefaultValue("Url")> _
    Public Property ChartRenderType() As ChartRenderType
        Get
            Return m_RenderType
        End Get
        Set(ByVal value As ChartRenderType)
            m_RenderType = value
        End Set
    End Property

    <Category("Appearance"), Description("Image format"), DefaultValue(ChartImageFormat.Png)> _
    Public Property ChartImageFormat() As ChartImageFormat
        Get
            Return m_ImageFormat
        End Get
        Set(ByVal value As ChartImageFormat)
            m_ImageFormat = value
        End Set
    End Property

    <Description("Url for image"), EditorAttribute( _
        GetType(System.Web.UI.Design.ImageUrlEditor), _
        GetType(System.Drawing.Design.UITypeEditor)), _
        DefaultValue("kireanchart.png")> _
    Public Property ImageUrl() As String
        Get
            Return m_strImageUrl
        End Get
        Set(ByVal value As String)
            m_strImageUrl = value
        End Set
    End Property

    ''' <summary>
    ''' Saved as a nested element rather than an attribute; NotifyParentProperty lets edits to its
    ''' sub-properties mark the whole control as changed in the designer.
    ''' </summary>
    <Category("Title"), Browsable(True), Description("Chart's main title"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentProperty(True), PersistenceMode(PersistenceMode.InnerProperty)> _
    Public ReadOnly Property ChartMainTitle() As ChartMainTitle
        Get
            Return m_obMainTitle
        End Get
    End Property

    <Category("Title"), Browsable(True), Description("Chart's sub title"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ChartSubTitle() As ChartSubTitle
        Get
            Return m_obSubTitle
        End Get
    End Property

    <Category("Area"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), NotifyParentPropertyAttribute(True), PersistenceMode(PersistenceMode.InnerProperty)> _
    Public ReadOnly Property ChartArea() As ChartArea
        Get
            Return m_obChartArea
        End Get
    End Property

    <Category("Area"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property PlotArea() As PlotArea
        Get
            Return m_obPlotArea
        End Get
    End Property

    <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ChartColors() As ChartColors
        Get
            Return m_obChartColors
        End Get
    End Property

    ''' <summary>
    ''' Without a Category attribute, this collection is listed under the property grid's Misc
    ''' group.
    ''' </summary>
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ChartWatermarks() As ChartWatermarkCollection
        Get
            Return m_obWatermarks
        End Get
    End Property

    ''' <summary>
    ''' Series, data and custom legends share the ChartLegends type but are three separate
    ''' instances, each saved as its own inner element.
    ''' </summary>
    <Category("Legends"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property SeriesLegends() As ChartLegends
        Get
            Return m_obSeriesLegends
        End Get
    End Property

    <Category("Legends"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property DataLegends() As ChartLegends
        Get
            Return m_obDataLegends
        End Get
    End Property

    <Category("Legends"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property CustomLegends() As ChartLegends
        Get
            Return m_obCustomLegends
        End Get
    End Property

    <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ChartDimensions() As ChartDimensions
        Get
            Return m_obChartDimensions
        End Get
    End Property

    ''' <summary>
    ''' DataSourceConverter lets the designer offer data source choices, while Hidden serialization
    ''' keeps the object out of the markup.
    ''' </summary>
    <Category("Data"), Bindable(True), DefaultValue(CType(Nothing, String)), TypeConverter(GetType(System.Web.UI.Design.DataSourceConverter)), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overridable Property DataSource() As Object
        Get
            Return m_obDataSource
        End Get
        Set(ByVal value As Object)
            m_obDataSource = value
        End Set
    End Property

    ''' <summary>
    ''' Kept apart from DataSource: this one is a settings object saved in markup, whereas
    ''' DataSource holds a runtime object reference.
    ''' </summary>
    <Category("Data"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ChartDataSource() As ChartDataSource
        Get
            Return m_obChartDataSource
        End Get
    End Property

    <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ChartAutoScale() As ChartAutoScale
        Get
            Return m_obChartAutoScale
        End Get
    End Property

    <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property AxialGrid() As AxialGrid
        Get
            Return m_obAxialGrid
        End Get
    End Property

    <Category("Appearance"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("Attributes for bar or columns"), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property BarColumnAttributes() As BarColumnAttributes
        Get
            Return m_obBarColAttribs
        End Get
    End Property

    'Axes
    <Category("Axis"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("Category axis"), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property CategoryAxis() As CategoryAxis
        Get
            Return m_obCategoryAxis
        End Get
    End Property

    <Category("Axis"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("Value axis"), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property ValueAxis() As ValueAxis
        Get
            Return m_obValueAxis
        End Get
    End Property

    <Category("Axis"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("XAxis"), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property XAxis() As XAxis
        Get
            Return m_obXAxis
        End Get
    End Property

    <Category("Axis"), Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Description("YAxis"), PersistenceMode(PersistenceMode.InnerProperty), NotifyParentPropertyAttribute(True)> _
    Public ReadOnly Property YAxis() As YAxis
        Get
            Return m_obYAxis
        End Get
    End Property

#End Region

    ' license validation
    Private Sub ValidateControlLicense()
        ' Only constructs the license object, with no context object and a fixed key string; no
        ' check happens here, and its LicenseKey is later passed to every Chart constructor that
        ' CreateChart calls.
        m_obLicense = New Licensing.ChartWebControlLicense(Nothing, "LICENSE_KEY_PLACEHOLDER")
    End Sub

#Region "Control rendering"
    ' render
    Protected Overrides Sub Render(ByVal output As System.Web.UI.HtmlTextWriter)
        ' WebUtility.IsDesignMode(Context) decides whether the design-time defaults and the
        ' renderer's design-time URL are used.
        If (Utilities.WebUtility.IsDesignMode(Context)) Then
            RenderControlAtDesignTime(output)
        Else
            RenderControlAtRuntime(output)
        End If
    End Sub

    Protected Overrides Sub OnDataBinding(ByVal e As System.EventArgs)
        ' No binding work happens here beyond what the base class does when it raises the
        ' DataBinding event.
        MyBase.OnDataBinding(e)
    End Sub

    Protected Overridable Sub CreateChildControls()
    End Sub
#End Region

#Region "Private helper methods"
    ' create chart class
    Private Function CreateChart(ByVal strEvidence As String) As Chart
        ' Maps each supported enum member to its chart class and passes the license key through;
        ' for example, ChartType.PieChart3D yields New PieChart3D(key). Any other member throws
        ' NotImplementedException.
        Select Case m_ChartType
            Case ChartType.BarChart2D
                Return New BarChart2D(strEvidence)

            Case ChartType.BarChart3D
                Return New BarChart3D(strEvidence)

            Case ChartType.ColumnChart2D
                Return New ColumnChart2D(strEvidence)

            Case ChartType.ColumnChart3D
                Return New ColumnChart3D(strEvidence)

            Case ChartType.LineChart2D
                Return New LineChart2D(strEvidence)

            Case ChartType.PieChart2D
                Return New PieChart2D(strEvidence)

            Case ChartType.PieChart3D
                Return New PieChart3D(strEvidence)

            Case Else
                Throw New NotImplementedException("Chart type is not supported.")

        End Select
    End Function

    Private Sub Validate()
        Select Case (Me.ChartRenderType)
            Case Charts.ChartRenderType.Url
            Case Charts.ChartRenderType.Stream
        End Select
    End Sub

    ' render control design time
    Private Sub RenderControlAtDesignTime(ByVal output As System.Web.UI.HtmlTextWriter)
        Dim nControlWidth, nControlHeight As Integer

        ' get control dimensions
        nControlWidth = CInt(Math.Truncate(Me.Width.Value))
        ' Unit.Value ignores the unit type and Math.Truncate drops the fraction, so a Width of
        ' 250.7px gives 250 and a Width of 50% gives 50; an unset Width gives 0.
        nControlHeight = CInt(Math.Truncate(Me.Height.Value))

        ' adjust control height
        If (nControlHeight <> 0) AndAlso (Me.ChartDimensions.BottomMargin <> 0) Then
        End If

        If (nControlHeight <> 0) AndAlso (Me.ChartDimensions.TopMargin <> 0) Then
        End If

        ' adjust control width
        If (nControlWidth <> 0) AndAlso (Me.ChartDimensions.LeftMargin <> 0) Then
        End If

        If (nControlWidth <> 0) AndAlso (Me.ChartDimensions.RightMargin <> 0) Then
        End If

        ' set default values if not supplied
        nControlWidth = If(nControlWidth = 0, 100, nControlWidth)
        ' Design time only: an unsized control is drawn at 100 by 100 so it stays visible on the
        ' design surface.
        nControlHeight = If(nControlHeight = 0, 100, nControlHeight)

        ' assign to chart dimensions
        Me.ChartDimensions.Height = nControlHeight
        ' This overwrites any Height and Width that markup set on ChartDimensions; the control's
        ' own Width and Height always win.
        Me.ChartDimensions.Width = nControlWidth

        ' render control
        Dim oChartRenderer As New Design.ChartRenderer(Me, Me.Context)
        ' The renderer gets the whole control and the current context; at design time its
        ' m_strImageUrl supplies the image source.
        oChartRenderer.RenderControl()

        ' A fresh Image is created on each render and written straight to the output; it is never
        ' added to Controls, so it plays no part in view state or the control tree.
        m_ctlWebImage = New System.Web.UI.WebControls.Image
        m_ctlWebImage.ImageUrl = oChartRenderer.m_strImageUrl
        m_ctlWebImage.RenderControl(output)
    End Sub

    Private Sub RenderControlAtRuntime(ByVal output As System.Web.UI.HtmlTextWriter)
        Dim nControlWidth, nControlHeight As Integer

        ' get control dimensions
        nControlWidth = CInt(Math.Truncate(Me.Width.Value))
        ' Same conversion as at design time, except that there is no 100 by 100 fallback, so an
        ' unsized control passes 0 for Height and Width into ChartDimensions.
        nControlHeight = CInt(Math.Truncate(Me.Height.Value))

        ' adjust control height
        If (nControlHeight <> 0) AndAlso (Me.ChartDimensions.BottomMargin <> 0) Then
        End If

        If (nControlHeight <> 0) AndAlso (Me.ChartDimensions.TopMargin <> 0) Then
        End If

        ' adjust control width
        If (nControlWidth <> 0) AndAlso (Me.ChartDimensions.LeftMargin <> 0) Then
        End If

        If (nControlWidth <> 0) AndAlso (Me.ChartDimensions.RightMargin <> 0) Then
        End If

        ' assign dimensions
        Me.ChartDimensions.Height = nControlHeight
        Me.ChartDimensions.Width = nControlWidth

        ' render control
        Dim oChartRenderer As New Design.ChartRenderer(Me, Me.Context)
        oChartRenderer.RenderControl()

        m_ctlWebImage = New System.Web.UI.WebControls.Image
        ' At runtime the image source is the renderer's m_strMappedUrl, not the m_strImageUrl used
        ' at design time.
        m_ctlWebImage.ImageUrl = oChartRenderer.m_strMappedUrl
        m_ctlWebImage.RenderControl(output)
    End Sub
#End Region

#Region "Public methods"
    Public Sub RaisePostBackEvent(ByVal eventArgument As String) Implements System.Web.UI.IPostBackEventHandler.RaisePostBackEvent
    End Sub

    ''' <summary>
    ''' Releases the license and clears the field. Any later chart creation through Chart or
    ''' ChartType then throws, so the control must not be reused after disposal.
    ''' </summary>
    Public Overrides Sub Dispose()
        ' destoy license
        If (Not (m_obLicense) Is Nothing) Then
            m_obLicense.Dispose()
            m_obLicense = Nothing
        End If

        MyBase.Dispose()
    End Sub
#End Region

End Class
End Namespace
