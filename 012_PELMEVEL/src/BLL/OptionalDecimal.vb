' A Decimal that can also hold a database null. It builds from Decimal, String, Double, DBNull or
' Object, and converts implicitly both ways. Its arithmetic and comparison operators spread null
' the way SQL does: any null operand gives OptionalDecimal.DBNull, and comparisons then give
' OptionalBoolean.DBNull. Null formats as an empty string and is exposed as DBNull.Value through
' IOptionalValue. Null instances always store Decimal.MinValue, and hashing relies on that.
Imports PELMEVEL.Converters
Imports System.ComponentModel

Namespace BLL

<TypeConverter(GetType(OptionalDecimalConverter))> _
Public Structure OptionalDecimal
    Implements IOptionalValue, IFormattable

#Region "constructors"

    ''' <summary>
    ''' There is no sentinel here: Decimal.MinValue passed in stays a real, non-null value. A
    ''' default instance of the structure is a non-null zero.
    ''' </summary>
    Public Sub New(ByVal value As Decimal)
        Me._isDBNull = False
        Me._value = value
    End Sub

    ''' <summary>
    ''' "" becomes null, and Nothing throws NullReferenceException on Length. Other text goes to
    ''' Decimal.Parse with the current culture, so text such as "abc" throws FormatException.
    ''' </summary>
    Public Sub New(ByVal value As String)
        Me._isDBNull = False
        If value.Length = 0 Then _
            Me._isDBNull = True : Me._value = Decimal.MinValue : Exit Sub
        Me._value = Decimal.Parse(value)
    End Sub

    ''' <summary>
    ''' NaN becomes null; infinities make Convert.ToDecimal throw OverflowException.
    ''' </summary>
    Public Sub New(ByVal value As Double)
        If Double.IsNaN(value) Then
            Me._isDBNull = True : Me._value = Decimal.MinValue
        Else
            Me._isDBNull = False : Me._value = Convert.ToDecimal(value)
        End If
    End Sub

    Public Sub New(ByVal value As System.DBNull)
        Me._isDBNull = True : Me._value = Decimal.MinValue
    End Sub

    ''' <summary>
    ''' Only DBNull becomes null. Nothing converts to 0, and "" throws FormatException, unlike the
    ''' String constructor. A string typed as Object ends up here rather than in the String
    ''' constructor.
    ''' </summary>
    Public Sub New(ByVal value As Object)
        If TypeOf value Is System.DBNull Then
            Me._value = Decimal.MinValue : Me._isDBNull = True
        Else
            Me._isDBNull = False : Me._value = Convert.ToDecimal(value)
        End If
    End Sub

#End Region

#Region "conversions"

    Public Shared Shadows Widening Operator CType(ByVal value As Decimal) As OptionalDecimal
        Return New OptionalDecimal(value)
    End Operator

    Public Shared Shadows Widening Operator CType(ByVal value As System.DBNull) As OptionalDecimal
        Return New OptionalDecimal(value)
    End Operator

    Public Shared Shadows Widening Operator CType(ByVal value As String) As OptionalDecimal
        Return New OptionalDecimal(value)
    End Operator

    ''' <summary>
    ''' Throws InvalidOperationException for null, through Value.
    ''' </summary>
    Public Shared Shadows Widening Operator CType(ByVal opt As OptionalDecimal) As Decimal
        Return opt.Value
    End Operator

#End Region

#Region "properties"

    Private _isDBNull As Boolean
    Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
        Get
            Return _isDBNull
        End Get
    End Property
    Private _Value As Decimal
    ''' <summary>
    ''' Throws for null; callers check IsDBNull first.
    ''' </summary>
    Public ReadOnly Property Value() As Decimal
        Get
            If IsDBNull Then
                Throw New InvalidOperationException("Value is DBNull, operation is not allowed.")
            Else
                Return _Value
            End If
        End Get
    End Property
    ''' <summary>
    ''' This is the view seen through the interface: null comes back as DBNull.Value and not as an
    ''' exception. Binding code reads values this way.
    ''' </summary>
    Private ReadOnly Property IObj() As Object Implements IOptionalValue.Value
        Get
            If IsDBNull Then
                Return System.DBNull.Value
            Else
                Return Value
            End If
        End Get
    End Property

#End Region

#Region "Equals and GetHashCode"

    ''' <summary>
    ''' Two nulls are equal. Other objects go through the Object constructor. For example,
    ''' Equals(5D) compares with 5, Equals("abc") hits a FormatException and returns False, and a
    ''' zero instance equals Nothing because Nothing converts to 0.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        If TypeOf obj Is OptionalDecimal Then
            Dim oTmp As OptionalDecimal = DirectCast(obj, OptionalDecimal)
            If Me.IsDBNull Or oTmp.IsDBNull Then
                Return Me.IsDBNull And oTmp.IsDBNull
            Else
                Return Me.Value = oTmp.Value
            End If
        Else
            Try
                Return Me.Equals(New OptionalDecimal(obj))
            Catch
            End Try
            Return False
        End If
    End Function

    ''' <summary>
    ''' Hashing uses the stored field, which holds Decimal.MinValue for every constructor-made null,
    ''' so equal nulls hash alike.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _Value.GetHashCode
    End Function

#End Region

#Region "IFormattable Member"

    Public Overrides Function ToString() As String
        If Me.IsDBNull Then
            Return String.Empty
        Else
            Return _Value.ToString
        End If
    End Function

    Function ToString1(ByVal format As String, ByVal fp As IFormatProvider) As String Implements IFormattable.ToString
        If Me.IsDBNull Then
            Return String.Empty
        Else
            Return _Value.ToString(format, fp)
        End If
    End Function

#End Region

#Region "operations"

    ''' <summary>
    ''' Example: 2 + 3 = 5, and 2 + null = DBNull. Decimal.Add throws OverflowException past the
    ''' Decimal range.
    ''' </summary>
    Shared Operator +(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalDecimal
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalDecimal.DBNull
        End If
        Dim result As Decimal = Decimal.Add(x.Value, y.Value)
        Return New OptionalDecimal(result)
    End Operator

    ''' <summary>
    ''' A zero divisor makes Decimal.Divide throw DivideByZeroException. The raw fields are safe to
    ''' read here because null was ruled out above.
    ''' </summary>
    Shared Operator /(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalDecimal
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalDecimal.DBNull
        End If
        Dim result As Decimal = Decimal.Divide(x._Value, y._Value)
        Return New OptionalDecimal(result)
    End Operator

    ''' <summary>
    ''' Comparisons are three-valued: a null operand gives OptionalBoolean.DBNull, not False.
    ''' </summary>
    Shared Operator >(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalBoolean
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalBoolean.DBNull
        End If
        Return New OptionalBoolean(Decimal.Compare(x._Value, y._Value) > 0)
    End Operator

    Shared Operator >=(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalBoolean
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalBoolean.DBNull
        End If
        Return New OptionalBoolean(Decimal.Compare(x._Value, y._Value) >= 0)
    End Operator

    Shared Operator <(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalBoolean
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalBoolean.DBNull
        End If
        Return New OptionalBoolean(Decimal.Compare(x._Value, y._Value) < 0)
    End Operator

    Shared Operator <=(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalBoolean
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalBoolean.DBNull
        End If
        Return New OptionalBoolean(Decimal.Compare(x._Value, y._Value) <= 0)
    End Operator

    Shared Operator *(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalDecimal
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalDecimal.DBNull
        End If
        Dim result As Decimal = Decimal.Multiply(x._Value, y._Value)
        Return New OptionalDecimal(result)
    End Operator

    Shared Operator -(ByVal x As OptionalDecimal, ByVal y As OptionalDecimal) As OptionalDecimal
        If x.IsDBNull OrElse y.IsDBNull Then
            Return OptionalDecimal.DBNull
        End If
        Dim result As Decimal = Decimal.Subtract(x._Value, y._Value)
        Return New OptionalDecimal(result)
    End Operator

    ''' <summary>
    ''' Unary minus: negating a null gives null.
    ''' </summary>
    Shared Operator -(ByVal x As OptionalDecimal) As OptionalDecimal
        If x.IsDBNull Then
            Return OptionalDecimal.DBNull
        End If
        Dim result As Decimal = Decimal.Negate(x._Value)
        Return New OptionalDecimal(result)
    End Operator

#End Region

    ''' <summary>
    ''' The shared null instance that every operator returns for a null operand.
    ''' </summary>
    Public Shared ReadOnly DBNull As _
        New OptionalDecimal(System.DBNull.Value)

End Structure

End Namespace
