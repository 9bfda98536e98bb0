' Copies part of one value into another within a name-value tree. For each node found at
' GroupingLevel, it takes the first SourceNVPName child, cuts out text before the first EndChar or
' after the last one, optionally replaces that text in the source with a space, and adds it before
' or after the first DestinationNVPName child's value. Every lookup uses NameValuePair's shared
' search, which is reset, run and then read from NameValuePairsFound.
Option Explicit On

Imports PELMEVEL.Wrapper.eBank.Shared.NVP

Namespace Wrapper.eBank.Shared.Copiers
	Public Class CopyPartOfNVPToOtherNVP
    Private mGroupingLevel As String
    Private mSourceNVPName As String
    Private mReadOrientation As Orientation
    Private mWriteOrientation As Orientation
    Private mEndChar As Char
    Private mRemovePart As Boolean
    Private mDestinationNVPName As String

    Public Property GroupingLevel() As String
      Get
        Return mGroupingLevel
      End Get
      Set(ByVal Value As String)
        mGroupingLevel = Value
      End Set
    End Property

    Public Property SourceNVPName() As String
      Get
        Return mSourceNVPName
      End Get
      Set(ByVal Value As String)
        mSourceNVPName = Value
      End Set
    End Property

    Public Property ReadOrientation() As Orientation
      Get
        Return mReadOrientation
      End Get
      Set(ByVal Value As Orientation)
        mReadOrientation = Value
      End Set
    End Property

    Public Property WriteOrientation() As Orientation
      Get
        Return mWriteOrientation
      End Get
      Set(ByVal Value As Orientation)
        mWriteOrientation = Value
      End Set
    End Property

    Public Property EndChar() As Char
      Get
        Return mEndChar
      End Get
      Set(ByVal Value As Char)
        mEndChar = Value
      End Set
    End Property

    Public Property RemoveFoundPart() As Boolean
      Get
        Return mRemovePart
      End Get
      Set(ByVal Value As Boolean)
        mRemovePart = Value
      End Set
    End Property

    Public Property DestinationNVPName() As String
      Get
        Return mDestinationNVPName
      End Get
      Set(ByVal Value As String)
        mDestinationNVPName = Value
      End Set
    End Property

    Public Sub New()
		End Sub

		''' <summary>
		''' A Nothing input does nothing. Each inner search begins with ResetSearch, so matches from
		''' one lookup do not carry into the next.
		''' </summary>
		Public Sub Process(ByVal nvp As NameValuePair)
			Dim sourceValue As String = Nothing
      Dim newValue As String = Nothing
			Dim destinationValue As String = Nothing
			Dim destinationNVP As NameValuePair = Nothing
			Dim nvpCol As List(Of NameValuePair) = Nothing

			If Not nvp Is Nothing Then
				NameValuePair.ResetSearch()
				NameValuePair.FindNameValuePair(GroupingLevel, nvp.NameValueTypes)
				nvpCol = NameValuePair.NameValuePairsFound
				For Each item As NameValuePair In nvpCol
					NameValuePair.ResetSearch()
          NameValuePair.FindNameValuePair(SourceNVPName, item.NameValueTypes)
					If NameValuePair.NameValuePairsFound.Count > 0 Then
            ' Only the first source match under the group is used.
            sourceValue = NameValuePair.NameValuePairsFound.Item(0).Value
            newValue = ParseNewValue(sourceValue)

            If Not newValue Is Nothing Then
              ' Replace swaps every occurrence of the cut text for a space, so "AB/CD/AB" with
              ' "AB" becomes " /CD/ ". The source is changed even when no destination node exists.
              If RemoveFoundPart AndAlso newValue <> "" Then
                NameValuePair.NameValuePairsFound.Item(0).Value = NameValuePair.NameValuePairsFound.Item(0).Value.Replace(newValue, " ")
              End If

              NameValuePair.ResetSearch()
              NameValuePair.FindNameValuePair(DestinationNVPName, item.NameValueTypes)
              If NameValuePair.NameValuePairsFound.Count > 0 Then
                destinationNVP = NameValuePair.NameValuePairsFound.Item(0)
                destinationValue = destinationNVP.Value

                ' Left adds a space between the part and the old value, while Right joins them
                ' directly. Any other orientation writes the old value back unchanged.
                Select Case WriteOrientation
                  Case Orientation.Left
                    destinationValue = newValue + " " + destinationValue
                  Case Orientation.Right
                    destinationValue = destinationValue + newValue
                End Select

                destinationNVP.Value = destinationValue
              End If
            End If
          End If
				Next
			End If

		End Sub

    ''' <summary>
    ''' Returns Nothing for empty input, for a missing EndChar, or for EndChar at index 0, and
    ''' nothing is then written. With "AB/CD" and "/", Left gives Substring(0, 2) = "AB", and Right
    ''' gives the text after the last "/", "CD".
    ''' </summary>
    Private Function ParseNewValue(ByVal value As String) As String
      Dim endCharIndex As Integer = 0
      Dim newValue As String = Nothing

      If value <> "" Then
        Select Case ReadOrientation
          Case Orientation.Left
            endCharIndex = value.IndexOf(EndChar)
            If endCharIndex > 0 Then
              newValue = value.Substring(0, endCharIndex)
              Return newValue
            Else
              Return Nothing
            End If
          Case Orientation.Right
            endCharIndex = value.LastIndexOf(EndChar)
            If endCharIndex > 0 Then
              ' When EndChar is the last character, this returns "", not Nothing. The source is
              ' then left as it is, but the destination is still written, gaining only a space on
              ' Left.
              newValue = value.Substring(endCharIndex + 1)
              Return newValue
            Else
              Return Nothing
            End If
          Case Else
            Return Nothing
        End Select
      Else
        Return Nothing
      End If
    End Function

	End Class
End Namespace
