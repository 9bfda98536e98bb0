' Builds a four-level lookup of search formats keyed by field-name length, then Types value, then
' word count, then field name, with each leaf an array of SFormat values from the
' Fieldname_Collection level. Entries go in through FieldnameLength_Collection.Add, which creates
' each missing inner level on the way down and passes the remaining arguments to the next level's
' Add. Lookups follow the same path with TryGetValue at each level, and range overloads walk a
' span of keys and join every non-Nothing array they find. A lookup that misses at a TryGetValue
' step returns Nothing, while overloads that collect into a list return an empty array when
' nothing matches, so callers must handle both.
Imports PELMEVEL
Imports System.Collections.Generic

Namespace Global.Dictionary.SearchFormat

    ''' <summary>
    ''' Immutable value holding one format string, a numeric flag and a sort string; only the
    ''' constructor sets them, and a default-initialised SFormat has Nothing for both strings and
    ''' False for IsNumeric.
    ''' </summary>
    Public Structure SFormat

        Private m_isNumeric As Boolean
        Private m_format As String
        Private m_sort As String

        Public Sub New(ByVal format As String, ByVal isNumeric As Boolean, ByVal sort As String)
            Me.m_format = format
            Me.m_isNumeric = isNumeric
            Me.m_sort = sort
        End Sub

        Public ReadOnly Property Format() As String
            Get
                Return Me.m_format
            End Get
        End Property

        Public ReadOnly Property IsNumeric() As Boolean
            Get
                Return Me.m_isNumeric
            End Get
        End Property

        Public ReadOnly Property Sort() As String
            Get
                Return Me.m_sort
            End Get
        End Property

    End Structure

    ''' <summary>
    ''' Maps a word count to the field-name collection for that count; it is the innermost level
    ''' that Type_Collection creates and owns.
    ''' </summary>
    Friend Class Word_Collection
        Inherits Dictionary(Of UInt32, Fieldname_Collection)
        Implements IDisposable

        ''' <summary>
        ''' Keys are copied into a List first because removing entries from a Dictionary while
        ''' enumerating its Keys would throw InvalidOperationException; each inner collection is
        ''' disposed before its key is removed.
        ''' </summary>
        Public Overridable Sub Dispose() Implements IDisposable.Dispose
            Do
            Loop While False

            Dim length As UInt32
            For Each length In New List(Of UInt32)(Me.Keys)
                Me.Item(length).Dispose()
                Me.Remove(length)
            Next length
        End Sub

        ''' <summary>
        ''' Exact word-count lookup: returns Nothing when no entry exists for that count, otherwise
        ''' whatever the inner collection returns for the field name.
        ''' </summary>
        Public Function FindFormat(ByVal words As UInt32, ByVal fieldname As String) As SFormat()
            Do
            Loop While False

            Dim tmpCollection As Fieldname_Collection
            If Me.TryGetValue(words, tmpCollection) Then
                Return tmpCollection.FindFormat(fieldname)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Collects formats for every word count from minWord up to maxWords inclusive, in
        ''' ascending order; if maxWords is below minWord the loop never runs and an empty array
        ''' comes back. Example: minWord 1 and maxWords 3 check keys 1, 2 and 3 and join the
        ''' non-Nothing results.
        ''' </summary>
        Public Function FindFormat(ByVal minWord As UInt32, ByVal maxWords As UInt32, ByVal fieldname As String) As SFormat()
            Do
            Loop While False
            Dim result As New List(Of SFormat)()

            While (maxWords >= minWord)
                Dim tmpCollection As Fieldname_Collection
                If Me.TryGetValue(minWord, tmpCollection) Then
                    Dim tmp() As SFormat = tmpCollection.FindFormat(fieldname)
                    If tmp IsNot Nothing Then
                        result.AddRange(tmp)
                    End If
                End If
                ' Leaving before the increment once the upper bound is reached stops the UInt32
                ' counter from overflowing when maxWords is UInt32.MaxValue, which would raise
                ' OverflowException under Visual Basic's default checked arithmetic.
                If minWord = maxWords Then Exit While
                minWord += 1UI
            End While
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Searches every word count, in the dictionary's enumeration order, and joins all matches
        ''' for the field name.
        ''' </summary>
        Public Function FindFormat(ByVal fieldname As String) As SFormat()
            Do
            Loop While False
            Dim result As New List(Of SFormat)()

            For Each tmpCollection As Fieldname_Collection In Me.Values
                Dim tmp() As SFormat = tmpCollection.FindFormat(fieldname)
                If tmp IsNot Nothing Then
                    result.AddRange(tmp)
                End If
            Next tmpCollection
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Creates the word-count level on first use, then passes the field entry down; MyBase.Add
        ''' is the dictionary's own two-argument Add, not this overload.
        ''' </summary>
        Public Overloads Sub Add(ByVal words As UInt32, ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean, ByVal sort As String)
            Do
            Loop While False

            Dim tmpField As Fieldname_Collection

            If Not Me.TryGetValue(words, tmpField) Then
                tmpField = New Fieldname_Collection()
                MyBase.Add(words, tmpField)
            End If
            tmpField.Add(fieldname, format, isNumeric, sort)
        End Sub
    End Class

    ''' <summary>
    ''' Middle level: maps a Types value to the word-count collection for that type.
    ''' </summary>
    Friend Class Type_Collection
        Inherits Dictionary(Of Types, Word_Collection)
        Implements IDisposable

        ''' <summary>
        ''' Uses the same copy-then-remove pattern as Word_Collection.Dispose, but here each inner
        ''' collection is emptied with Clear before its key is removed.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Do
            Loop While False

            Dim type As Types
            For Each type In New List(Of Types)(Me.Keys)
                Me.Item(type).Clear()
                Me.Remove(type)
            Next type
        End Sub

        Public Function FindFormat(ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String) As SFormat()
            Do
            Loop While False

            Dim tmp As Word_Collection
            If Me.TryGetValue(type, tmp) Then
                Return tmp.FindFormat(words, fieldname)
            Else
                Return Nothing
            End If

        End Function

        Public Function FindFormat(ByVal type As Types, ByVal fieldname As String) As SFormat()
            Do
            Loop While False

            Dim tmp As Word_Collection
            If Me.TryGetValue(type, tmp) Then
                Return tmp.FindFormat(fieldname)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Range form on word count: returns Nothing when the type is missing, otherwise the
        ''' possibly empty array from Word_Collection.
        ''' </summary>
        Public Function FindFormat(ByVal type As Types, ByVal minWords As UInt32, ByVal maxWords As UInt32, ByVal fieldname As String) As SFormat()
            Do
            Loop While False

            Dim tmp As Word_Collection
            If Me.TryGetValue(type, tmp) Then
                Return tmp.FindFormat(minWords, maxWords, fieldname)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Creates the Word_Collection for a new type on first use and forwards the rest of the
        ''' entry.
        ''' </summary>
        Public Overloads Sub Add(ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean, ByVal sort As String)
            Do
            Loop While False

            Dim tmpWord As Word_Collection

            If Not Me.TryGetValue(type, tmpWord) Then
                tmpWord = New Word_Collection()
                MyBase.Add(type, tmpWord)
            End If
            tmpWord.Add(words, fieldname, format, isNumeric, sort)
        End Sub

    End Class

    ''' <summary>
    ''' Outer level keyed by field-name length; its Add is the entry point that builds the whole
    ''' tree.
    ''' </summary>
    Friend Class FieldnameLength_Collection
        Inherits Dictionary(Of UInt32, Type_Collection)
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
            Do
            Loop While False

            Dim length As UInt32
            For Each length In New List(Of UInt32)(Me.Keys)
                Me.Item(length).Clear()
                Me.Remove(length)
            Next length
        End Sub

        Public Function FindFormat(ByVal length As UInt32, ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String) As SFormat()
            Do
            Loop While False

            Dim tmp As Type_Collection
            If Me.TryGetValue(length, tmp) Then
                Return tmp.FindFormat(type, words, fieldname)
            Else
                Return Nothing
            End If

        End Function

        ''' <summary>
        ''' Walks lengths downward from maxLength to minLength and, for each length present, asks
        ''' for every word count from 0 up to words, so words acts as an upper bound here, not an
        ''' exact match. Example: minLength 3, maxLength 5 and words 2 visit lengths 5, 4 and 3, and
        ''' word counts 0, 1 and 2 within each.
        ''' </summary>
        Public Function FindFormat(ByVal minLength As UInt32, ByVal maxLength As UInt32, ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String) As SFormat()
            Do
            Loop While False
            Dim result As New List(Of SFormat)()

            While (maxLength >= minLength)
                Dim tmpCollection As Type_Collection
                If Me.TryGetValue(maxLength, tmpCollection) Then
                    Dim tmp() As SFormat = tmpCollection.FindFormat(type, 0UI, words, fieldname)
                    If tmp IsNot Nothing Then
                        result.AddRange(tmp)
                    End If
                End If
                ' The loop counts an unsigned value down, so it must stop at 0 before
                ' decrementing; otherwise a minLength of 0 would make the decrement overflow.
                If maxLength = 0UI Then Exit While
                maxLength -= 1UI
            End While
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Looks up each length in the ArrayList, in list order, across all word counts for the
        ''' type. DirectCast to UInt32 needs every element to be a boxed UInt32, and a boxed Integer
        ''' would throw InvalidCastException. A length listed twice adds its formats twice.
        ''' </summary>
        Public Function FindFormat(ByVal fieldLength As ArrayList, ByVal type As Types, ByVal fieldname As String) As SFormat()
            Do
            Loop While False
            Dim result As New List(Of SFormat)()

            Dim iLength As Integer = 0
            While (iLength < fieldLength.Count)
                Dim tmpCollection As Type_Collection
                If Me.TryGetValue(DirectCast(fieldLength(iLength), UInt32), tmpCollection) Then
                    Dim tmp() As SFormat = tmpCollection.FindFormat(type, fieldname)
                    If tmp IsNot Nothing Then
                        result.AddRange(tmp)
                    End If
                End If
                iLength += 1
            End While
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Same downward walk as the overload above, but searches every word count under each
        ''' length instead of a bounded range.
        ''' </summary>
        Public Function FindFormat(ByVal minLength As UInt32, ByVal maxLength As UInt32, ByVal type As Types, ByVal fieldname As String) As SFormat()
            Do
            Loop While False
            Dim result As New List(Of SFormat)()

            While (maxLength >= minLength)
                Dim tmpCollection As Type_Collection
                If Me.TryGetValue(maxLength, tmpCollection) Then
                    Dim tmp() As SFormat = tmpCollection.FindFormat(type, fieldname)
                    If tmp IsNot Nothing Then
                        result.AddRange(tmp)
                    End If
                End If
                If maxLength = 0UI Then Exit While
                maxLength -= 1UI
            End While
            Return result.ToArray()
        End Function

        ''' <summary>
        ''' Creates each missing level from the length inward, so one call can add an entry to an
        ''' empty tree.
        ''' </summary>
        Public Overloads Sub Add(ByVal length As UInt32, ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean, ByVal sort As String)
            Do
            Loop While False
            Dim tmpType As Type_Collection

            If Not Me.TryGetValue(length, tmpType) Then
                tmpType = New Type_Collection()
                MyBase.Add(length, tmpType)
            End If
            tmpType.Add(type, words, fieldname, format, isNumeric, sort)
        End Sub

    End Class
End Namespace
