' Collects template recognition output in two hashtables keyed by field name, one for field values
' and one for suspect fields. The counts, key collections and lookups read these tables directly,
' and ResultsTable and SuspectFieldTable hand out the tables themselves, so callers can change
' them.
Imports System

Namespace TemplateManagement

Public Class OcrTemplateRecognitionResults
  ''' <summary>
  ''' Friend, so other code in this assembly can also fill or change both tables directly.
  ''' </summary>
  Friend m_ResultsTable As New Hashtable
  Friend m_SuspectFields As New Hashtable
  Public Sub New()
    MyBase.New()
  End Sub

  Public ReadOnly Property Count() As Integer
    Get
      Return m_ResultsTable.Count
    End Get
  End Property
  Public ReadOnly Property SuspectFieldCount() As Integer
    Get
      Return m_SuspectFields.Count
    End Get
  End Property

  Public ReadOnly Property ResultsTable() As Hashtable
    Get
      Return Me.m_ResultsTable
    End Get
  End Property

  Public ReadOnly Property SuspectFieldTable() As Hashtable
    Get
      Return Me.m_SuspectFields
    End Get
  End Property

  ''' <summary>
  ''' Returns Nothing for an unknown field name rather than throwing.
  ''' </summary>
  Public Function GetFieldValue(ByVal FieldName As String) As [Object]
    Return Me.m_ResultsTable.Item(FieldName)
  End Function

  Public ReadOnly Property FieldNames() As System.Collections.ICollection
    Get
      Return Me.m_ResultsTable.Keys()
    End Get
  End Property

  Public ReadOnly Property SuspectFieldName() As System.Collections.ICollection
    Get
      Return Me.m_SuspectFields.Keys()
    End Get
  End Property
  ''' <summary>
  ''' Hashtable.Add throws ArgumentException when the field name is already present. Use the Item
  ''' setter to overwrite a value instead.
  ''' </summary>
  Public Sub Add(ByVal strFieldName As String, ByVal obValue As [Object])
    m_ResultsTable.Add(strFieldName, obValue)
  End Sub

  Public Sub AddSuspectField(ByVal strFieldName As String, ByVal obValue As [Object])
    m_SuspectFields.Add(strFieldName, obValue)
  End Sub

  Public Function GetSuspectField(ByVal strField As String) As Object
    Return m_SuspectFields(strField)
  End Function

  ''' <summary>
  ''' The setter adds or replaces the value for Key. The getter returns Nothing for a missing key.
  ''' </summary>
  Default Public Property Item(ByVal Key As String) As [Object]
    Get
      Return m_ResultsTable.Item(Key)
    End Get
    Set(ByVal Value As [Object])
      m_ResultsTable.Item(Key) = Value
    End Set
  End Property

End Class

End Namespace
