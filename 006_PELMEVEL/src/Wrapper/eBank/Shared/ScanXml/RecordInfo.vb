Namespace Wrapper.eBank.Shared.ScanXml
''' <summary>
''' Header and Record start as new instances, so they are never Nothing unless a caller assigns
''' Nothing.
''' </summary>
Public Class Configuration

#Region "Members"

  ''' <summary>
  ''' Name has no initializer, so it stays Nothing until a caller sets it; no property here checks
  ''' or trims it.
  ''' </summary>
  Private mName As String

  Private mHeader As New HeaderInfo
  Private mRecord As New RecordInfo

#End Region

#Region "Constructors"

#End Region

#Region "Functions"

#End Region

#Region "Properties"

  Public Property Name() As String
    Get
      Return Me.mName
    End Get
    Set(ByVal value As String)
      Me.mName = value
    End Set
  End Property

  Public Property Header() As HeaderInfo
    Get
      Return Me.mHeader
    End Get
    Set(ByVal value As HeaderInfo)
      Me.mHeader = value
    End Set
  End Property

  ''' <summary>
  ''' RecordInfo is a class, so this getter returns the held instance itself, and edits made through
  ''' it change this configuration directly.
  ''' </summary>
  Public Property Record() As RecordInfo
    Get
      Return Me.mRecord
    End Get
    Set(ByVal value As RecordInfo)
      ' Assigning swaps the reference only; a caller still holding the earlier RecordInfo keeps
      ' editing an object no longer attached here.
      Me.mRecord = value
    End Set
  End Property

#End Region

End Class

''' <summary>
''' Each property stores and returns its value exactly as given, with no validation.
''' </summary>
Public Class RecordInfo

#Region "Members"

  ''' <summary>
  ''' Both names start as Nothing and are independent; setting one never fills in the other.
  ''' </summary>
  Private mCollectiveName As String
  Private mName As String
  ''' <summary>
  ''' Rows starts as an empty collection. The setter accepts Nothing.
  ''' </summary>
  Private mRows As New RowInfoCollection

#End Region

#Region "Constructors"

#End Region

#Region "Functions"

#End Region

#Region "Properties"

  Public Property Name() As String
    Get
      Return Me.mName
    End Get
    Set(ByVal value As String)
      Me.mName = value
    End Set
  End Property

  Public Property CollectiveName() As String
    Get
      Return Me.mCollectiveName
    End Get
    Set(ByVal value As String)
      Me.mCollectiveName = value
    End Set
  End Property

  Public Property Rows() As RowInfoCollection
    Get
      Return mRows
    End Get
    Set(ByVal value As RowInfoCollection)
      mRows = value
    End Set
  End Property

#End Region

End Class
End Namespace
