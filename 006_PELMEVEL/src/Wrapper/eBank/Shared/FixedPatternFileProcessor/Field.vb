Imports PELMEVEL.Wrapper.eBank.Shared


Namespace Wrapper.eBank.Shared.FixedPatternFileProcessor


#Region " Field "


    ''' <summary>
    ''' Pairs a name with an Int32 index as a plain data holder, storing values directly except for
    ''' the name's empty-value rule.
    ''' </summary>
    Public Class Field
        Private mName As String
        Private mIndex As Int32

        ''' <summary>
        ''' Setting Nothing or an empty string leaves the previous name, because VB compares Nothing
        ''' equal to "".
        ''' </summary>
        Public Property Name() As String
            Get
                Return mName
            End Get
            Set(ByVal Value As String)
                If Value <> "" Then mName = Value
            End Set
        End Property

        Public Property Index() As Int32
            Get
                Return mIndex
            End Get
            Set(ByVal Value As Int32)
                ' Any Int32 is accepted, including negative values.
                mIndex = Value
            End Set
        End Property

        ''' <summary>
        ''' Leaves Name as Nothing and Index as 0 until they are set.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal name As String, ByVal index As Int32)
            ' Going through the property applies the empty-name rule, so New("", 3) gives Name
            ' Nothing and Index 3.
            Me.Name = name
            Me.Index = index
        End Sub
    End Class

#End Region


End Namespace
