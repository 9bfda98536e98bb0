' A DateTime that can also hold a database null. A flag marks the null state, and implicit
' conversions run to and from DateTime and DBNull. Through IOptionalValue, a null is exposed as
' DBNull.Value, and formatting a null gives an empty string. Designers and binding convert values
' into it through OptionalDateTimeConverter.
Imports System.ComponentModel
Imports PELMEVEL.Converters

Namespace BLL

<TypeConverter(GetType(OptionalDateTimeConverter))> _
Public Structure OptionalDateTime
    Implements IOptionalValue, IFormattable

    ''' <summary>
    ''' DateTime.MinValue is treated as null here, so New
    ''' OptionalDateTime(DateTime.MinValue).IsDBNull is True.
    ''' </summary>
    Public Sub New(ByVal value As DateTime)
        Me._isDBNull = (value = DateTime.MinValue)
        Me._Value = value
    End Sub

    Public Sub New(ByVal value As System.DBNull)
        Me._Value = DateTime.MinValue
        Me._isDBNull = True
    End Sub

    ''' <summary>
    ''' DBNull, Nothing and "" become null, because Convert.ToString(Nothing) is "". Any value that
    ''' is not a boxed DateTime, such as a date string, fails the DirectCast and also becomes null.
    ''' A boxed DateTime.MinValue is not null on this path, unlike with the DateTime constructor.
    ''' </summary>
    Public Sub New(ByVal value As Object)
        Try
            If Convert.IsDBNull(value) OrElse Convert.ToString(value) = "" Then _
                _Value = DateTime.MinValue : _isDBNull = True : Exit Sub
            Me._isDBNull = False
            Me._Value = DirectCast(value, DateTime)
        Catch
            Me._Value = DateTime.MinValue : Me._isDBNull = True
        End Try
    End Sub

    Public Shared Shadows Widening Operator CType(ByVal value As DateTime) As OptionalDateTime
        Return New OptionalDateTime(value)
    End Operator

    Public Shared Shadows Widening Operator CType(ByVal value As DBNull) As OptionalDateTime
        Return New OptionalDateTime(value)
    End Operator

    Public Shared Shadows Widening Operator CType(ByVal opt As OptionalDateTime) As DateTime
        Return opt.Value
    End Operator

    ''' <summary>
    ''' A default instance of the structure, which runs no constructor, has this flag False and
    ''' holds MinValue, so it counts as not null.
    ''' </summary>
    Private _isDBNull As Boolean
    Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
        Get
            Return _isDBNull
        End Get
    End Property
    Private _Value As DateTime
    ''' <summary>
    ''' Throws for null, as does the widening conversion to DateTime, so check IsDBNull first.
    ''' </summary>
    Public ReadOnly Property Value() As DateTime
        Get
            If IsDBNull Then
                Throw New InvalidOperationException("Value is DBNull, operation is not allowed.")
            Else
                Return _Value
            End If
        End Get
    End Property

    Private ReadOnly Property IObj() As Object Implements IOptionalValue.Value
        Get
            If IsDBNull Then
                Return System.DBNull.Value
            Else
                Return Value
            End If
        End Get
    End Property

    ''' <summary>
    ''' Every constructor-made null stores MinValue, so all such nulls hash alike.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _Value.GetHashCode
    End Function

    ''' <summary>
    ''' Two nulls are equal, and a null never equals a non-null. Other objects are first converted
    ''' through the Object constructor. So a null instance equals DBNull.Value, "" and any non-date
    ''' value, all of which convert to null.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is OptionalDateTime Then
            Dim oTmp As OptionalDateTime = DirectCast(obj, OptionalDateTime)
            If Me.IsDBNull Or oTmp.IsDBNull Then
                Return Me.IsDBNull And oTmp.IsDBNull
            Else
                Return Me.Value = oTmp.Value
            End If
        Else
            Try
                Return Me.Equals(New OptionalDateTime(obj))
            Catch
            End Try
            Return False
        End If
    End Function

    Public Overrides Function ToString() As String
        If Me.IsDBNull Then
            Return String.Empty
        Else
            Return Me._Value.ToString
        End If
    End Function

    Function ToString1(ByVal format As String, ByVal fp As IFormatProvider) As String Implements IFormattable.ToString
        If Me.IsDBNull Then
            Return String.Empty
        Else
            Return Me._Value.ToString(format, fp)
        End If
    End Function

End Structure

End Namespace
