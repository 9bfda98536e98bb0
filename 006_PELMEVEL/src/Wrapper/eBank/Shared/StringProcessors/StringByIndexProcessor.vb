' Builds a new string by picking characters from a pair's value at positions listed in a
' dash-separated pattern. The result either replaces the value or is added to the pair as a child
' under Name.
Imports System.Collections.Generic
Imports PELMEVEL.Wrapper.eBank.Shared.Collections

Namespace Wrapper.eBank.Shared.StringProcessors

    Public Class StringByIndexProcessor

        Private mIndexes() As String

        Private mName As String
        Private mField As String

        Public Property Indexes() As String()
            Get
                Return mIndexes
            End Get
            Set(ByVal Value As String())
                mIndexes = Value
            End Set
        End Property

        Public Property FieldToActOn() As String
            Get
                Return mField
            End Get
            Set(ByVal Value As String)
                mField = Value
            End Set
        End Property

        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal Value As String)
                mName = Value
            End Set
        End Property

        ''' <summary>
        ''' Example: "3-0-1" splits into {"3","0","1"}; the parts stay strings and are converted on
        ''' each use. A Nothing pattern throws here.
        ''' </summary>
        Public Sub New(ByVal indexPattern As String, ByVal nvpName As String)
            mIndexes = indexPattern.Split(CChar("-"))
            mName = nvpName
        End Sub

        Public Sub Process(ByVal nvp As NVP.NameValuePair)
            Dim nvps As List(Of NVP.NameValuePair) = Nothing
            If Not nvp Is Nothing Then
                PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.ResetSearch()
                PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.FindNameValuePair(FieldToActOn, nvp.NameValueTypes)
                nvps = PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound
                For Each n As NVP.NameValuePair In nvps
                    Transform(n)
                Next
            End If
        End Sub

        Private Sub Transform(ByVal nvp As NVP.NameValuePair)
            Dim characters() As Char = nvp.Value.ToCharArray
            Dim strBuffer As String = ""

            For Each i As String In mIndexes
                ' With value "ABCDEF" and indexes 3, 0, 1 the result is "DAB". Indexes may repeat;
                ' an empty or non-numeric part throws FormatException, and an index past the end
                ' throws IndexOutOfRangeException.
                strBuffer = strBuffer & characters(Convert.ToInt32(i))
            Next

            ' If Name is Nothing or matches this pair's own name, the value is overwritten in
            ' place; otherwise the pair keeps its value and the result is passed to nvp.Add under
            ' Name.
            If nvp.Name = Name OrElse Name Is Nothing Then
                nvp.Value = strBuffer
            Else
                nvp.Add(Name, strBuffer)
            End If
        End Sub

    End Class

End Namespace
