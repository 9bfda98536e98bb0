' Mostly shared GDI+ helpers for chart rendering. Brush factories turn either a base colour plus a
' gradient factor (passed through ColorUtil.GetDarkColor) or two explicit colours into hatch,
' linear, sigma-bell and elliptical path-gradient brushes. Other helpers draw bars, markers,
' circles and watermark text or images, and place a background image in a rectangle in three ways:
' centred, stretched or tiled. Most brush factories trace a failure and return Nothing, so callers
' must test the result, while GetSigmaBellLinearGradientBrush throws instead. A returned brush
' belongs to the caller, whereas the drawing methods create and dispose their own brushes and
' pens.
Imports System
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports PELMEVEL.GraphicsEngine

Imports System.Diagnostics

Namespace Reporting.Charts

Public Class DrawingUtil
    ''' <summary>
    ''' Maps the project's HatchType onto the GDI+ HatchStyle of the same name, and any value not
    ''' listed falls back to Cross. If the HatchBrush constructor fails, the error is traced and
    ''' Nothing is returned, so the caller must check the result and dispose any brush it gets.
    ''' </summary>
    Public Shared Function CreateHatchBrush(ByVal hatchType As HatchType, ByVal clrHatch As Color, ByVal clrBg As Color) As HatchBrush
        Dim style As HatchStyle
        Select Case hatchType
            Case PELMEVEL.GraphicsEngine.HatchType.Cross
                style = HatchStyle.Cross
            Case PELMEVEL.GraphicsEngine.HatchType.DashedHorizontal
                style = HatchStyle.DashedHorizontal
            Case PELMEVEL.GraphicsEngine.HatchType.DashedVertical
                style = HatchStyle.DashedVertical
            Case PELMEVEL.GraphicsEngine.HatchType.DiagonalBrick
                style = HatchStyle.DiagonalBrick
            Case PELMEVEL.GraphicsEngine.HatchType.DiagonalCross
                style = HatchStyle.DiagonalCross
            Case PELMEVEL.GraphicsEngine.HatchType.DottedDiamond
                style = HatchStyle.DottedDiamond
            Case PELMEVEL.GraphicsEngine.HatchType.DottedGrid
                style = HatchStyle.DottedGrid
            Case PELMEVEL.GraphicsEngine.HatchType.HorizontalBrick
                style = HatchStyle.HorizontalBrick
            Case PELMEVEL.GraphicsEngine.HatchType.LargeConfetti
                style = HatchStyle.LargeConfetti
            Case PELMEVEL.GraphicsEngine.HatchType.OutlinedDiamond
                style = HatchStyle.OutlinedDiamond
            Case PELMEVEL.GraphicsEngine.HatchType.Plaid
                style = HatchStyle.Plaid
            Case PELMEVEL.GraphicsEngine.HatchType.Shingle
                style = HatchStyle.Shingle
            Case PELMEVEL.GraphicsEngine.HatchType.SmallConfetti
                style = HatchStyle.SmallConfetti
            Case PELMEVEL.GraphicsEngine.HatchType.SolidDiamond
                style = HatchStyle.SolidDiamond
            Case PELMEVEL.GraphicsEngine.HatchType.Sphere
                style = HatchStyle.Sphere
            Case PELMEVEL.GraphicsEngine.HatchType.Wave
                style = HatchStyle.Wave
            Case PELMEVEL.GraphicsEngine.HatchType.Weave
                style = HatchStyle.Weave
            Case PELMEVEL.GraphicsEngine.HatchType.ZigZag
                style = HatchStyle.ZigZag
            Case PELMEVEL.GraphicsEngine.HatchType.LargeCheckerBoard
                style = HatchStyle.LargeCheckerBoard
            Case Else
                style = HatchStyle.Cross
        End Select


        Dim brush As HatchBrush = Nothing
        Try
            brush = New HatchBrush(style, clrHatch, clrBg)
        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush
    End Function

    ''' <summary>
    ''' Fills from colorMain to a second colour that ColorUtil.GetDarkColor derives from colorMain
    ''' and gradientFactor, in the given direction. An error in either step is traced and gives
    ''' Nothing instead of an exception.
    ''' </summary>
    Friend Shared Function GetLinearGradientBrush(ByVal rect As Rectangle, ByVal colorMain As Color, ByVal gradientFactor As Short, ByVal mode As LinearGradientMode) As LinearGradientBrush
        Dim color2 As Color
        Dim brush As LinearGradientBrush = Nothing
        Try
            color2 = ColorUtil.GetDarkColor(colorMain, gradientFactor)
            brush = New LinearGradientBrush(rect, colorMain, color2, mode)

        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush
    End Function

    ''' <summary>
    ''' Works like the Rectangle overload but keeps fractional bounds, so callers that hold
    ''' RectangleF coordinates do not have to round them.
    ''' </summary>
    Friend Shared Function GetLinearGradientBrush(ByVal rect As RectangleF, ByVal colorMain As Color, ByVal gradientFactor As Short, ByVal mode As LinearGradientMode) As LinearGradientBrush
        Dim color2 As Color
        Dim brush As LinearGradientBrush = Nothing
        Try
            color2 = ColorUtil.GetDarkColor(colorMain, gradientFactor)
            brush = New LinearGradientBrush(rect, colorMain, color2, mode)

        Catch e As System.Exception
            Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush
    End Function

    ''' <summary>
    ''' Gets a linear gradient brush with sigma bell shape
    ''' </summary>
    ''' <param name="rect">Rectangle to fill with the gradient colors.</param>
    ''' <param name="colorMain">end color of the gradient</param>
    ''' <param name="gradientFactor">factor used to derive the starting color from the main color</param>
    ''' <param name="fAngle">Angle in degrees of the direction of the gradient,
    ''' measured clockwise from the x-axis.</param>
    ''' <returns>New Linear gradient brush object in success.</returns>
    ''' <remarks>Sigma bell shape is a direced Bell Shape created for smooth exponential gradient.
    ''' It gives soothing effect in drawings.
    ''' </remarks>
    Public Shared Function GetSigmaBellLinearGradientBrush(ByVal rect As RectangleF, ByVal colorMain As Color, ByVal gradientFactor As Short, ByVal fAngle As Single) As LinearGradientBrush
        Dim brush As LinearGradientBrush = Nothing
        Try
            ' The factor is negated here, so the start colour is derived in the opposite direction
            ' from the other factories, and the gradient runs from that derived colour to
            ' colorMain.
            Dim color2 As Color = ColorUtil.GetDarkColor(colorMain, -gradientFactor)
            brush = New LinearGradientBrush(rect, color2, colorMain, fAngle)
            ' With focus 0.7, pure colorMain sits 70% of the way along the gradient and the colour
            ' falls off towards color2 at both ends; on a span of 100 units, for example, the peak
            ' is at 70.
            brush.SetSigmaBellShape(0.7F)
        Catch e As System.Exception
            ' Unlike the other factories, a failure is rethrown wrapped in ApplicationException,
            ' with the original as the inner exception, so callers get no Nothing to test.
            Throw New ApplicationException("Failed to get linear gradient brush", e)
        End Try
        Return brush

    End Function

    ''' <summary>
    ''' Builds a path gradient over the polygon given by points, with colorMain at its centre. The
    ''' surround colours are left as the new brush has them, and a failure is traced and returns
    ''' Nothing.
    ''' </summary>
    Friend Shared Function GetPathGradientBrush(ByVal points() As PointF, ByVal colorMain As Color, ByVal gradientFactor As Short, ByVal mode As LinearGradientMode) As PathGradientBrush
        Dim color2 As Color
        Dim brush As PathGradientBrush = Nothing
        Try
            color2 = ColorUtil.GetDarkColor(colorMain, gradientFactor)
            brush = New PathGradientBrush(points)
            brush.CenterColor = colorMain

        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush
    End Function

    ''' <summary>
    ''' The two-colour overloads put color1 on the starting edge and color2 on the ending edge for
    ''' the given mode, with no derived colour.
    ''' </summary>
    Friend Shared Function GetLinearGradientBrush(ByVal rect As Rectangle, ByVal color1 As Color, ByVal color2 As Color, ByVal mode As LinearGradientMode) As LinearGradientBrush
        Dim brush As LinearGradientBrush = Nothing
        Try
            brush = New LinearGradientBrush(rect, color1, color2, mode)
        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush
    End Function

    Public Shared Function GetLinearGradientBrush(ByVal rect As RectangleF, ByVal color1 As Color, ByVal color2 As Color, ByVal mode As LinearGradientMode) As LinearGradientBrush
        Dim brush As LinearGradientBrush = Nothing
        Try
            brush = New LinearGradientBrush(rect, color1, color2, mode)
        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush
    End Function

    ''' <summary>
    ''' Builds an ellipse path inscribed in rect and centres the gradient on the rectangle's
    ''' midpoint; failures are traced and give Nothing.
    ''' </summary>
    Friend Shared Function GetCircularGradientBrush(ByVal rect As Rectangle, ByVal color1 As Color, ByVal color2 As Color, ByVal type As CGradientType) As PathGradientBrush
        Dim brush As PathGradientBrush = Nothing
        Dim path As GraphicsPath = Nothing
        Dim pointCenter As PointF
        Dim colors() As Color
        Try
            pointCenter = New PointF
            path = New GraphicsPath
            path.AddEllipse(rect.X, rect.Y, rect.Width, rect.Height)

            ' Dividing by a Single keeps half units; rect (10, 20, 101, 50), for example, gives
            ' the centre (60.5, 45).
            pointCenter.X = rect.X + rect.Width / 2.0!
            pointCenter.Y = rect.Y + rect.Height / 2.0!


            brush = New PathGradientBrush(path)
            brush.CenterPoint = pointCenter

            ' INSIDE_OUT puts color1 at the centre and color2 on the edge, and OUTSIDE_IN swaps
            ' them. A one-element SurroundColors array applies that single colour all around the
            ' ellipse boundary. Any other type sets neither colour.
            Select Case type
                Case CGradientType.INSIDE_OUT
                    brush.CenterColor = color1
                    colors = New Color(0) {}
                    colors(0) = color2
                    brush.SurroundColors = colors
                Case CGradientType.OUTSIDE_IN
                    brush.CenterColor = color2
                    colors = New Color(0) {}
                    colors(0) = color1
                    brush.SurroundColors = colors
            End Select

        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush

    End Function

    ''' <summary>
    ''' RectangleF version of the overload above, with the same centre calculation and the same
    ''' colour cases.
    ''' </summary>
    Friend Shared Function GetCircularGradientBrush(ByVal rect As RectangleF, ByVal color1 As Color, ByVal color2 As Color, ByVal type As CGradientType) As PathGradientBrush
        Dim brush As PathGradientBrush = Nothing
        Dim path As GraphicsPath = Nothing
        Dim pointCenter As PointF
        Dim colors() As Color
        Try
            pointCenter = New PointF
            path = New GraphicsPath
            path.AddEllipse(rect.X, rect.Y, rect.Width, rect.Height)

            pointCenter.X = rect.X + rect.Width / 2.0!
            pointCenter.Y = rect.Y + rect.Height / 2.0!


            brush = New PathGradientBrush(path)
            brush.CenterPoint = pointCenter

            Select Case type
                Case CGradientType.INSIDE_OUT
                    brush.CenterColor = color1
                    colors = New Color(0) {}
                    colors(0) = color2
                    brush.SurroundColors = colors
                Case CGradientType.OUTSIDE_IN
                    brush.CenterColor = color2
                    colors = New Color(0) {}
                    colors(0) = color1
                    brush.SurroundColors = colors
            End Select

        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return Nothing
        End Try
        Return brush

    End Function

    ''' <summary>
    ''' Derives the second colour with ColorUtil.GetDarkColor and hands both colours to the
    ''' two-colour overload, so for INSIDE_OUT the given colour becomes the centre colour.
    ''' GetDarkColor runs outside any Try block, so its exceptions reach the caller.
    ''' </summary>
    Public Shared Function GetCircularGradientBrush(ByVal rect As Rectangle, ByVal color As Color, ByVal gradFactor As Short, ByVal type As CGradientType) As PathGradientBrush
        Dim color2 As Color = ColorUtil.GetDarkColor(color, gradFactor)
        Return GetCircularGradientBrush(rect, color, color2, type)
    End Function

    Public Shared Function GetCircularGradientBrush(ByVal rect As RectangleF, ByVal color As Color, ByVal gradFactor As Short, ByVal type As CGradientType) As PathGradientBrush
        Dim color2 As Color = ColorUtil.GetDarkColor(color, gradFactor)
        Return GetCircularGradientBrush(rect, color, color2, type)
    End Function

    ''' <summary>
    ''' Fills an axis-aligned rectangle that starts at (iLeftX, iLeftY), using either a horizontal
    ''' gradient or a solid brush, and returns True on success or False if drawing throws. It is an
    ''' instance method, so callers need a DrawingUtil object.
    ''' </summary>
    Public Function DrawBar(ByVal obGraphics As Graphics, ByVal iLeftX As Integer, ByVal iLeftY As Integer _
    , ByVal iWidth As Single, ByVal iHeight As Single, ByVal dThickness As Double, ByVal faceColor As Color _
    , ByVal gradient As Short, ByVal bGradientColor As Boolean) As Boolean

        Dim brush As Brush = Nothing
        Dim pts() As PointF = Nothing
        Try
            If bGradientColor Then
                ' Get the gradient brush
                Dim rectFace As Rectangle = New Rectangle
                rectFace.X = iLeftX
                rectFace.Y = iLeftY
                rectFace.Width = CInt(Fix(iWidth))
                rectFace.Height = CInt(Fix(iHeight))
                brush = GetLinearGradientBrush(rectFace, faceColor, gradient, LinearGradientMode.Horizontal)
            Else
                brush = New SolidBrush(faceColor)
            End If
            ' Draw the face polygon with this brush
            pts = New PointF(3) {}
            pts(0).X = iLeftX
            pts(0).Y = iLeftY
            pts(1).X = pts(0).X + iWidth
            pts(1).Y = pts(0).Y
            pts(2).X = pts(1).X
            pts(2).Y = pts(1).Y + iHeight
            pts(3).X = pts(2).X - iWidth
            pts(3).Y = pts(2).Y
            Trace.WriteLine(String.Concat(pts(0), ",", pts(1), ",", pts(2), ",", pts(3)))
            ' If GetLinearGradientBrush returned Nothing, FillPolygon throws here, and the catch
            ' turns that into a False result.
            obGraphics.FillPolygon(brush, pts)

        Catch e As System.Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Return False
        Finally
            ' Runs on both success and failure. The brush was created in this method, so it is
            ' disposed here as well.
            If (brush Is Nothing = False) Then
                brush.Dispose()
            End If
            brush = Nothing
        End Try
        Return True

    End Function

    Public Shared Sub DrawRectangle(ByVal obGraphics As Graphics, ByVal obPen As Pen, ByVal rect As RectangleF)
        obGraphics.DrawRectangle(obPen, rect.X, rect.Y, rect.Width, rect.Height)
    End Sub

    ''' <summary>
    ''' Rejects a Nothing or empty path before touching the file system. The whole image is loaded
    ''' only to read its pixel width and height, and any load error is traced and then rethrown to
    ''' the caller.
    ''' </summary>
    Public Shared Function GetImageSize(ByVal strImgFile As String) As SizeF
        If strImgFile Is Nothing OrElse strImgFile.Length = 0 Then
            Throw New ArgumentNullException("ImageFilePath", "No file path supplie for image")
        End If
        Dim szImage As SizeF

        Try
            Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(strImgFile)
            szImage = New SizeF(img.Width, img.Height)
        Catch e As Exception
            System.Diagnostics.Trace.WriteLine(e.Message)
            Throw e
        End Try

        Return szImage
    End Function

    ''' <summary>
    ''' Dispatches on the marker type, and a type with no Case here draws nothing. bVertical is
    ''' passed through and decides which part of the marker sits on pt.
    ''' </summary>
    Public Shared Sub DrawMarker(ByVal g As Graphics, ByVal type As MARKER_TYPE, ByVal pt As PointF, ByVal sSize As Single, ByVal clr As Color, ByVal bVertical As Boolean)
        Select Case type

            Case MARKER_TYPE.SQUARE
                DrawSquareMarker(g, pt, sSize, clr, bVertical)
            Case MARKER_TYPE.DISC
                DrawDiscMarker(g, pt, sSize, clr, bVertical)
            Case MARKER_TYPE.CIRCLE
                DrawCircleMarker(g, pt, sSize, clr, bVertical)
            Case MARKER_TYPE.DIAMOND
                DrawDiamondMarker(g, pt, sSize, clr, bVertical)

        End Select
    End Sub

    ''' <summary>
    ''' Draw a Square Marker .
    ''' </summary>
    Public Shared Sub DrawSquareMarker(ByVal g As Graphics, ByVal pt As PointF, ByVal sSize As Single, ByVal clr As Color, ByVal bVertical As Boolean)
        ' When vertical, pt becomes the bottom-centre of the square; otherwise pt is the middle of
        ' its left edge. For pt (10, 20) and size 6, vertical gives a square from (7, 14) to (13,
        ' 20), and horizontal gives one from (10, 17) to (16, 23).
        If bVertical Then
            pt.X -= sSize / 2.0!
            pt.Y -= sSize
        Else
            pt.Y -= sSize / 2.0!
        End If
        Dim rect As RectangleF = New RectangleF(pt, New SizeF(sSize, sSize))

        Using brush As Brush = New SolidBrush(clr)
            g.FillRectangle(brush, rect)
        End Using
    End Sub

    ''' <summary>
    ''' Uses the same anchoring as DrawSquareMarker and fills the ellipse inscribed in that square.
    ''' </summary>
    Public Shared Sub DrawDiscMarker(ByVal g As Graphics, ByVal pt As PointF, ByVal sSize As Single, ByVal clr As Color, ByVal bVertical As Boolean)
        If bVertical Then
            pt.X -= sSize / 2.0!
            pt.Y -= sSize
        Else
            pt.Y -= sSize / 2.0!
        End If
        Dim rect As RectangleF = New RectangleF(pt, New SizeF(sSize, sSize))
		Using brush As Brush = New SolidBrush(clr)
			g.FillEllipse(brush, rect)
		End Using
    End Sub

    ''' <summary>
    ''' Uses the same anchoring again but only outlines the circle, with a default one-unit pen.
    ''' </summary>
    Public Shared Sub DrawCircleMarker(ByVal g As Graphics, ByVal pt As PointF, ByVal sSize As Single, ByVal clr As Color, ByVal bVertical As Boolean)
        If bVertical Then
            pt.X -= sSize / 2.0!
		    pt.Y -= sSize
	    Else
		    pt.Y -= sSize / 2.0!
        End If
        Dim rect As RectangleF = New RectangleF(pt, New SizeF(sSize, sSize))
        Using pen As Pen = New Pen(clr)
            g.DrawEllipse(pen, rect)
        End Using
    End Sub

    Public Shared Sub DrawDiamondMarker(ByVal g As Graphics, ByVal pt As PointF, ByVal sSize As Single, ByVal clr As Color, ByVal bVertical As Boolean)
        ' Cos and Sin of 45 degrees are equal (about 0.7071), so both offsets are about 0.707
        ' times sSize and each side of the diamond is sSize long.
        Dim sqrt4 As Single = sSize * CSng(System.Math.Cos(System.Math.PI / 4))
        Dim sqrt4Or3 As Single = sSize * CSng(System.Math.Sin(System.Math.PI / 4))
        Dim pts(3) As PointF
        pts(0).X = pt.X
        pts(0).Y = pt.Y

        ' When vertical, pt is the bottom tip and the diamond rises above it; size 10 gives (x,
        ' y), (x+7.07, y-7.07), (x, y-14.14) and (x-7.07, y-7.07). Otherwise pt is the left tip
        ' and the diamond extends right as far as x+14.14.
        If bVertical Then
            pts(1).X = pts(0).X + sqrt4
            pts(1).Y = pts(0).Y - sqrt4Or3
            pts(2).X = pts(0).X
            pts(2).Y = pts(1).Y - sqrt4Or3
            pts(3).X = pts(2).X - sqrt4
            pts(3).Y = pts(1).Y
        Else
            pts(1).X = pts(0).X + sqrt4Or3
            pts(1).Y = pts(0).Y + sqrt4

            pts(2).X = pts(1).X + sqrt4Or3
            pts(2).Y = pts(0).Y

            pts(3).X = pts(1).X
            pts(3).Y = pts(2).Y - sqrt4
     	End If
        Using brush As Brush = New SolidBrush(clr)
            g.FillPolygon(brush, pts)
        End Using
    End Sub

    Public Shared Sub DrawStarMarker(ByVal g As Graphics, ByVal pt As PointF, ByVal sSize As Single, ByVal clr As Color, ByVal bVertical As Boolean)
        Throw New NotImplementedException("DrawStarMarker - Method not implemented yet")
    End Sub

    ''' <summary>
    ''' Unlike the markers, pt here is the top-left corner of the circle's bounding square;
    ''' DrawCircle below uses the same convention.
    ''' </summary>
    Public Shared Sub FillCircle(ByVal g As Graphics, ByVal pt As PointF, ByVal size As Single, ByVal clr As Color)
        Using brush As SolidBrush = New SolidBrush(clr)
            g.FillEllipse(brush, pt.X, pt.Y, size, size)
        End Using
    End Sub

    Public Shared Sub DrawCircle(ByVal g As Graphics, ByVal pt As PointF, ByVal size As Single, ByVal clr As Color)
        Using pen As Pen = New Pen(clr)
            g.DrawEllipse(pen, pt.X, pt.Y, size, size)
        End Using
    End Sub

    ''' <summary>
    ''' Returns early for Nothing or empty text. Two passes at alpha 153 (60% of 255) give an
    ''' embossed look: a copy in obColor shifted one unit right and down, then a white copy at the
    ''' exact rectangle drawn over it, so the white text lies on top of its shadow.
    ''' </summary>
    Public Shared Sub DrawWatermarkText(ByVal obGraphics As Graphics, ByVal strText As String, ByVal obFont As Font, ByVal obColor As Color, ByVal obDestRect As RectangleF)
        If strText Is Nothing OrElse String.Empty = strText Then Return
        Dim strFmt As StringFormat = New StringFormat
        strFmt.Alignment = StringAlignment.Center
        ' Draw the gray text
        Dim grayBrush As SolidBrush = New SolidBrush(Color.FromArgb(153, obColor))
        Using grayBrush

            obGraphics.DrawString(strText, obFont, grayBrush, New RectangleF(obDestRect.X + 1.0!, obDestRect.Y + 1.0!, obDestRect.Width, obDestRect.Height), strFmt)
        End Using


        ' Draw the white text offset a little to emboss
        Dim whiteBrush As SolidBrush = New SolidBrush(Color.FromArgb(153, 255, 255, 255))
        Using whiteBrush
            obGraphics.DrawString(strText, obFont, whiteBrush, obDestRect, strFmt)
        End Using

    End Sub

    ''' <summary>
    ''' Two adjustments apply to the bitmap. Pixels exactly equal to bgColor are remapped to fully
    ''' transparent, and the colour matrix keeps red, green and blue unchanged while scaling alpha
    ''' by 0.3, so an opaque pixel is drawn at 30% opacity.
    ''' </summary>
    Public Shared Sub DrawWatermarkImage(ByVal obGraphics As Graphics, ByVal obImageToDraw As System.Drawing.Image, ByVal bgColor As Color, ByVal obDestRect As RectangleF)
        Dim obImgAttribute As ImageAttributes = New ImageAttributes()
        Dim obOldClrMap As ColorMap = New ColorMap
        obOldClrMap.OldColor = bgColor
        obOldClrMap.NewColor = Color.FromArgb(0, 0, 0, 0)
        Dim clrMapList() As ColorMap = New ColorMap(0) {}
        clrMapList(0) = obOldClrMap

        obImgAttribute.SetRemapTable(clrMapList, ColorAdjustType.Bitmap)
        ' Set the color matrix that matches the watermark color in, and 
        ' sets the alpha values for the background and watermark.
        Dim obClrMatrixElems(4)() As Single
        obClrMatrixElems(0) = New Single(4) {1, 0, 0, 0, 0}
        obClrMatrixElems(1) = New Single(4) {0, 1, 0, 0, 0}
        obClrMatrixElems(2) = New Single(4) {0, 0, 1, 0, 0}
        obClrMatrixElems(3) = New Single(4) {0, 0, 0, 0.3F, 0}
        obClrMatrixElems(4) = New Single(4) {0, 0, 0, 0, 1}

        Dim obColorMatrix As ColorMatrix = New ColorMatrix(obClrMatrixElems)

        obImgAttribute.SetColorMatrix(obColorMatrix, ColorMatrixFlag.Default, ColorAdjustType.Bitmap)

        ' This DrawImage overload takes an integer Rectangle destination, which is why RectUtil
        ' converts the bounds, and the whole source image is scaled into it.
        obGraphics.DrawImage(obImageToDraw, RectUtil.ConvertToRectangle(obDestRect), 0, 0, obImageToDraw.Width, obImageToDraw.Height, GraphicsUnit.Pixel, obImgAttribute)

    End Sub

    ''' <summary>
    ''' Shrinks the destination only along a dimension where the image is smaller, and centres the
    ''' image along that dimension. Where the image is larger, the full destination size is kept, so
    ''' the image is scaled down there without keeping its aspect ratio. Dest 200 by 100 with an 80
    ''' by 120 image, for example, gives an 80 by 100 area starting 60 units in from the left.
    ''' </summary>
    Public Shared Sub DrawImageInCenter(ByVal obGraphics As Graphics, ByVal obImgeToDraw As System.Drawing.Image, ByVal obDestRect As RectangleF)
        Dim left As Single = obDestRect.Left
        Dim top As Single = obDestRect.Top
        Dim width As Single = obDestRect.Width
        Dim height As Single = obDestRect.Height

        ' if image is of less width 
        If obImgeToDraw.Width < obDestRect.Width Then
            ' Only expand the width in that case
            width = obImgeToDraw.Width

            ' Center our image
            left += (obDestRect.Width - obImgeToDraw.Width) / 2
        End If

        ' if image is of less height 
        If obImgeToDraw.Height < obDestRect.Height Then
            ' Only expand the height in that case
            height = obImgeToDraw.Height

            ' Center our image
            top += (obDestRect.Height - obImgeToDraw.Height) / 2
        End If

        Try
            ' Drawing errors are traced and swallowed, so the caller sees no failure.
            obGraphics.DrawImage(obImgeToDraw, New RectangleF(left, top, width, height), New RectangleF(0, 0, obImgeToDraw.Width, obImgeToDraw.Height), GraphicsUnit.Pixel)
        Catch e As Exception
            Trace.WriteLine(e.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Scales the whole image to fill obDestRect exactly, ignoring aspect ratio; drawing errors are
    ''' traced and swallowed.
    ''' </summary>
    Public Shared Sub DrawImageStretchedInContainer(ByVal obGraphics As Graphics, ByVal obImgeToDraw As System.Drawing.Image, ByVal obDestRect As RectangleF)
        Try
            obGraphics.DrawImage(obImgeToDraw, obDestRect, New RectangleF(0, 0, obImgeToDraw.Width, obImgeToDraw.Height), GraphicsUnit.Pixel)
        Catch e As Exception
            Trace.WriteLine(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tiles the image at its own pixel size from the top-left of obDestRect, using enough columns
    ''' and rows to cover it. Dest 250 by 120 with a 100 by 50 image, for example, gives
    ''' Ceiling(2.5) = 3 columns and Ceiling(2.4) = 3 rows, so nine tiles. The last tiles reach 300
    ''' and 150 and are cut only by whatever clip the Graphics has.
    ''' </summary>
    Public Shared Sub DrawTitledImageInContainer(ByVal obGraphics As Graphics, ByVal obImgeToDraw As System.Drawing.Image, ByVal obDestRect As RectangleF)
        Dim iColumn As UInteger = 0
        Dim iRow As UInteger = 0
        Dim iTempBox As Single = obDestRect.Width / obImgeToDraw.Width
        iColumn = CUInt(System.Math.Ceiling(iTempBox))
        iTempBox = obDestRect.Height / obImgeToDraw.Height
        iRow = CUInt(System.Math.Ceiling(iTempBox))
        Dim srcRect As New RectangleF(0, 0, obImgeToDraw.Width, obImgeToDraw.Height)
        Dim destRect As New RectangleF(0, 0, obImgeToDraw.Width, obImgeToDraw.Height)
        Dim iX As Single
        Dim iY As Single
        Dim c As UInteger = 0
        While c < iColumn
            iX = obDestRect.Left + (c * obImgeToDraw.Width)
            Dim r As UInteger = 0
            While r < iRow
                iY = obDestRect.Top + (r * obImgeToDraw.Height)
                destRect.X = iX
                destRect.Y = iY
                Try
                    obGraphics.DrawImage(obImgeToDraw, destRect, srcRect, GraphicsUnit.Pixel)
                Catch e As Exception
                    ' A tile that fails is traced and the loops carry on with the next tile.
                    Trace.WriteLine(e.Message)
                End Try
                r += 1UI
            End While
            c += 1UI
        End While

    End Sub

    ''' <summary>
    ''' Draws the diagonal ticker text
    ''' </summary>
    ''' <param name="obGraphics">The Graphics object on which the text is to be drawn</param>
    ''' <param name="strText">String to be drawn</param>
    ''' <param name="pt">Point at which the text is drawn</param>
    ''' <param name="font">Font for rendering String</param>
    ''' <param name="color">Color for rendering String</param>
    ''' <param name="bClockwise">Specifies whether to draw the text clockwise or counter clockwise</param>
    Friend Shared Sub DrawDiagonalTickerText(ByVal obGraphics As Graphics, ByVal strText As String, ByVal pt As PointF, ByVal font As Font, ByVal color As Color, ByVal bClockwise As Boolean)
        ' The container saves the Graphics state, so EndContainer in Finally undoes the
        ' translation, rotation and TextRenderingHint set below even if drawing throws. Exceptions
        ' are not caught here and reach the caller.
        Dim gContainer As GraphicsContainer = Nothing
        Try
            Dim obSize As SizeF = obGraphics.MeasureString(strText, font)
            gContainer = obGraphics.BeginContainer()
            obGraphics.TranslateTransform(pt.X, pt.Y)
            ' Positive angles turn clockwise on screen, and -225 degrees gives the same
            ' orientation as 135 degrees clockwise, so the two cases slant the text in different
            ' directions from pt.
            If bClockwise Then
                obGraphics.RotateTransform(45)
            Else
                obGraphics.RotateTransform(-225)
            End If
            obGraphics.TextRenderingHint = TextRenderingHint.AntiAlias
            Using sb As New SolidBrush(color)
                ' The text is drawn in the rotated frame, so (-3, 0) starts it 3 units back along
                ' its own baseline from pt.
                obGraphics.DrawString(strText, font, sb, New Point(-3, 0))
            End Using

        Finally
            If (gContainer Is Nothing = False) Then
                obGraphics.EndContainer(gContainer)
            End If
        End Try

    End Sub

End Class

End Namespace
