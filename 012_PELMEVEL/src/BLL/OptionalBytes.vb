' Wraps a byte array together with a database-null flag, so binary values can travel as either
' data or DBNull. The constructors and widening conversions set the flag, Value throws when it is
' set, and the IOptionalValue view turns a null into DBNull.Value. Equality compares array
' references, not contents. The TypeConverter attribute binds the type to OptionalBytesConverter.
Imports System.ComponentModel
Imports PELMEVEL.Converters

Namespace BLL
    <TypeConverter(GetType(OptionalBytesConverter))> _
    Public Structure OptionalBytes
        Implements IOptionalValue, IFormattable

        Private val() As Byte
        Private dbNullValue As Boolean

        Public Sub New(ByVal value() As Byte)
            Me.dbNullValue = False
            Me.val = value
        End Sub

        Public Sub New(ByVal value As System.DBNull)
            Me.dbNullValue = True
            Me.val = Nothing
        End Sub

        ''' <summary>
        ''' Any input other than DBNull is cast with DirectCast, so only an actual Byte() succeeds;
        ''' a string or number throws InvalidCastException, which Equals catches.
        ''' </summary>
        Public Sub New(ByVal value As Object)
            If TypeOf value Is System.DBNull Then
                Me.val = Nothing
                Me.dbNullValue = True
            Else
                Me.dbNullValue = False
                Me.val = DirectCast(value, Byte())
            End If
        End Sub

        Public Shared Widening Operator CType(ByVal value() As Byte) As OptionalBytes
            Return New OptionalBytes(value)
        End Operator
        Public Shared Widening Operator CType(ByVal value As System.DBNull) As OptionalBytes
            Return New OptionalBytes(value)
        End Operator
        ''' <summary>
        ''' Narrowing goes through Value, so converting a null instance throws
        ''' InvalidOperationException.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal value As OptionalBytes) As Byte()
            Return value.Value
        End Operator

        Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
            Get
                Return Me.dbNullValue
            End Get
        End Property
        ''' <summary>
        ''' Unlike OptionalBoolean, reading Value on a null instance throws instead of returning a
        ''' default; Value1 checks IsDBNull first, so it never reaches this throw.
        ''' </summary>
        Public ReadOnly Property Value() As Byte()
            Get
                If Me.IsDBNull Then Throw New InvalidOperationException("Value is DBNull, operation is not allowed.")
                Return Me.val
            End Get
        End Property
        ReadOnly Property Value1() As Object Implements IOptionalValue.Value
            Get
                If Me.IsDBNull Then Return System.DBNull.Value
                Return Me.Value
            End Get
        End Property

        ''' <summary>
        ''' A Nothing array hashes to 0; otherwise the array's reference-based hash is used, which
        ''' matches the reference comparison in Equals.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            If val Is Nothing Then Return 0
            Return val.GetHashCode
        End Function

        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is OptionalBytes Then
                Dim other As OptionalBytes = DirectCast(obj, OptionalBytes)
                If (Me.IsDBNull Or other.IsDBNull) Then
                    Return Me.IsDBNull And other.IsDBNull
                Else
                    ' Two instances are equal only when they hold the same array object; two
                    ' separate arrays with identical bytes compare unequal.
                    Return Me.Value Is other.Value
                End If
            Else
                Try
                    Return Me.Equals(New OptionalBytes(obj))
                Catch
                    Return False
                End Try
            End If
        End Function

        ''' <summary>
        ''' Array.ToString gives the type name text, not the bytes themselves.
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            If Me.IsDBNull Then Return String.Empty
            Return val.ToString
        End Function

        Overloads Function ToString(ByVal format As String, ByVal fp As IFormatProvider) As String Implements IFormattable.ToString
            If Me.IsDBNull Then Return String.Empty
            ' String.ToString(provider) returns the string unchanged, so the provider and format
            ' have no effect.
            Return val.ToString.ToString(fp)
        End Function
    End Structure
End Namespace
