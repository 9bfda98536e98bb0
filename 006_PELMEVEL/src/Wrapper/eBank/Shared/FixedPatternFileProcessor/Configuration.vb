' Holds the settings that a fixed-pattern translator reads: the record pattern, identification and
' record name as strings, plus the list of named fields to extract. ProcessorCSV fills one of
' these before parsing.
Namespace Wrapper.eBank.Shared.FixedPatternFileProcessor

    Public Class Configuration

        Public Property Pattern() As String
            Get
                Return mPattern
            End Get
            Set(ByVal value As String)
                mPattern = value
            End Set
        End Property
        Private mPattern As String

        Public Property Identification() As String
            Get
                Return mIdentification
            End Get
            Set(ByVal value As String)
                mIdentification = value
            End Set
        End Property
        Private mIdentification As String

        Public Property RecordName() As String
            Get
                Return mRecordName
            End Get
            Set(ByVal value As String)
                mRecordName = value
            End Set
        End Property
        Private mRecordName As String

        Public Property Fields() As FieldCollection
            Get
                Return mFields
            End Get
            Set(ByVal value As FieldCollection)
                mFields = value
            End Set
        End Property

        ''' <summary>
        ''' Created together with the object, so callers can Add fields without assigning a
        ''' collection first; the setter can still replace it, including with Nothing.
        ''' </summary>
        Private mFields As New FieldCollection

        Sub New()

        End Sub

    End Class
End Namespace
