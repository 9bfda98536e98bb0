Imports PELMEVEL
Namespace Global.Dictionary.SearchKeyword

  ''' <summary>
  ''' Maps a keyword length to a Fieldname_Collection. Each length entry is created on the first Add
  ''' for that length.
  ''' </summary>
  Friend Class Word_Collection
    Inherits System.Collections.Generic.Dictionary(Of UInt32, Fieldname_Collection)
    Implements IDisposable

    ''' <summary>
    ''' Ruim de hele collectie op
    ''' </summary>
    Public Overridable Sub Dispose() Implements IDisposable.Dispose
      ' The keys are copied first because removing entries while enumerating a Dictionary's Keys
      ' throws.
      For Each key As UInt32 In New List(Of UInt32)(MyBase.Keys)
        MyBase.Item(key).Dispose()
        MyBase.Remove(key)
      Next

    End Sub

    ''' <summary>
    ''' Vind de alternate keywords
    ''' </summary>
    ''' <param name="words">De lengte van de te vinden keyword</param>
    ''' <param name="fieldname">De veldnaam waartussen we willen zoeken (of leeg voor alle velden)</param>
    ''' <returns>Een array van alternate keywords waaraan de lengte en veldnaam voldoen. 
    ''' NULL als niets gevonden is.</returns>
    Public Function FindFormat(ByVal words As UInt32, ByVal fieldname As String) As SKeyword()
      Dim _col As Fieldname_Collection
      ' Returns Nothing when no keywords of this length exist. Otherwise it returns the field
      ' collection's result, which may also be Nothing.
      If (MyBase.TryGetValue(words, _col)) Then
        Return (_col.FindFormat(fieldname))
      Else
        Return (Nothing)
      End If
    End Function

    ''' <summary>
    ''' Vind de alternate keywords
    ''' </summary>
    ''' <param name="minWord">De minimale lengte van de te vinden keyword</param>
    ''' <param name="maxWords">De maximale lengte van de te vinden keyword</param>
    ''' <param name="fieldname">De veldnaam waartussen we willen zoeken (of leeg voor alle velden)</param>
    ''' <returns>Een array van alternate keywords waaraan de lengte en veldnaam voldoen. 
    ''' NULL als niets gevonden is.</returns>
    Public Function FindFormat(ByVal minWord As UInt32, ByVal maxWords As UInt32, ByVal fieldname As String) As SKeyword()
      Dim list As New List(Of SKeyword)
      Dim result As SKeyword()
      Dim _col As Fieldname_Collection
      ' The range is inclusive. If minWord is greater than maxWords, an empty array is returned,
      ' not Nothing. The loop exits after handling maxWords, so UInt32.MaxValue does not overflow
      ' the increment.
      While minWord <= maxWords
        If (MyBase.TryGetValue(minWord, _col)) Then
          result = _col.FindFormat(fieldname)
          If result IsNot Nothing Then list.AddRange(result)
        End If
        If minWord = maxWords Then Exit While
        minWord += 1
      End While
      Return (list.ToArray)
    End Function

    ''' <summary>
    ''' Vind de keywords
    ''' </summary>
    ''' <param name="fieldname">De veldnaam waartussen we willen zoeken (of leeg 
    ''' voor alle velden met alle keyword lengtes</param>
    ''' <returns>Een array van alternate keywords waaraan de veldnaam voldoet. 
    ''' NULL als niets gevonden is.</returns>
    Public Function FindFormat(ByVal fieldname As String) As SKeyword()
      Dim list As New List(Of SKeyword)
      Dim result As SKeyword()
      ' Results follow Dictionary enumeration order, not length order. An empty array is returned
      ' when nothing matches.
      For Each _col As Fieldname_Collection In MyBase.Values
        result = _col.FindFormat(fieldname)
        If result IsNot Nothing Then list.AddRange(result)
      Next
      Return (list.ToArray)
    End Function

    ''' <summary>
    ''' Voeg een alternate keyword toe (die overeenkomst met een keyword)
    ''' </summary>
    ''' <param name="words">De lengte van het keyword</param>
    ''' <param name="fieldname">De veldnaam waarop dit keyword van toepassing is</param>
    ''' <param name="format">De alternate keyword</param>
    ''' <param name="isNumeric">Is de alternate keyword numeriek</param>
    Public Overloads Sub Add(ByVal words As UInt32, ByVal fieldname As String, ByVal format As String, ByVal isNumeric As Boolean)
      Dim _col As Fieldname_Collection
      ' Creates the length entry on first use. Handling of a repeated fieldname and format is left
      ' to Fieldname_Collection.Add.
      If Not (MyBase.TryGetValue(words, _col)) Then
        _col = New Fieldname_Collection()
        MyBase.Add(words, _col)
      End If
      _col.Add(fieldname, format, isNumeric)
    End Sub

  End Class

End Namespace
