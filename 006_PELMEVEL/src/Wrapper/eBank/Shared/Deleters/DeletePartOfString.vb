Option Explicit On 
Option Strict On

Imports System.Collections.Generic
Imports PELMEVEL.Wrapper.eBank.Shared.NVP
Imports PELMEVEL.Wrapper.eBank.Shared.IDE

Namespace Wrapper.eBank.Shared.Deleters
	Public Class DeletePartOfString

		Public Property LengthToDelete() As Integer
			Get
				Return mLengthToDelete
			End Get
			Set(ByVal Value As Integer)
				mLengthToDelete = Value
			End Set
		End Property
		''' <summary>
		''' Any value of 0 or below, including this default of -1, makes Process cut everything
		''' after the separator instead of a fixed count.
		''' </summary>
		Private mLengthToDelete As Integer = -1

		Public Property NVPName() As String
			Get
				Return mName
			End Get
            Set(ByVal Value As String)
                mName = Value
            End Set
        End Property
		Private mName As String

		Public Property DeleterSeperator() As Char
			Get
                Return mDeleteSeperator
            End Get
            Set(ByVal value As Char)
			mDeleteSeperator = value
            End Set
        End Property
		Private mDeleteSeperator As Char

		Public Property IncludeSeperatorInDelete() As Boolean
			Get
                Return mIncludeSeperator
            End Get
            Set(ByVal value As Boolean)
			mIncludeSeperator = value
            End Set
        End Property
		Private mIncludeSeperator As Boolean

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Searches through NameValuePair's own shared search state, so the reset, the find and the
        ''' read of NameValuePairsFound must run in this order. Each found value is then cut at its
        ''' first DeleterSeperator. A Nothing nvp leaves everything unchanged.
        ''' </summary>
        Public Sub Process(ByRef nvp As NameValuePair)
            Dim results As List(Of NameValuePair) = Nothing

            If nvp IsNot Nothing Then
                mNVP = nvp

                ' reset any info from a previous search
                NameValuePair.ResetSearch()

                ' find name value pair
                NameValuePair.FindNameValuePair(Me.NVPName, mNVP.NameValueTypes)

                ' get the matching items
                results = NameValuePair.NameValuePairsFound

                'loop through the results
                For Each col As NameValuePair In results
                    'look for the seperator
                    Dim index As Integer = col.Value.IndexOf(Me.DeleterSeperator)

                    ' Only a separator after the first character counts: -1 (absent) and 0 leave
                    ' the value unchanged. For "AB/123" with '/', index is 2.
                    If index > 0 Then
                        If Me.IncludeSeperatorInDelete Then
                            'remove the seperator and length characters
                            If Me.LengthToDelete > 0 Then
                                ' The count includes the separator itself, so "AB/123" with length
                                ' 3 loses "/12" and becomes "AB3". String.Remove throws
                                ' ArgumentOutOfRangeException if the count runs past the end of
                                ' the value.
                                col.Value = col.Value.Remove(index, Me.LengthToDelete)
                            Else
                                'remove the seperator and everything to the right
                                col.Value = col.Value.Remove(index)
                            End If
                        Else
                            'remove the length characters
                            If Me.LengthToDelete > 0 Then
                                ' Keeps the separator and removes the count after it, so "AB/123"
                                ' with length 3 becomes "AB/". A count running past the end throws
                                ' as above.
                                col.Value = col.Value.Remove(index + 1, Me.LengthToDelete)
                            Else
                                'remove everything to the right of the seperator
                                col.Value = col.Value.Substring(0, index + 1)
                            End If
                        End If
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Holds the last pair passed to Process. Only its NameValueTypes is read, to scope the
        ''' search.
        ''' </summary>
        Private mNVP As NameValuePair

    End Class ' DeletePartOfString
End Namespace
