' Defines the appearance settings of chart elements and the shared drawing code that paints an
' element's background, border and background image. The attribute classes for slices, outlines,
' borders and backgrounds only store values with defaults, and their designer attributes make
' nested settings show as expandable properties that persist as inner content. ChartElement holds
' an element's rectangle, font, padding, BorderAttributes and BackgroundAttributes. Its shared
' RenderBackground and RenderBackgroundImage methods read those settings and draw onto the shared
' g_obGraphics, which must be assigned before either is called. Subclasses override Render to draw
' their own content.
Imports System.Drawing
Imports System.Web.UI
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports PELMEVEL.GraphicsEngine
Namespace Reporting.Charts

''' <summary>
''' Adds no members; pie slices use the inherited ChartElementAttributes defaults as they are.
''' </summary>
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class PieSliceAttributes
    Inherits ChartElementAttributes
End Class

''' <summary>
''' Base for per-element fill settings. ExpandableObjectConverter lets a property grid expand an
''' instance into its members, and Serializable lets derived instances be serialized together with
''' the OutlineAttributes they own.
''' </summary>
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public MustInherit Class ChartElementAttributes
    ''' <summary>
    ''' Fill defaults: gradients on with factor 50, RandomColors mode, and blue as the single color.
    ''' </summary>
    Private m_bUseGradientColors As Boolean = True
    Private m_sGradientFactor As Short = 50
    Private m_obOutlineAttribute As New OutlineAttributes
    Private m_SingleColor As System.Drawing.Color = Color.Blue
    Private m_ColorType As ColorType = ColorType.RandomColors

    Public Property UseGradientColors() As Boolean
        Get
            Return m_bUseGradientColors
        End Get
        Set(ByVal Value As Boolean)
            m_bUseGradientColors = Value
        End Set
    End Property

    Public Property GradientFactor() As Short
        Get
            Return m_sGradientFactor
        End Get
        Set(ByVal Value As Short)
            m_sGradientFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only, so the owned OutlineAttributes instance is edited in place and never replaced.
    ''' Content visibility and InnerProperty persistence make designers serialize its members as
    ''' nested content, and NotifyParentProperty makes an edit there mark this parent as changed.
    ''' </summary>
    <PersistenceMode(PersistenceMode.InnerProperty), _
     Category("Appearance"), _
     NotifyParentProperty(True), _
     DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), _
     Browsable(True)> _
    Public ReadOnly Property OutlineAttributes() As OutlineAttributes
        Get
            Return m_obOutlineAttribute
        End Get
    End Property

    Public Property SingleColor() As System.Drawing.Color
        Get
            Return m_SingleColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_SingleColor = Value
        End Set
    End Property

    Public Property ColorType() As ColorType
        Get
            Return m_ColorType
        End Get
        Set(ByVal Value As ColorType)
            m_ColorType = Value
        End Set
    End Property
End Class

'Outline attributes
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class OutlineAttributes
    ''' <summary>
    ''' Outline defaults: not drawn, blue, thickness 1; Style is set to Solid in the constructor.
    ''' </summary>
    Private m_bDraw As Boolean = False
    Private m_Color As Color = Color.Blue
    Private m_Style As DashStyle
    Private m_fThickness As Single = 1


    Public Sub New()
        m_Style = DashStyle.Solid
    End Sub


    Public Property Draw() As Boolean
        Get
            Return m_bDraw
        End Get
        Set(ByVal Value As Boolean)
            m_bDraw = Value
        End Set
    End Property

    <Description("Outline color")> _
    Public Property Color() As Color
        Get
            Return m_Color
        End Get
        Set(ByVal Value As Color)
            m_Color = Value
        End Set
    End Property

    <Description("Outline line style")> _
    Public Property Style() As DashStyle
        Get
            Return m_Style
        End Get
        Set(ByVal Value As DashStyle)
            m_Style = Value
        End Set
    End Property

    <Description("Outline line thickness")> _
    Public Property Thickness() As Single
        Get
            Return m_fThickness
        End Get
        Set(ByVal Value As Single)
            m_fThickness = Value
        End Set
    End Property
End Class

'Base class for other chart elements
Public MustInherit Class ChartElement
    Implements IDisposable

    ''' <summary>
    ''' Guards Dispose so the font is disposed at most once.
    ''' </summary>
    Private m_bDisposed As Boolean
    ''' <summary>
    ''' Shared by every ChartElement in the process. The shared render methods draw only through
    ''' g_obGraphics, so it must be assigned before rendering, and charts drawn at the same time
    ''' would share these same objects.
    ''' </summary>
    Friend Shared g_obBitmap As Bitmap
    Friend Shared g_obGraphics As Graphics
    Friend Shared g_obCultureInfo As Globalization.CultureInfo
    ' File name of the chart trace log inside ComponentDiagnostics.LogFolder.
    Friend Shared LogFileName As String = "chart.log"

    ' Position for the chart element
    Friend m_Point As PointF
    ' This specifies the rectangle which contains the chart element
    Friend m_Rectangle As RectangleF = New RectangleF
    ' Border attributes, different lines are possible
    Private m_BorderAttributes As BorderAttributes = New BorderAttributes
    ' Background attributes. The background can be filled with a solid color or gradient colors,
    ' and can have diferent shapes e.g. horizontal gradient
    Private m_BackgroundAttributes As BackgroundAttributes = New BackgroundAttributes
    ' Font color
    Friend m_Color As Color = Color.Black
    'Default value for Font
    Friend m_Font As System.Drawing.Font = New Font("Arial", 10, FontStyle.Regular, GraphicsUnit.Pixel)
    ' Padding
    Friend m_Padding As ChartElementPadding

    ''' <summary>
    ''' Creates a new padding object, so each element starts with its own padding of 2 on every
    ''' side.
    ''' </summary>
    Public Sub New()
        m_Padding = New ChartElementPadding
        m_Padding.Left = 2
        m_Padding.Right = 2
        m_Padding.Top = 2
        m_Padding.Bottom = 2
    End Sub


    'Get or set chart element color
    Public Property Color() As Color
        Get
            Return m_Color
        End Get
        Set(ByVal Value As Color)
            m_Color = Value
        End Set
    End Property

    'Get or set chart element font
    Public Property Font() As System.Drawing.Font
        Get
            Return m_Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            ' The element takes the font over: Dispose disposes whatever font this property holds,
            ' including one passed in here. A caller should not keep using a font after the
            ' element it was handed to is disposed.
            m_Font = Value
        End Set
    End Property

    ''' <summary>
    ''' Read-only like BackgroundAttributes and ElementPadding: the instances created with the
    ''' element are edited in place, and the designer attributes persist their members as nested
    ''' content.
    ''' </summary>
    <Browsable(True), _
    NotifyParentProperty(True), _
    PersistenceMode(PersistenceMode.InnerProperty), _
    DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content)> _
    Public ReadOnly Property BorderAttributes() As BorderAttributes
        Get
            Return m_BorderAttributes
        End Get
    End Property

    <Browsable(True), _
    DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content), _
    PersistenceMode(PersistenceMode.InnerProperty), _
    NotifyParentProperty(True)> _
    Public ReadOnly Property BackgroundAttributes() As BackgroundAttributes
        Get
            Return m_BackgroundAttributes
        End Get
    End Property

    <NotifyParentProperty(True), _
     Browsable(True), _
     DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Content), _
     PersistenceMode(PersistenceMode.InnerProperty)> _
    Public ReadOnly Property ElementPadding() As ChartElementPadding
        Get
            Return m_Padding
        End Get
    End Property

    ''' <summary>
    ''' Friend view of m_Rectangle, used as the target area for image drawing and gradient brushes.
    ''' RectangleF is a structure, so callers get a copy.
    ''' </summary>
    Friend ReadOnly Property ElementRectangle() As RectangleF
        Get
            Return m_Rectangle
        End Get
    End Property


    ''' <summary>
    ''' Both Render overloads do nothing here. Subclasses override the one that fits, and each
    ''' override defines what the argument of the second overload means.
    ''' </summary>
    Friend Overridable Sub Render()
    End Sub


    Friend Overridable Sub Render(ByVal obVal As Object)
    End Sub

    'Draws background image
    Friend Shared Sub RenderBackgroundImage(ByVal obElement As ChartElement)
        ' Exits quietly unless the image flag is on and the file path is neither Nothing nor
        ' empty.
        If Not obElement.BackgroundAttributes.DrawBackgroundImage OrElse _
                obElement.BackgroundAttributes.BackgroundImage.ImageFile Is Nothing OrElse _
                String.Empty = obElement.BackgroundAttributes.BackgroundImage.ImageFile Then
            Return
        End If
        Dim img As System.Drawing.Image = Nothing
        Try
            img = System.Drawing.Image.FromFile(obElement.BackgroundAttributes.BackgroundImage.ImageFile)
        Catch ex As Exception
            ' Any load error is traced by its message only and replaced with
            ' InvalidBackgroundImageException carrying fixed text, so callers see one exception
            ' type whatever went wrong.
            Trace.WriteLine(ex.Message)
            Dim str As String = "Background image could not be loaded"
            Throw New Diagnostics.InvalidBackgroundImageException(str)
        End Try
        ' Using disposes the image after drawing, which releases the lock Image.FromFile holds on
        ' the file.
        Using img
            ' Center and Stretch have their own drawing calls. Every other position uses the titled
            ' layout.
            If obElement.BackgroundAttributes.BackgroundImage.ImagePosition = ImagePosition.Center Then
                DrawingUtil.DrawImageInCenter(g_obGraphics, img, obElement.ElementRectangle)
            ElseIf obElement.BackgroundAttributes.BackgroundImage.ImagePosition = ImagePosition.Stretch Then
                DrawingUtil.DrawImageStretchedInContainer(g_obGraphics, img, obElement.ElementRectangle)
            Else
                'title design
                DrawingUtil.DrawTitledImageInContainer(g_obGraphics, img, obElement.ElementRectangle)
            End If
        End Using
    End Sub

    'Draws background
    Friend Shared Sub RenderBackground(ByVal obElement As ChartElement)
        ' Draws in layers onto g_obGraphics: an optional 3D shadow, then the fill chosen by
        ' BackgroundType, then the border on top, so each later layer covers the earlier ones.
        ' With the background turned off, only the border outline is drawn.
        Dim bHasCorners As Boolean = False
        Dim fCornerRadius As Single = 0
        ' The corner radius is CornerRadiusFactor percent of the shorter side. For example, a 200
        ' x 80 rectangle with the default factor 5 gives 5 * 80 / 100 = 4.
        Dim fDimension As Single = Math.Min(obElement.m_Rectangle.Width, obElement.m_Rectangle.Height)

        If Not obElement.BackgroundAttributes.Draw Then
            If obElement.BorderAttributes.Draw Then
                fCornerRadius = obElement.BorderAttributes.CornerRadiusFactor * fDimension / 100
                Using objPen As New Pen(obElement.BorderAttributes.Color, obElement.BorderAttributes.Width)
                    objPen.DashStyle = obElement.BorderAttributes.Style
                    If obElement.BorderAttributes.CornerType = CornerType.Rounded Then
                        RectUtil.DrawRoundRectangle(g_obGraphics, objPen, obElement.m_Rectangle, fCornerRadius)
                    Else
                        g_obGraphics.DrawRectangle(objPen, PELMEVEL.GraphicsEngine.RectUtil.ConvertToRectangle(obElement.m_Rectangle))
                    End If
                End Using
            End If
        Else
            ' Converts the Transparency percentage to an alpha byte using integer division. A
            ' value of 0 gives 255 (opaque), 100 gives 0, and 30 gives 70 * 255 \ 100 = 178. The
            ' Transparency setter keeps the value within 0 to 100, so alpha stays within the 0 to
            ' 255 range that FromArgb accepts.
            Dim nAlpha As Integer = (100 - obElement.BackgroundAttributes.Transparency) * 255 \ 100
            If obElement.BorderAttributes.Draw Then
                ' The fill uses rounded corners only when a border is drawn. Without a border,
                ' bHasCorners stays False and the fill is square even if CornerType is Rounded.
                bHasCorners = (obElement.BorderAttributes.CornerType = CornerType.Rounded)
                If bHasCorners Then
                    fCornerRadius = obElement.BorderAttributes.CornerRadiusFactor * fDimension / 100
                End If
                ' The shadow is the element rectangle shifted right and down by ShadowThickness
                ' (default 2) and filled with translucent dark gray before the main fill. Once the
                ' fill is painted over it, only the offset strip along the right and bottom edges
                ' stays visible.
                If obElement.BorderAttributes.Has3DEffect Then
                    Dim rect As System.Drawing.RectangleF = obElement.m_Rectangle
                    rect.X += obElement.BorderAttributes.ShadowThickness
                    rect.Y += obElement.BorderAttributes.ShadowThickness
                    Dim o As Color = Color.FromArgb(nAlpha, Color.DarkGray)
                    Using objBrush1 As New SolidBrush(o)
                        If obElement.BorderAttributes.CornerType = CornerType.Rounded Then
                            RectUtil.FillRoundRectangle(g_obGraphics, objBrush1, rect, fCornerRadius)
                        Else
                            g_obGraphics.FillRectangle(objBrush1, rect)
                        End If
                    End Using
                End If
            End If

            ' Transparency reaches the solid fill and the shadow through nAlpha; the gradient and
            ' hatch branches build their brushes from the stored colors as they are.
            Dim colorBkgrnd As Color = Color.FromArgb(nAlpha, obElement.BackgroundAttributes.BackgroundColor)
            Dim obFillBrush As Brush = Nothing

            ' There is no Case Else: a BackgroundType without a branch leaves the area unfilled,
            ' while the shadow and border are still drawn.
            Select Case obElement.BackgroundAttributes.BackgroundType
                Case BackgroundType.SolidColor
                    Using objBrush As New SolidBrush(colorBkgrnd)
                        If bHasCorners Then
                            RectUtil.FillRoundRectangle(g_obGraphics, objBrush, obElement.m_Rectangle, fCornerRadius)
                        Else
                            g_obGraphics.FillRectangle(objBrush, obElement.m_Rectangle)
                        End If
                    End Using

                Case BackgroundType.LinearGradient
                    ' linear gradient background

                    ' see if we have to fill in with multiple gradient colors
                    If Not obElement.BackgroundAttributes.GradientColors Is Nothing AndAlso _
                        obElement.BackgroundAttributes.GradientColors.Count > 0 Then
                        If (obElement.BackgroundAttributes.GradientColors.Count = 1) Then
                            obFillBrush = DrawingUtil.GetLinearGradientBrush(obElement.ElementRectangle, _
                                obElement.BackgroundAttributes.GradientColors(0).Color, _
                                obElement.BackgroundAttributes.BackgroundGradientFactor, _
                                GetLGradientMode(obElement.BackgroundAttributes.BackgoundLinearGradient) _
                            )
                        Else
                            obFillBrush = DrawingUtil.GetLinearGradientBrush(obElement.ElementRectangle, _
                                obElement.BackgroundAttributes.GradientColors(0).Color, _
                                obElement.BackgroundAttributes.GradientColors(1).Color, _
                                GetLGradientMode(obElement.BackgroundAttributes.BackgoundLinearGradient) _
                            )
                        End If
                    Else
                        obFillBrush = DrawingUtil.GetLinearGradientBrush(obElement.ElementRectangle, _
                            obElement.BackgroundAttributes.BackgroundColor, _
                            obElement.BackgroundAttributes.BackgroundGradientFactor, _
                            GetLGradientMode(obElement.BackgroundAttributes.BackgoundLinearGradient) _
                        )
                    End If
                    ' Using disposes the brush created for this fill once the area is painted.
                    Using obFillBrush
                        If bHasCorners Then
                            RectUtil.FillRoundRectangle(g_obGraphics, obFillBrush, obElement.m_Rectangle, fCornerRadius)
                        Else
                            g_obGraphics.FillRectangle(obFillBrush, obElement.m_Rectangle)
                        End If
                    End Using

                Case BackgroundType.CircularGradient
                    ' check if we have one color only
                    If Not obElement.BackgroundAttributes.GradientColors Is Nothing AndAlso _
                        obElement.BackgroundAttributes.GradientColors.Count > 0 Then

                        If (obElement.BackgroundAttributes.GradientColors.Count = 1) Then
                            obFillBrush = DrawingUtil.GetCircularGradientBrush(obElement.ElementRectangle, _
                                            obElement.BackgroundAttributes.GradientColors(0).Color, _
                                            obElement.BackgroundAttributes.BackgroundGradientFactor, _
                                            obElement.BackgroundAttributes.CircularGradientType)
                        Else
                            obFillBrush = DrawingUtil.GetCircularGradientBrush(obElement.ElementRectangle, _
                            obElement.BackgroundAttributes.GradientColors(0).Color, _
                            obElement.BackgroundAttributes.GradientColors(1).Color, obElement.BackgroundAttributes.CircularGradientType)
                        End If
                    Else
                        obFillBrush = DrawingUtil.GetCircularGradientBrush(obElement.ElementRectangle, _
                                            obElement.BackgroundAttributes.BackgroundColor, _
                                            obElement.BackgroundAttributes.BackgroundGradientFactor, _
                                            obElement.BackgroundAttributes.CircularGradientType)

                    End If
                    Using obFillBrush
                        ' Fills the whole element rectangle without rounding, even when
                        ' bHasCorners is True.
                        g_obGraphics.FillRectangle(obFillBrush, obElement.ElementRectangle)
                    End Using

                Case BackgroundType.HatchBrush
                    Dim hBrush As Drawing2D.HatchBrush = DrawingUtil.CreateHatchBrush(obElement.BackgroundAttributes.HatchType, _
                                                               obElement.BackgroundAttributes.HatchColor, _
                                                               obElement.BackgroundAttributes.BackgroundColor)
                    ' When CreateHatchBrush returns Nothing, the fill is skipped; the border below
                    ' is still drawn.
                    If (Not hBrush Is Nothing) Then
                        Using hBrush
                            If (bHasCorners) Then
                                RectUtil.FillRoundRectangle(g_obGraphics, hBrush, obElement.m_Rectangle, fCornerRadius)
                            Else
                                g_obGraphics.FillRectangle(hBrush, obElement.m_Rectangle)
                            End If
                        End Using
                    End If
            End Select
            ' The border comes last so it sits on top of the fill, using the fCornerRadius
            ' computed above. In the square case the rectangle is passed through
            ' RectUtil.ConvertToRectangle because this DrawRectangle overload takes a Rectangle.
            If obElement.BorderAttributes.Draw Then
                Using objPen As New Pen(obElement.BorderAttributes.Color, obElement.BorderAttributes.Width)
                    objPen.DashStyle = obElement.BorderAttributes.Style
                    If obElement.BorderAttributes.CornerType = CornerType.Rounded Then
                        RectUtil.DrawRoundRectangle(g_obGraphics, objPen, obElement.m_Rectangle, fCornerRadius)
                    Else
                        g_obGraphics.DrawRectangle(objPen, PELMEVEL.GraphicsEngine.RectUtil.ConvertToRectangle(obElement.m_Rectangle))
                    End If
                End Using
            End If
        End If
    End Sub


    ''' <summary>
    ''' Maps the chart's LGradientType onto the GDI+ LinearGradientMode one to one; any value
    ''' without a case falls back to Horizontal.
    ''' </summary>
    Friend Shared Function GetLGradientMode(ByVal type As LGradientType) As LinearGradientMode
        Select Case type
            Case LGradientType.Horizontal
                Return LinearGradientMode.Horizontal
            Case LGradientType.BackwardDiagonal
                Return LinearGradientMode.BackwardDiagonal
            Case LGradientType.ForwardDiagonal
                Return LinearGradientMode.ForwardDiagonal
            Case LGradientType.Vertical
                Return LinearGradientMode.Vertical
        End Select
        Return LinearGradientMode.Horizontal
    End Function


    ''' <summary>
    ''' Copies the coordinates into m_Point; derived elements can override this to move their
    ''' contents along with it.
    ''' </summary>
    Friend Overridable Sub SetLocation(ByVal pt As PointF)
        m_Point.X = pt.X
        m_Point.Y = pt.Y
    End Sub

    ''' <summary>
    ''' Standard dispose pattern: managed resources are released first, then SuppressFinalize tells
    ''' the runtime not to finalize this object.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub


    Private Overloads Sub Dispose(ByVal bDisposing As Boolean)
        ' m_bDisposed turns repeat calls into no-ops, so the font is disposed only once; the flag
        ' is set even when bDisposing is False.
        If Not Me.m_bDisposed Then
            If bDisposing Then
                ' Place any unmanaged resource code here & release

                Me.m_Font.Dispose()

            End If
            Me.m_bDisposed = True
        End If
    End Sub
End Class

'Border attributes
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public NotInheritable Class BorderAttributes

    ''' <summary>
    ''' Border defaults: not drawn, black, width 1, square corners, shadow offset 2, and a corner
    ''' radius of 5 percent of the shorter side; Style becomes Solid in the constructor.
    ''' </summary>
    Private m_bDraw As Boolean = False
    Private m_Color As Color = Color.Black
    Private m_b3DEffect As Boolean = False
    Private m_Style As DashStyle
    Private m_fThickness As Single = 1
    Private m_fShadowSize As Single = 2
    Private m_CornerType As CornerType = CornerType.Regular
    Private m_fCornerRadiusFactor As Single = 5

    Public Sub New()
        m_Style = DashStyle.Solid
    End Sub

    <Description("Draw border or not")> _
    Public Property Draw() As Boolean
        Get
            Return m_bDraw
        End Get
        Set(ByVal Value As Boolean)
            m_bDraw = Value
        End Set
    End Property

    <Description("Border color")> _
    Public Property Color() As Color
        Get
            Return m_Color
        End Get
        Set(ByVal Value As Color)
            m_Color = Value
        End Set
    End Property

    ''' <summary>
    ''' DefaultValue(1) matches the field's initial value of 1, so designers skip persisting Width
    ''' until it changes.
    ''' </summary>
    <Description("Border thickness"), _
    DefaultValue(1)> _
    Public Property Width() As Single
        Get
            Return m_fThickness
        End Get
        Set(ByVal Value As Single)
            m_fThickness = Value
        End Set
    End Property

    <Description("Line type for drawing border")> _
    Public Property Style() As DashStyle
        Get
            Return m_Style
        End Get
        Set(ByVal Value As DashStyle)
            m_Style = Value
        End Set
    End Property

    <DefaultValue(False), Description("Draw border with 3D effect")> _
    Public Property Has3DEffect() As Boolean
        Get
            Return m_b3DEffect
        End Get
        Set(ByVal Value As Boolean)
            m_b3DEffect = Value
        End Set
    End Property

    <Description("Corner type for border rectangle")> _
    Public Property CornerType() As CornerType
        Get
            Return m_CornerType
        End Get
        Set(ByVal Value As CornerType)
            m_CornerType = Value
        End Set
    End Property


    ''' <summary>
    ''' Percentage of the shorter side of the element rectangle, which RenderBackground applies as
    ''' the corner radius.
    ''' </summary>
    Public Property CornerRadiusFactor() As Single
        Get
            Return m_fCornerRadiusFactor
        End Get
        Set(ByVal Value As Single)
            m_fCornerRadiusFactor = Value
        End Set
    End Property

    ''' <summary>
    ''' Distance the 3D shadow is shifted along both X and Y in RenderBackground.
    ''' </summary>
    <Description("Thickness of the shadow for 3D effect")> _
    Public Property ShadowThickness() As Single
        Get
            Return m_fShadowSize
        End Get
        Set(ByVal Value As Single)
            m_fShadowSize = Value
        End Set
    End Property
End Class

'This class contains background attributes
<Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
Public Class BackgroundAttributes
    ' background color
    Private m_BgColor As Color
    ' Gradient factor if gradient background is selected. If in a gradient background same colors are used
    ' e.g. blue and blue then you can change gradient factor to generate other colors
    Protected m_sBgGradientFactor As Short
    ' Background Type
    Private m_BackgroundType As BackgroundType
    ' type of LinearGradientType
    Private m_BgLinearGradientType As LGradientType
    ''' <summary>
    ''' Shape of the circular gradient, used only by the CircularGradient branch of
    ''' RenderBackground.
    ''' </summary>
    Private m_CGradientType As CGradientType
    ' gradientcolors if we are filling with gradient brush and we
    ' want to override the gradient calculated by using two background colors
    Private m_GradientColors As ColorCollection
    ' Transparency in percent
    Private m_sTransparency As Short
    ' Background image
    Private m_bDrawBackgroundImage As Boolean
    ''' <summary>
    ''' Created in InitializeObject and exposed read-only, so it is never Nothing when
    ''' RenderBackgroundImage reads it.
    ''' </summary>
    Private m_obBakcgroundImage As BackgroundImage
    ' HatchedBrush
    Private m_HatchType As HatchType
    Private m_HatchColor As Color

    ''' <summary>
    ''' Master switch read by RenderBackground. When it is False, the shadow and fill are skipped
    ''' and only the border is drawn.
    ''' </summary>
    Private m_bDrawBackground As Boolean

    Public Sub New()
        InitializeObject()
    End Sub

    ''' <summary>
    ''' Sets all defaults: an opaque white solid fill, no gradient color list (so gradients fall
    ''' back to BackgroundColor), a gradient factor of 100, and background drawing turned on.
    ''' </summary>
    Private Sub InitializeObject()
        m_BgColor = Color.White
        m_BackgroundType = BackgroundType.SolidColor
        m_BgLinearGradientType = LGradientType.Horizontal
        m_CGradientType = CGradientType.Star
        m_sBgGradientFactor = 100
        m_sTransparency = 0 ' no transparency
        m_bDrawBackgroundImage = False
        m_HatchType = HatchType.SolidDiamond
        m_HatchColor = Color.LightGray
        m_GradientColors = Nothing
        m_bDrawBackground = True
        m_obBakcgroundImage = New BackgroundImage
    End Sub

    <DefaultValue(True), Description("Background should be drawn or not")> _
    Public Property Draw() As Boolean
        Get
            Return m_bDrawBackground
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawBackground = Value
        End Set
    End Property

    'Get or set background color
    Public Property BackgroundColor() As Color
        Get
            Return m_BgColor
        End Get
        Set(ByVal Value As Color)
            m_BgColor = Value
        End Set
    End Property

    'Get or set background type
    Public Property BackgroundType() As BackgroundType
        Get
            Return m_BackgroundType
        End Get
        Set(ByVal Value As BackgroundType)
            ' Accepts only SolidColor, LinearGradient and HatchBrush; any other value raises
            ' ArgumentException and leaves the current type unchanged.
            If (Value <> BackgroundType.SolidColor) AndAlso _
                    (Value <> BackgroundType.LinearGradient) AndAlso _
                    (Value <> BackgroundType.HatchBrush) Then

                Throw New System.ArgumentException("Background can either be SolidColor or LinearGrdient Type", "Background")
            End If
            m_BackgroundType = Value
        End Set
    End Property

    'Get or set background gradient type
    Public Property BackgoundLinearGradient() As LGradientType
        Get
            Return m_BgLinearGradientType
        End Get
        Set(ByVal Value As LGradientType)
            m_BgLinearGradientType = Value
        End Set
    End Property

    'Get or set gradient factor
    Public Property BackgroundGradientFactor() As System.Int16
        Get
            Return m_sBgGradientFactor
        End Get
        Set(ByVal Value As System.Int16)
            m_sBgGradientFactor = Value
        End Set
    End Property

    'Get or set gradient colors
    Public Property GradientColors() As ColorCollection
        Get
            ' Nothing by default; RenderBackground treats Nothing and an empty list the same way.
            Return m_GradientColors
        End Get
        Set(ByVal Value As ColorCollection)
            m_GradientColors = Value
        End Set
    End Property

    ' Get or set transparency factor used for background
    Public Property Transparency() As Short
        Get
            Return m_sTransparency
        End Get
        Set(ByVal Value As Short)
            ' Rejects values outside 0 to 100 before storing, which keeps the alpha computed in
            ' RenderBackground within 0 to 255.
            If (Value < 0 OrElse Value > 100) Then
                Throw New ArgumentException("Value should be between 0 and 100", "Transparency")
            End If
            m_sTransparency = Value
        End Set
    End Property

    'Flag for image drawing
    Public Property DrawBackgroundImage() As Boolean
        Get
            Return m_bDrawBackgroundImage
        End Get
        Set(ByVal Value As Boolean)
            m_bDrawBackgroundImage = Value
        End Set
    End Property

    'Bacground image attributes
    <Browsable(True), _
    DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Content), _
    PersistenceMode(PersistenceMode.InnerProperty), _
    NotifyParentProperty(True)> _
    Public ReadOnly Property BackgroundImage() As BackgroundImage
        Get
            Return m_obBakcgroundImage
        End Get
    End Property

    ''' <summary>
    ''' Hatch pattern; RenderBackground pairs HatchColor with BackgroundColor when it creates the
    ''' hatch brush.
    ''' </summary>
    Public Property HatchType() As HatchType
        Get
            Return m_HatchType
        End Get
        Set(ByVal Value As HatchType)
            m_HatchType = Value
        End Set
    End Property

    Public Property HatchColor() As Color
        Get
            Return m_HatchColor
        End Get
        Set(ByVal Value As Color)
            m_HatchColor = Value
        End Set
    End Property

    Public Property CircularGradientType() As CGradientType
        Get
            Return m_CGradientType
        End Get
        Set(ByVal Value As CGradientType)
            m_CGradientType = Value
        End Set
    End Property
End Class

End Namespace
