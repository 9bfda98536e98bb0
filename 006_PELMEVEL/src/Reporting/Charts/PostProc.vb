Namespace Reporting.Charts

    ''' <summary>
    ''' Stamps a red demo text centred on a chart image. The font is grown until the text fills a
    ''' box scaled from the image size by DemoWidthFactor and DemoHeightFactor.
    ''' </summary>
    Friend NotInheritable Class PostProc

        Private DemoWidthFactor, DemoHeightFactor As Single
        Private DemoTextImprint, DemoFontFamily As String

        Private m_obSrcImage As System.Drawing.Image
        Private m_fSrcWidth As Single
        Private m_fSrcHeight As Single

        ''' <summary>
        '''     Renders the demo text that will be superimposed on the source image.
        ''' </summary>
        ''' <param name="g">The Graphics object on which the image is to be rendered</param>
        ''' <param name="fSrcWidth">	The width of the source image.</param>
        ''' <param name="fSrcHeight">	The height of the source image.</param>
        Public Sub GetDemoImage(ByRef g As Graphics, _
                                ByVal fSrcWidth As Single, _
                                ByVal fSrcHeight As Single)

            If (g Is Nothing) Then
                Throw New ArgumentException("Invalid source image", "Image")
            End If

            Dim fDemoWidth As Single
            Dim fDemoHeight As Single
            Dim fDemoX As Single = 0
            Dim fDemoY As Single = 0

            ' These fields must be set before CalculateDemoTextLocation runs, because it centres
            ' against them rather than against its arguments.
            m_fSrcWidth = fSrcWidth
            m_fSrcHeight = fSrcHeight

            fDemoWidth = m_fSrcWidth
            fDemoHeight = m_fSrcHeight
            ' The box is the source size times the factors: 400 x 300 with factors 0.5 and 0.2
            ' gives 200 x 60.
            CalculateDemoDimensions(fDemoWidth, fDemoHeight)

            ' Centring uses the scaled size, so it must follow CalculateDemoDimensions. For the
            ' example above the box starts at (100, 120).
            CalculateDemoTextLocation(fDemoWidth, fDemoHeight, fDemoX, fDemoY)
            Dim rectfDemo As New RectangleF(fDemoX, fDemoY, _
                                            fDemoWidth, fDemoHeight)
            Dim nCount As Integer = DemoTextImprint.Length

            Dim fDemoFontSize As Single = CalculateFontSize(g, fDemoWidth, fDemoHeight)
            Dim fntDemo As New Drawing.Font(DemoFontFamily, fDemoFontSize, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim strFormat As New StringFormat
            strFormat.Alignment = StringAlignment.Center


            Using solidBrush As New SolidBrush(Color.Red)
                g.DrawString(DemoTextImprint, fntDemo, solidBrush, _
                             rectfDemo, strFormat)
            End Using
        End Sub

        ''' <summary>
        '''     Renders the demo text that will be superimposed on the source image.
        ''' </summary>
        ''' <param name="obSrcImage">A copy of the chart image for which demo is to be generated.</param>
        Public Sub GetDemoImage(ByRef obSrcImage As System.Drawing.Image)
            If (obSrcImage Is Nothing) Then
                Throw New ArgumentException("Invalid source image", "Image")
            End If

            m_obSrcImage = obSrcImage

            Dim fDemoWidth As Single
            Dim fDemoHeight As Single
            Dim fDemoX As Single = 0
            Dim fDemoY As Single = 0

            m_fSrcWidth = obSrcImage.Width
            m_fSrcHeight = obSrcImage.Height

            fDemoWidth = obSrcImage.Width
            fDemoHeight = obSrcImage.Height
            CalculateDemoDimensions(fDemoWidth, fDemoHeight)

            CalculateDemoTextLocation(fDemoWidth, fDemoHeight, _
                                      fDemoX, fDemoY)
            Dim rectfDemo As New RectangleF(fDemoX, fDemoY, _
                                            fDemoWidth, fDemoHeight)

            'Graphics object for performing drawing ops
            Dim g As Graphics = Graphics.FromImage(obSrcImage)

            Dim nCount As Integer = DemoTextImprint.Length

            Dim fDemoFontSize As Single = CalculateFontSize(g, fDemoWidth, fDemoHeight)
            Dim fntDemo As New Drawing.Font(DemoFontFamily, fDemoFontSize, FontStyle.Regular, GraphicsUnit.Pixel)
            Dim strFormat As New StringFormat
            strFormat.Alignment = StringAlignment.Center

            Using solidBrush As New SolidBrush(Color.Red)
                g.DrawString(DemoTextImprint, fntDemo, _
                             solidBrush, rectfDemo, strFormat)
            End Using

        End Sub

        ''' <summary>
        '''     Calculates the size of the demo image based on the size of the image on which
        '''     it is to be superimposed
        ''' </summary>
        ''' <param name="fWidth">Width of the demo image</param>
        ''' <param name="fHeight">Height of the demo image</param>
        Private Sub CalculateDemoDimensions(ByRef fWidth As Single, ByRef fHeight As Single)
            fWidth = fWidth * DemoWidthFactor
            fHeight = fHeight * DemoHeightFactor
        End Sub

        ''' <summary>
        '''     Calculates the location of the demo image based on the size of the image on which
        '''     it is to be superimposed
        ''' </summary>
        ''' <param name="fWidth">Width of the demo image</param>
        ''' <param name="fHeight">Height of the demo image</param>
        ''' <param name="x">x - coordinate of the demo image</param>
        ''' <param name="y">y - coordinate of the demo image</param>
        Private Sub CalculateDemoTextLocation(ByVal fWidth As Single, ByVal fHeight As Single, _
                                              ByRef x As Single, ByRef y As Single)

            x = (m_fSrcWidth - fWidth) / 2
            y = (m_fSrcHeight - fHeight) / 2

        End Sub

        ''' <summary>
        '''     Calculates the font size of the demo image.
        ''' </summary>
        ''' <param name="g">The Graphics object on which the image is to be rendered</param>
        ''' <param name="fFitToWidth">Expected width of the render area.</param>
        ''' <param name="fFitToHeight">Expected height of the render area.</param>
        ''' <returns>Returns the font size for the demo image.</returns>
        Private Function CalculateFontSize(ByVal g As Graphics, _
                                           ByVal fFitToWidth As Single, _
                                           ByVal fFitToHeight As Single) _
                                          As Single

            ' Sizes are tried in 2-pixel steps from 2. Measuring and drawing both use pixel fonts,
            ' so the measured size matches the drawn one.
            Dim nTestFontSize As Single = 2

            Dim szfDemo As SizeF
            Dim szfFitTo As New SizeF(fFitToWidth, fFitToHeight)

            Dim strLegend As String = DemoTextImprint
            Dim nCount As Integer = strLegend.Length
            Dim strFormat As New StringFormat
            strFormat.Alignment = StringAlignment.Center

            While (True)
                Dim fntDemo As Drawing.Font

                fntDemo = New Font(DemoFontFamily, _
                                   nTestFontSize, FontStyle.Regular, GraphicsUnit.Pixel)
                szfDemo = g.MeasureString(strLegend, fntDemo, szfFitTo, strFormat)

                ' The loop stops at the first size whose text reaches the box in either direction,
                ' so the result can be one step larger than what fits inside. Text is measured
                ' within the box, so long text wraps and grows in height. A zero or negative box
                ' ends the loop at size 2.
                If (szfDemo.Width >= fFitToWidth OrElse _
                   szfDemo.Height >= fFitToHeight) Then
                    Exit While
                End If

                nTestFontSize += 2
            End While

            Return (nTestFontSize)
        End Function

    End Class
End Namespace
