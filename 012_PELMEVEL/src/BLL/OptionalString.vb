' Wraps a string together with a database-null flag, normalising input so that trailing whitespace
' is dropped and blank text is stored as null. Unlike the Boolean and byte-array wrappers it is a
' class, so a variable of this type can itself be Nothing. A null instance keeps String.Empty as
' its text, which Value, ToString and GetHashCode return, while the IOptionalValue view reports
' DBNull.Value. OptionalStringConverter is attached as its TypeConverter.
Option Explicit On
Imports System.ComponentModel

Namespace BLL
    <TypeConverter(GetType(PELMEVEL.Converters.OptionalStringConverter))> _
    Public Class OptionalString
        Implements IOptionalValue, IFormattable

        Private val As String
        Private dbNullValue As Boolean

        ''' <summary>
        ''' Length is checked after trimming. "" and "   " become null, and "ab  " becomes "ab".
        ''' </summary>
        Public Sub New(ByVal value As String)
            If (value.TrimEnd.Length = 0) Then
                dbNullValue = True
                val = String.Empty
            Else
                dbNullValue = False
                val = value.TrimEnd
            End If
        End Sub

        Public Sub New(ByVal value As System.DBNull)
            dbNullValue = True
            val = String.Empty
        End Sub

        ''' <summary>
        ''' Converts any other object through ToString and then applies the same trailing-trim rule,
        ''' so 42 becomes "42", "  " becomes null, and leading spaces in "  ab " are kept as "  ab".
        ''' </summary>
        Public Sub New(ByVal value As Object)
            If TypeOf value Is System.DBNull Then
                Me.val = String.Empty
                Me.dbNullValue = True
            Else
                Me.val = value.ToString.TrimEnd()
                Me.dbNullValue = (Me.val.Length = 0)
            End If
        End Sub

        Public Shared Widening Operator CType(ByVal value As String) As OptionalString
            Return New OptionalString(value)
        End Operator
        Public Shared Widening Operator CType(ByVal value As System.DBNull) As OptionalString
            Return New OptionalString(value)
        End Operator
        ''' <summary>
        ''' Narrowing returns Value, so a null instance becomes String.Empty rather than Nothing.
        ''' </summary>
        Public Shared Widening Operator CType(ByVal value As OptionalString) As String
            Return value.Value
        End Operator

        ''' <summary>
        ''' Both sides are normalised before comparison, so "ab" equals "ab  " and a blank string
        ''' equals DBNull; an argument whose conversion throws, such as Nothing, yields False
        ''' through the Catch.
        ''' </summary>
        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            If TypeOf obj Is OptionalString Then
                Dim other As OptionalString = DirectCast(obj, OptionalString)
                If (Me.IsDBNull Or other.IsDBNull) Then
                    Return Me.IsDBNull And other.IsDBNull
                Else
                    Return Me.Value = other.Value
                End If
            Else
                Try
                    Return Me.Equals(New OptionalString(obj))
                Catch
                    Return False
                End Try
            End If
        End Function

        Public ReadOnly Property IsDBNull() As Boolean Implements IOptionalValue.IsDBNull
            Get
                Return dbNullValue
            End Get
        End Property
        ''' <summary>
        ''' Both branches return val, so a null instance gives String.Empty and this property never
        ''' throws.
        ''' </summary>
        Public ReadOnly Property Value() As String
            Get
                If Me.IsDBNull Then
                    Return val
                Else
                    Return val
                End If
            End Get
        End Property
        ReadOnly Property Value1() As Object Implements IOptionalValue.Value
            Get
                If Me.IsDBNull Then Return System.DBNull.Value
                Return Me.Value
            End Get
        End Property

        ''' <summary>
        ''' All null instances hash as String.Empty, which agrees with Equals treating them as
        ''' equal.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return val.GetHashCode
        End Function

        Public Overloads Overrides Function ToString() As String
            Return val
        End Function

        ''' <summary>
        ''' Format is ignored, and String.ToString(provider) returns the text unchanged.
        ''' </summary>
        Overloads Function ToString(ByVal format As String, ByVal fp As IFormatProvider) As String Implements IFormattable.ToString
            Return val.ToString(fp)
        End Function
    End Class
End Namespace
