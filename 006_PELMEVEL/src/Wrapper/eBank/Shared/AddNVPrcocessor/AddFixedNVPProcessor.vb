' Attaches one fixed name/value pair to every pair, under a given pair, whose name is
' GroupingLevel. The search runs through shared state on NameValuePair, so ResetSearch,
' FindNameValuePair and the read of NameValuePairsFound must happen in that order. The same
' NVPToAdd object is passed to every Add call.
Imports PELMEVEL.Wrapper.eBank.Shared.NVP


Namespace Wrapper.eBank.Shared.AddNVPrcocessor
    Public Class AddFixedNVPProcessor
        Private mNVPToAdd As NameValuePair
        Private mGroupingLevel As String

        Public Property GroupingLevel() As String
            Get
                Return mGroupingLevel
            End Get
            Set(ByVal value As String)
                mGroupingLevel = value
            End Set
        End Property

        Public Property NVPToAdd() As NameValuePair
            Get
                Return mNVPToAdd
            End Get
            Set(ByVal value As NameValuePair)
                mNVPToAdd = value
            End Set
        End Property

        Public Sub New(ByVal nvpToAdd As NameValuePair)
            mNVPToAdd = nvpToAdd
        End Sub

        Public Sub New(ByVal name As String, ByVal value As String)
            mNVPToAdd = New NameValuePair(name, value)
        End Sub


        ''' <summary>
        ''' Unlike the other processors, this one does not check nvp for Nothing before reading
        ''' nvp.NameValueTypes.
        ''' </summary>
        Public Sub Process(ByVal nvp As NameValuePair)
            Dim nvps As Collections.Generic.List(Of NameValuePair) = Nothing
            NameValuePair.ResetSearch()
            NameValuePair.FindNameValuePair(GroupingLevel, nvp.NameValueTypes)
            nvps = NameValuePair.NameValuePairsFound

            For Each mynvp As NameValuePair In nvps
                mynvp.Add(NVPToAdd)
            Next

        End Sub
    End Class


End Namespace
