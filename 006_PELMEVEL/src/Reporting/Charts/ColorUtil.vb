Imports System.Drawing.Drawing2D
Imports System.Collections.Specialized

Namespace Reporting.Charts
''' <summary>
''' This Utility class provides various color related methods and functions.
''' </summary>
Public Class ColorUtil

    ''' <summary>
    ''' Generates random colors and stores them in the ArrayList parameter.
    ''' </summary>
    ''' <param name="nSize">Number of random colors to be generated.</param>
    ''' <param name="arrColors">An ArrayList that will contain the random colors generated.</param>
    ''' <returns>True if color generation is successful; false otherwise</returns>
    Public Shared Function GenerateRandomColors(ByVal nSize As Integer, ByRef arrColors As ArrayList) As Boolean
        ' arrColors is reset first, so the caller never keeps its old list. After a failure it
        ' holds the colors made before the error, and the function returns False.
        arrColors = Nothing
        Dim ranGen As New Random
        Try
            arrColors = New ArrayList
            For nIndex As Integer = 0 To nSize - 1
                ' Random.Next(255) yields 0 to 254, so no component is ever 255. Each color is
                ' fully opaque. When nSize is zero or negative, the list is empty and the result
                ' is True.
                arrColors.Add(Color.FromArgb(ranGen.Next(255), ranGen.Next(255), ranGen.Next(255)))
            Next
        Catch exp As Exception
            Trace.Write(exp.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Generates random colors and adds them to the ColorCollection argument.
    ''' </summary>
    ''' <param name="nSize">Number of random colors to be generated.</param>
    ''' <param name="arrColors">An ColorCollection object that will contain the random colors generated.</param>
    Public Shared Sub GenerateRandomColors(ByVal nSize As Integer, ByRef arrColors As ColorCollection)
        ' Unlike the ArrayList overload, this one reports failure by throwing. The original
        ' exception is kept as the inner exception.
        arrColors = Nothing
        Dim ranGen As New Random
        Try
            arrColors = New ColorCollection
            For nIndex As Integer = 0 To nSize - 1
                Dim clr As New DalmerenColor
                clr.Color = Color.FromArgb(ranGen.Next(255), ranGen.Next(255), ranGen.Next(255))
                arrColors.Add(clr)
            Next
        Catch exp As Exception
            Trace.Write(exp.Message)
            Throw New Exception(exp.Message, exp)
        End Try
    End Sub

    ''' <summary>
    ''' Returns a color darker than the base color.
    ''' </summary>
    ''' <param name="srcColor">The color to be darkend.</param>
    ''' <param name="nFactor">Darkening factor. Higher the factor, darker the returning color.</param>
    ''' <returns>Returns the darker color.</returns>
    Public Shared Function GetDarkColor(ByVal srcColor As Color, ByVal nFactor As Integer) As Color
        Try
            ' Each component is shifted by nFactor and clamped to 0..255, so only a negative
            ' factor darkens. For example, R=200 with -50 gives 150, while +50 gives 250. The
            ' source alpha is dropped and the result is opaque.
            Dim nRed As Integer = DarkenColor(srcColor.R, nFactor)
            Dim nGreen As Integer = DarkenColor(srcColor.G, nFactor)
            Dim nBlue As Integer = DarkenColor(srcColor.B, nFactor)
            Return Color.FromArgb(nRed, nGreen, nBlue)
        Catch exp As Exception
            Trace.WriteLine(exp.Message)
            Return Color.Black
        End Try
    End Function

    ''' <summary>
    ''' Gets a completely opaque color that corresponds to the color passed.
    ''' </summary>
    ''' <param name="srcColor">The color into which opacity is to be added.</param>
    ''' <returns>Returns an opaque color that corresponds to srcColor parameter.</returns>
    Public Shared Function GetOpaqueColor(ByVal srcColor As Color) As Color
        Try
            Return Color.FromArgb(255, srcColor.R, srcColor.G, srcColor.B)
        Catch exp As Exception
            Trace.WriteLine(exp.Message)
            Return srcColor
        End Try
    End Function

    ''' <summary>
    ''' Gets a completely transparent color that corresponds to the color passed.
    ''' </summary>
    ''' <param name="srcColor">The color into which transparency is to be added.</param>
    ''' <returns>Returns a transparent color that corresponds to the color passed.</returns>
    Public Shared Function GetTransparentColor(ByVal srcColor As Color) As Color
        Try
            Return Color.FromArgb(0, srcColor.R, srcColor.G, srcColor.B)
        Catch exp As Exception
            Trace.WriteLine(exp.Message)
            Return srcColor
        End Try
    End Function

    ''' <summary>
    ''' Gets a translucent color that corresponds to the color passed.
    ''' </summary>
    ''' <param name="srcColor">The color into which transparency is to be added.</param>
    ''' <param name="sAlpha">Alpha level. 0 being totally transparent and 255 being totally opaque.</param>
    ''' <returns>Returns a translucent color that corresponds to the color passed.</returns>
    Public Shared Function GetTransparentColor(ByVal srcColor As Color, ByVal sAlpha As Short) As Color
        Try
            ' Color.FromArgb throws ArgumentException for an alpha outside 0..255, and that case
            ' returns srcColor unchanged.
            Return Color.FromArgb(sAlpha, srcColor.R, srcColor.G, srcColor.B)
        Catch exp As Exception
            Trace.WriteLine(exp.Message)
            Return srcColor
        End Try
    End Function

    ''' <summary>
    ''' Darkens a color component.
    ''' </summary>
    ''' <param name="val">Color byte value to be darkened.</param>
    ''' <param name="nFactor">Factor by which color is to be darkened.</param>
    ''' <returns>Returns the darkened color.</returns>
    Public Shared Function DarkenColor(ByVal val As Byte, ByVal nFactor As Integer) As Integer
        ' Byte plus Integer widens to Integer, so the sum can leave 0..255 before clamping. For
        ' example, 10 + (-30) = -20 becomes 0.
        Dim nColor As Integer = val + nFactor
        If nColor < 0 Then
            nColor = 0
        ElseIf nColor > 255 Then
            nColor = 255
        End If
        Return nColor
    End Function

    ''' <summary>
    ''' Given a color name, this function returns corresponding color value.
    ''' Call ColorUtil.GenerateColorValues to generate an array of colors from an array of color names.
    ''' </summary>
    ''' <param name="colorName">Explicit color name</param>
    ''' <returns>Color value corresponding to the name.</returns>
    Public Shared Function GetColorValue(ByVal colorName As String) As Color
        If Nothing Is colorName OrElse colorName.Length = 0 Then
            Throw New ArgumentException("Invalid color name specified", "colorName")
        End If
        ' Color.FromName does not throw for an unknown name; it returns an unknown, fully
        ' transparent color. So only a Nothing or empty name raises an error here.
        Return Color.FromName(colorName)
    End Function

    ''' <summary>
    ''' Generates color values as an ArrayList given color names.
    ''' </summary>
    ''' <param name="strColorNames">A StringCollection containing color names (e.g. blue, red, yellow etc.)</param>
    ''' <param name="arrColors">An ArrayList after calling this function will contain color values corresponding to strings in the StringCollection.</param>
    Public Shared Sub GenerateColorValues(ByVal strColorNames As StringCollection, ByRef arrColors As ArrayList)
        Dim nCount As Integer = 0
        arrColors = Nothing
        Try
            ' A Nothing collection fails here and is rethrown, the same as an empty one.
            nCount = strColorNames.Count
            If nCount = 0 Then
                Throw New ArgumentException("String list containing color names is empty", "strColorName")
            End If
            arrColors = New ArrayList(nCount)
            ' One entry is added per name, in the same order, so output index i always matches
            ' input index i.
            For nIndex As Integer = 0 To nCount - 1
                Try
                    arrColors.Add(GetColorValue(strColorNames(nIndex)))
                Catch exp As Exception
                    Trace.WriteLine(exp.Message)
                    ' A Nothing or empty name becomes Black instead of aborting, which keeps the
                    ' list aligned with the names.
                    arrColors.Add(GetColorValue("Black"))
                End Try
            Next
        Catch exp As Exception
            Trace.WriteLine(exp.Message)
            Throw exp
        End Try
    End Sub

    ''' <summary>
    ''' Generates color values as a ColorCollection given color names.
    ''' </summary>
    ''' <param name="strColorNames">A StringCollection containing color names (e.g. blue, red, yellow etc.)</param>
    ''' <param name="arrColors">A CoorCollection after calling this method will contain color values corresponding to strings in the StringCollection</param>
    Public Shared Sub GenerateColorValues(ByVal strColorNames As StringCollection, ByRef arrColors As ColorCollection)
        Dim nCount As Integer = 0
        arrColors = Nothing
        Try
            nCount = strColorNames.Count
            If nCount = 0 Then
                Throw New ArgumentException("String list containing color names is empty", "strColorName")
            End If
            ' Same rules as the ArrayList overload, with each value wrapped in a DalmerenColor.
            arrColors = New ColorCollection
            For nIndex As Integer = 0 To nCount - 1
                Try
                    arrColors.Add(New DalmerenColor(GetColorValue(strColorNames(nIndex))))
                Catch exp As Exception
                    Trace.WriteLine(exp.Message)
                    arrColors.Add(New DalmerenColor(GetColorValue("Black")))
                End Try
            Next
        Catch exp As Exception
            Trace.WriteLine(exp.Message)
            Throw exp
        End Try
    End Sub
End Class

End Namespace
