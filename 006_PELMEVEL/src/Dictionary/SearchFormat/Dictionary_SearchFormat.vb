' Stores search formats in a FieldnameLength_Collection and forwards each Add and FindFormat call
' to it unchanged, so all matching logic lives in that collection. Formats are registered by field
' name length, type, word count and field name, and lookups return SFormat arrays. The collection
' is created with the instance and released by Dispose, so Add and FindFormat must not be called
' after Dispose, because the field is then Nothing.
Option Explicit On 
Option Strict On
Imports PELMEVEL
Imports System.Collections
Imports SearchFormat

Namespace Global.Dictionary.SearchFormat
    Public Class Dictionary_SearchFormat : Implements IDisposable

#Region "Variables"
        ''' <summary>
        ''' The only state; every public member delegates to this instance, which is created when
        ''' the object is constructed.
        ''' </summary>
        Dim collection As FieldnameLength_Collection = New FieldnameLength_Collection
#End Region


#Region "Methods"
#Region "Disposable"
        Public Sub Dispose() Implements IDisposable.Dispose
            ' The check lets Dispose run more than once: a second call finds Nothing and returns
            ' without touching the released collection.
            If collection IsNot Nothing Then
                collection.Dispose()
                collection = Nothing
            End If
        End Sub
#End Region 'Disposable

#Region "Contructor"

#End Region ' Constructor

#Region "Get"
        Public Sub Add(ByVal fieldnameLength As UInt32, ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean, ByVal sort As String)
            collection.Add(fieldnameLength, type, words, fieldname, format, isNumeric, sort)
        End Sub
        Public Function FindFormat(ByVal fieldnameLength As UInt32, ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String) As SFormat()
            Return collection.FindFormat(fieldnameLength, type, words, fieldname)
        End Function

        ''' <summary>
        ''' The lengths arrive as an ArrayList, not a single value; how its entries are compared is
        ''' left to the collection.
        ''' </summary>
        Public Function FindFormat(ByVal fieldnameLength As ArrayList, ByVal type As Types, ByVal fieldname As String) As SFormat()
            Return collection.FindFormat(fieldnameLength, type, fieldname)
        End Function
        ''' <summary>
        ''' Takes a minimum and a maximum field name length in place of one exact length, and no
        ''' word count.
        ''' </summary>
        Public Function FindFormat(ByVal fieldnameMinLength As UInt32, ByVal fieldnameMaxLength As UInt32, ByVal type As Types, ByVal fieldname As String) As SFormat()
            Return collection.FindFormat(fieldnameMinLength, fieldnameMaxLength, type, fieldname)
        End Function
        ''' <summary>
        ''' Same length range as the overload above, with the word count added as a further
        ''' criterion.
        ''' </summary>
        Public Function FindFormat(ByVal fieldnameMinLength As UInt32, ByVal fieldnameMaxLength As UInt32, ByVal type As Types, ByVal words As UInt32, ByVal fieldname As String) As SFormat()
            Return collection.FindFormat(fieldnameMinLength, fieldnameMaxLength, type, words, fieldname)
        End Function
#End Region ' Get
#End Region ' Methods
    End Class 'Dictionary_SearchFormat

End Namespace
