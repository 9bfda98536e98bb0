Imports System.Collections.Generic

Namespace Wrapper.eBank.Shared.Copiers
	''' <summary>
	''' The CNVPV object copies an existing NVP object to a new NVP object. 
	''' </summary>
	''' <overview>
	''' <para>
	''' the <code>CopyNVPValue</code> Is only used within the <code>ProgrammeFileNVP</code> 
	''' template.  This template reads XML file which contains the contents of the
	''' programme file.  This XML file is created by the caller of the eBank 
	''' library.  You need to include the following action in the XML file for the
	''' programme file you want to read the account number and subsequently copied
	''' to the <code>FileMessageHead 2 3010-02-Subject</code> to NVP group transfer history.
	''' </para>
	''' </overview>
	''' Example:
	''' <code language = "XML">
	'''  <Action name = "CopyNVPValue" groupinglevel = "FileMessageHead 2"
	'''   sourcenvpname = "Geschäftsart"
	'''   destinationnvpname = "Text 1"
	'''   addorientation = left
	'''   seperator =  "/" />
	''' </code>
	Public Class CopyNVPValue
		''' <summary>
		''' If no separator is configured, it stays Chr(0), and that character is still placed
		''' between the two values.
		''' </summary>
		Private mSeperator As Char
        Private mNVPSourceName, mGroupingLevel, mNVPDestinationName As String
		Private mAddOrientation As Orientation

		''' <summary>
		''' Character placed between the copied value and the destination NVP value.
		''' </summary>
		''' <example>
		''' <code language =  "XML">seperator =  "/"</code>
		''' </example>
		Public Property Seperator() As Char
			Get
				Return mSeperator
			End Get
			Set
				mSeperator = Value
			End Set
		End Property

		''' <summary>
		''' Name of source NVP value that is copied to the new NVP group.
		''' </summary>
		''' <example>
		''' <code language =  "XML">sourcenvpname =  "Geschäftsart"</code>
		''' </example>
		Public Property SourceNVPName() As String
			Get
				Return mNVPSourceName
			End Get
			Set(ByVal Value As String)
				mNVPSourceName = Value
			End Set
		End Property

		''' <summary>
		''' Name of destination NVP group in which the source is copied.
		''' </summary>
		''' <example>
		''' <code language =  "XML">destinationnvpname =  "Text 1"</code>
		''' </example>
		Public Property DestinationNVPName() As String
			Get
				Return mNVPDestinationName
			End Get
			Set(ByVal Value As String)
				mNVPDestinationName = Value
			End Set
		End Property

		''' <summary>
		''' Root level element of the NVP group.
		''' </summary>
		''' <example>
		''' <code language =  "XML">groupinglevel =  "FileMessageHead 2"</code>
		''' </example>
		Public Property GroupingLevel() As String
			Get
				Return mGroupingLevel
			End Get
			Set
				mGroupingLevel = Value
			End Set
		End Property

		''' <summary>
		''' Which values orientation are respect to the destination NVP value.
		''' Possible orientations are <code>left</code> or <code>right </code> the destination NVPname.
		''' </summary>
		Public Property AddOrientation() As Orientation
			Get
				Return mAddOrientation
			End Get
			Set(ByVal Value As Orientation)
				mAddOrientation = Value
			End Set
		End Property

		Public Sub New()
			MyBase.New()

		End Sub

		''' <summary>
		''' This method is called by the framework to process the action
		''' </summary>
		''' <param name= "rootNvp" >the nvp tree</param> 
		Public Sub Process(ByVal rootNvp As NVP.NameValuePair)
			Dim val As String = Nothing
            Dim pairs As List(Of NVP.NameValuePair) = Nothing



			If rootNvp IsNot Nothing Then
                ' Results come back through the shared NameValuePairsFound. Each search is
                ' therefore preceded by ResetSearch, and its result is read before the next
                ' search. pairs keeps the group list while the inner searches run.
                NVP.NameValuePair.ResetSearch()
                NVP.NameValuePair.FindNameValuePair(Me.GroupingLevel, rootNvp.NameValueTypes)
                pairs = NVP.NameValuePair.NameValuePairsFound
                ' In each group only the first source match and the first destination match are
                ' used. A group with an empty source value or no destination is skipped.
                If pairs.Count <> 0 Then
                    '           First NVP that meets the condition is copied and 
                    '          then iterate trough the base for remaining NVP groups 
                    '          and copy the value to the destination
                    For Each currNVP As NVP.NameValuePair In pairs
                        NVP.NameValuePair.ResetSearch()
                        NVP.NameValuePair.FindNameValuePair(Me.SourceNVPName, currNVP.NameValueTypes)

                        If NVP.NameValuePair.NameValuePairsFound.Count <> 0 Then
                            val = NVP.NameValuePair.NameValuePairsFound.Item(0).Value
                            If val <> "" Then
                                NVP.NameValuePair.ResetSearch()
                                NVP.NameValuePair.FindNameValuePair(Me.DestinationNVPName, currNVP.NameValueTypes)

                                If NVP.NameValuePair.NameValuePairsFound.Count <> 0 Then
                                    ' With any orientation other than Left or Right, the
                                    ' destination is left unchanged.
                                    Select Case AddOrientation
                                        Case Orientation.Left
                                            ' Example: source "A", separator "/", destination "B"
                                            ' gives "A/B" for Left and "B/A" for Right. Running
                                            ' Process twice adds the value twice.
                                            NVP.NameValuePair.NameValuePairsFound.Item(0).Value = val & Seperator & NVP.NameValuePair.NameValuePairsFound.Item(0).Value
                                        Case Orientation.Right
                                            NVP.NameValuePair.NameValuePairsFound.Item(0).Value = NVP.NameValuePair.NameValuePairsFound.Item(0).Value & Seperator & val
                                    End Select
                                End If
                            End If
                        End If
                    Next
                End If
			End If

		End Sub

	End Class
End Namespace
