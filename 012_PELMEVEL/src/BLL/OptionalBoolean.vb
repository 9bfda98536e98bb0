' Wraps a Boolean together with a flag marking a database null, so one value can carry either a
' boolean or DBNull through the business layer. The constructors and widening conversions from
' Boolean, DBNull or Object set the flag, and Value and the IOptionalValue view read it back, the
' latter giving DBNull.Value when the flag is set. Equality treats two nulls as equal and a null
' as unequal to any non-null value. The And, Or, Xor and Not operators return DBNull when an
' operand is null. The TypeConverter attribute ties the type to OptionalBooleanConverter.
Option Explicit On
Imports System.ComponentModel
Imports PELMEVEL.Converters

Namespace BLL
    <TypeConverter(GetType(OptionalBooleanConverter))> _
    Public Structure OptionalBoolean
        Implements IOptionalValue, IFormattable

        Private val As Boolean
        ''' <summary>
        ''' Every constructor that sets this flag also sets val to False, so a null instance reads
        ''' as False through Value.
        ''' </summary>
        Private dbNullValue As Boolean

        ''' <summary>
        ''' Shared null instance returned by the logical operators; a default OptionalBoolean is
        ''' instead a non-null False, since both fields start as False.
        ''' </summary>
        Public Shared ReadOnly DBNull As New OptionalBoolean(System.DBNull.Value)

        Public Sub New(ByVal value As Boolean)
            Me.dbNullValue = False
            Me.val = value
        End Sub

        Public Sub New(ByVal value As System.DBNull)
            Me.dbNullValue = True
            Me.val = False
        End Sub

        ''' <summary>
        ''' Any non-DBNull input goes through Convert.ToBoolean, so 1 gives True and "False" gives
        ''' False; input it cannot convert throws, and Equals relies on that throw.
        ''' </summary>
        Public Sub New(ByVal value As Object)
            If TypeOf value Is System.DBNull Then
                Me.val = False
                Me.dbNullValue = True
            Else
                Me.dbNullValue = False
                Me.val = Convert.ToBoolean(value)
            End If
        End Sub

        Public Shared Widening Operator CType(ByVal value As Boolean) As OptionalBoolean
            Return New OptionalBoolean(value)
        End Operator
        Public Shared Widening Operator CType(ByVal value As System.DBNull) As OptionalBoolean
            Return New OptionalBoolean(value)
        End Operator
        ''' <summary>
        ''' Narrowing reads Value, so a null instance converts to False rather than throwing.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal value As OptionalBoolean) As Boolean
            Return value.Value
        End Operator

        Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
            Get
                Return Me.dbNullValue
            End Get
        End Property
        Public ReadOnly Property Value() As Boolean
            Get
                Return Me.val
            End Get
        End Property
        ''' <summary>
        ''' Exposes the value to IOptionalValue callers as DBNull.Value when null, otherwise as the
        ''' boxed Boolean.
        ''' </summary>
        ReadOnly Property Value1() As Object Implements IOptionalValue.Value
            Get
                If IsDBNull Then Return System.DBNull.Value
                Return Me.Value
            End Get
        End Property

        ''' <summary>
        ''' Hashes only val, so a null shares the hash of False; that still agrees with Equals,
        ''' because values that are equal always hash alike.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return val.GetHashCode()
        End Function

        ''' <summary>
        ''' Any other argument is first wrapped through the Object constructor, so Equals(True),
        ''' Equals("True") and Equals(DBNull.Value) all compare by value; a conversion failure
        ''' yields False.
        ''' </summary>
        Public Overloads Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is OptionalBoolean Then
                Dim other As OptionalBoolean = DirectCast(obj, OptionalBoolean)
                If (Me.IsDBNull Or other.IsDBNull) Then
                    Return Me.IsDBNull And other.IsDBNull
                Else
                    Return Me.Value = other.Value
                End If
            Else
                Try
                    Return Me.Equals(New OptionalBoolean(obj))
                Catch
                    Return False
                End Try
            End If
        End Function

        ''' <summary>
        ''' A null prints as an empty string; otherwise Boolean.ToString gives "True" or "False".
        ''' </summary>
        Public Overloads Overrides Function ToString() As String
            If Me.IsDBNull Then Return String.Empty
            Return val.ToString()
        End Function

        ''' <summary>
        ''' Ignores format and provider and returns the same text as ToString().
        ''' </summary>
        Overloads Function ToString(ByVal format As String, ByVal fp As IFormatProvider) As String Implements IFormattable.ToString
            Return Me.ToString()
        End Function

        ''' <summary>
        ''' Any null operand makes the result null, even for False And null, which gives DBNull
        ''' rather than False.
        ''' </summary>
        Shared Operator And(ByVal x As OptionalBoolean, ByVal y As OptionalBoolean) As OptionalBoolean
            If x.IsDBNull OrElse y.IsDBNull Then Return DBNull
            Return x.Value And y.Value
        End Operator
        Shared Operator Or(ByVal x As OptionalBoolean, ByVal y As OptionalBoolean) As OptionalBoolean
            If x.IsDBNull OrElse y.IsDBNull Then Return DBNull
            Return x.Value Or y.Value
        End Operator
        Shared Operator Xor(ByVal x As OptionalBoolean, ByVal y As OptionalBoolean) As OptionalBoolean
            If x.IsDBNull OrElse y.IsDBNull Then Return DBNull
            Return x.Value Xor y.Value
        End Operator
        ''' <summary>
        ''' IsFalse and IsTrue decide how the value behaves in If, AndAlso and OrElse; both read
        ''' Value, so a null counts as False there.
        ''' </summary>
        Shared Operator IsFalse(ByVal x As OptionalBoolean) As Boolean
            Return (Not x.Value)
        End Operator
        Shared Operator Not(ByVal x As OptionalBoolean) As OptionalBoolean
            If x.IsDBNull Then Return DBNull
            Return Not x.Value
        End Operator
        Shared Operator IsTrue(ByVal x As OptionalBoolean) As Boolean
            Return x.Value
        End Operator
    End Structure
End Namespace
