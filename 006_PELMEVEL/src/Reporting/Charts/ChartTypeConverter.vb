' Converts ChartType values to and from their names for property grids and designer serialization.
' Strings are parsed case-insensitively against five supported names, and ConvertTo produces those
' same names in mixed case, so a value survives a round trip. ConvertTo can also produce an
' InstanceDescriptor that points to the enum field, which lets designer code refer to ChartType
' members by name.
Imports System.ComponentModel.Design.Serialization
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Globalization

Namespace Reporting.Charts

Public Class ChartTypeConverter
    Inherits TypeConverter

    Public Overloads Overrides Function CanConvertFrom(ByVal context As ITypeDescriptorContext, ByVal sourceType As Type) As Boolean
        If sourceType Is GetType(String) Then
            Return True
        End If

        Return MyBase.CanConvertFrom(context, sourceType)
    End Function

    Public Overloads Overrides Function CanConvertTo(ByVal context As ITypeDescriptorContext, ByVal destinationType As Type) As Boolean
        ' Supporting InstanceDescriptor lets design-time serializers ask for a field reference
        ' instead of a literal value.
        If destinationType Is GetType(String) OrElse destinationType Is GetType(InstanceDescriptor) Then
            Return True
        End If

        Return MyBase.CanConvertTo(context, destinationType)
    End Function

    ''' <summary>
    ''' Both Nothing and the empty string are rejected with ArgumentException instead of being
    ''' passed to the base converter. A non-string value goes to the base implementation.
    ''' </summary>
    Public Overloads Overrides Function ConvertFrom(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object) As Object
        If value Is Nothing Then
            Throw New ArgumentException("No value specified for conversion", "value")
        End If

        If TypeOf value Is String Then
            Dim loResult As String = CStr(value)

            If loResult.Length = 0 Then
                Throw New ArgumentException("Empty string value specified for conversion", "value")
            End If

            ' It doesn't matter if the chart type is specified with different cases
            loResult = loResult.ToUpperInvariant()

            ' For example, "columnChart3d" becomes "COLUMNCHART3D" and maps to
            ' ChartType.ColumnChart3D. Any other text, including a ChartType member not listed
            ' here, raises NotImplementedException rather than ArgumentException.
            Select Case loResult
                Case "BARCHART2D"
                    Return ChartType.BarChart2D

                Case "BARCHART3D"
                    Return ChartType.BarChart3D

                Case "COLUMNCHART2D"
                    Return ChartType.ColumnChart2D

                Case "COLUMNCHART3D"
                    Return ChartType.ColumnChart3D

                Case "LINECHART2D"
                    Return ChartType.LineChart2D

                Case Else
                    Throw New NotImplementedException("Other chart types not implemented")

            End Select
        End If

        Return MyBase.ConvertFrom(context, culture, value)
    End Function

    ''' <summary>
    ''' A Nothing value becomes an empty string. A value that is not a ChartType, or any target
    ''' other than String or InstanceDescriptor, throws ArgumentException.
    ''' </summary>
    Public Overloads Overrides Function ConvertTo(ByVal context As ITypeDescriptorContext, ByVal culture As CultureInfo, ByVal value As Object, ByVal destinationType As Type) As Object
        If value IsNot Nothing Then
            If Not TypeOf value Is ChartType Then
                Throw New ArgumentException("Invalid ChartType", "value")
            End If
        End If

        ' This check runs before the String-only guard, so an InstanceDescriptor request with a
        ' value succeeds. A Nothing value with an InstanceDescriptor target falls through to the
        ' guard and throws. The descriptor wraps the enum's public field found by the member's
        ' name, with no arguments.
        If destinationType Is GetType(InstanceDescriptor) AndAlso value IsNot Nothing Then
            Return New InstanceDescriptor(GetType(ChartType).GetField([Enum].GetName(GetType(ChartType), value)), Nothing)
        End If

        If destinationType IsNot GetType(String) Then
            Throw New ArgumentException("Only conversion to string is allowed", "destinationType")
        End If

        If destinationType Is GetType(String) AndAlso value Is Nothing Then
            Return String.Empty
        End If

        ' These names must stay in step with the upper-case cases in ConvertFrom, or a converted
        ' value will fail to parse back.
        Select Case DirectCast(value, ChartType)
            Case ChartType.BarChart2D
                Return "BarChart2D"

            Case ChartType.BarChart3D
                Return "BarChart3D"

            Case ChartType.ColumnChart2D
                Return "ColumnChart2D"

            Case ChartType.ColumnChart3D
                Return "ColumnChart3D"

            Case ChartType.LineChart2D
                Return "LineChart2D"

            Case Else
                Throw New NotImplementedException("Other chart types not implemented")

        End Select
    End Function
End Class

End Namespace
