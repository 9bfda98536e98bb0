Namespace Wrapper.eBank.Shared.Deleters
    ''' <summary>
    ''' Provides functionality for removing spaces from within a NVP named element (that is or is not numeric but has/must not have spaces).
    ''' </summary>
    Public Class DeleteSpacesProcessor
#Region " Properties "
        ''' <summary>
        ''' Determines the name of NVP element
        ''' </summary>
        Private mNVPName As String
        Public Property NVPName() As String
            Get
                Return mNVPName
            End Get
            Set(ByVal Value As String)
                mNVPName = Value
            End Set
        End Property
#End Region

#Region " Constructors "
#End Region

#Region " Public methods "
        ''' <summary>
        ''' Removes spaces from a NVP element
        ''' </summary>
        ''' <param name="nvp">Holds a NVP parent element</param>
        ''' <remarks>Element can be any string based type. It will remove any spaces that occur between characters.</remarks>
        Public Sub Process(ByVal nvp As NVP.NameValuePair)
            Dim nvps As List(Of NVP.NameValuePair) = Nothing
            Dim nPos As Integer
            Dim sLocal As String
            PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.ResetSearch()
            PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.FindNameValuePair(NVPName, nvp.NameValueTypes)
            nvps = PELMEVEL.Wrapper.eBank.Shared.NVP.NameValuePair.NameValuePairsFound
            For Each n As NVP.NameValuePair In nvps
                nPos = 0
                nPos = 0
                n.Value = n.Value.Trim
                Do While nPos < n.Value.Length
                    sLocal = n.Value.Substring(nPos, 1)
                    If sLocal = " " Then
                        n.Value = n.Value.Remove(nPos, 1)
                    Else
                        nPos += 1
                    End If
                Loop
            Next
        End Sub
#End Region
    End Class
End Namespace
