' Value types for an integer and a Guid that can also hold a database null. They convert
' implicitly from the plain type and from DBNull, and back to the plain type. Through
' IOptionalValue they expose a boxed value or DBNull.Value. A null compares equal only to another
' null and formats as an empty string.
Imports System.ComponentModel

Namespace BLL

''' <summary>
''' A default-constructed OptionalInt has _isdbnull False, so it is a non-null 0.
''' </summary>
<TypeConverter(GetType(Converters.OptionalIntConverter))> _
Public Structure OptionalInt
    Implements IOptionalValue
    Implements IFormattable

    Private _value As Integer
    Private _isdbnull As Boolean

    Public Sub New(ByVal value As Integer)
        _isdbnull = False
        _value = value
    End Sub

    Public Sub New(ByVal value As DBNull)
        _isdbnull = True
        _value = 0
    End Sub

    ''' <summary>
    ''' Anything other than DBNull goes through Convert.ToInt32. For example, "12" becomes 12, while
    ''' a non-numeric string throws.
    ''' </summary>
    Public Sub New(ByVal value As Object)
        If TypeOf value Is DBNull Then
            _value = 0
            _isdbnull = True
        Else
            _isdbnull = False
            _value = Convert.ToInt32(value)
        End If
    End Sub

    Public Shared Widening Operator CType(ByVal value As Integer) As OptionalInt
        Return New OptionalInt(value)
    End Operator

    ''' <summary>
    ''' Declared Widening, but Convert.ToInt32 throws OverflowException for values outside the Int32
    ''' range.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal value As Int64) As OptionalInt
        Return New OptionalInt(Convert.ToInt32(value))
    End Operator

    Public Shared Widening Operator CType(ByVal value As DBNull) As OptionalInt
        Return New OptionalInt(value)
    End Operator

    ''' <summary>
    ''' Converting a null OptionalInt to Integer throws InvalidOperationException through Value.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal value As OptionalInt) As Integer
        Return value.Value
    End Operator

    Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
        Get
            Return _isdbnull
        End Get
    End Property

    Public ReadOnly Property Value() As Integer
        Get
            If IsDBNull Then
                Throw New InvalidOperationException("Value is DBNull, operation is not allowed.")
            Else
                Return _value
            End If
        End Get
    End Property
    ''' <summary>
    ''' The untyped value seen through IOptionalValue, boxed, or DBNull.Value when null.
    ''' </summary>
    Private ReadOnly Property Value_() As Object Implements IOptionalValue.Value
        Get
            If IsDBNull Then
                Return DBNull.Value
            Else
                Return Value
            End If
        End Get
    End Property

    ''' <summary>
    ''' A null keeps _value 0, so it hashes like 0 but does not equal it. That is still consistent
    ''' with Equals.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _value.GetHashCode()
    End Function

    ''' <summary>
    ''' Two nulls are equal, and a null never equals a non-null. Other objects are first converted
    ''' through the Object constructor, so Equals(5L) is True for 5, and a failed conversion gives
    ''' False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is OptionalInt Then
            Dim other As OptionalInt = DirectCast(obj, OptionalInt)
            If IsDBNull Or other.IsDBNull Then
                Return IsDBNull And other.IsDBNull
            Else
                Return Value = other.Value
            End If
        Else
            Try
                Return Equals(New OptionalInt(obj))
            Catch
                Return False
            End Try
        End If
    End Function

    Public Overrides Function ToString() As String
        If IsDBNull Then
            Return String.Empty
        Else
            Return _value.ToString()
        End If
    End Function

    Private Overloads Function ToString(ByVal format As String, ByVal fp As System.IFormatProvider) As String Implements System.IFormattable.ToString
        If IsDBNull Then
            Return String.Empty
        Else
            Return _value.ToString(format, fp)
        End If
    End Function
End Structure

''' <summary>
''' Same design as OptionalInt, but for Guid, with Guid.Empty stored as the value behind a null.
''' </summary>
<TypeConverter(GetType(Converters.OptionalGuidConverter))> _
Public Structure OptionalGuid
    Implements IOptionalValue
    Implements IFormattable

    Private _value As Guid
    Private _isdbnull As Boolean

    Public Sub New(ByVal value As Guid)
        _isdbnull = False
        _value = value
    End Sub

    Public Sub New(ByVal value As DBNull)
        _isdbnull = True
        _value = Guid.Empty
    End Sub

    ''' <summary>
    ''' CType only unboxes a Guid. A Guid string is not parsed.
    ''' </summary>
    Public Sub New(ByVal value As Object)
        If TypeOf value Is DBNull Then
            _value = Guid.Empty
            _isdbnull = True
        Else
            _isdbnull = False
            _value = CType(value, Guid)
        End If
    End Sub

    Public Shared Widening Operator CType(ByVal value As Guid) As OptionalGuid
        Return New OptionalGuid(value)
    End Operator

    Public Shared Widening Operator CType(ByVal value As DBNull) As OptionalGuid
        Return New OptionalGuid(value)
    End Operator

    Public Shared Widening Operator CType(ByVal value As OptionalGuid) As Guid
        Return value.Value
    End Operator

    Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
        Get
            Return _isdbnull
        End Get
    End Property

    Public ReadOnly Property Value() As Guid
        Get
            If IsDBNull Then
                Throw New InvalidOperationException("Value is DBNull, operation is not allowed.")
            Else
                Return _value
            End If
        End Get
    End Property
    Private ReadOnly Property Value_() As Object Implements IOptionalValue.Value
        Get
            If IsDBNull Then
                Return DBNull.Value
            Else
                Return Value
            End If
        End Get
    End Property

    Public Overrides Function GetHashCode() As Integer
        Return _value.GetHashCode()
    End Function

    ''' <summary>
    ''' A non-Guid object makes the constructor throw, which yields False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is OptionalGuid Then
            Dim other As OptionalGuid = DirectCast(obj, OptionalGuid)
            If IsDBNull Or other.IsDBNull Then
                Return IsDBNull And other.IsDBNull
            Else
                Return Value = other.Value
            End If
        Else
            Try
                Return Equals(New OptionalGuid(obj))
            Catch
                Return False
            End Try
        End If
    End Function

    Public Overrides Function ToString() As String
        If IsDBNull Then
            Return String.Empty
        Else
            Return _value.ToString()
        End If
    End Function

    Private Overloads Function ToString(ByVal format As String, ByVal fp As System.IFormatProvider) As String Implements System.IFormattable.ToString
        If IsDBNull Then
            Return String.Empty
        Else
            Return _value.ToString(format, fp)
        End If
    End Function
End Structure

End Namespace
