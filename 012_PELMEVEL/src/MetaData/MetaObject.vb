#Region " Imports "

Imports PELMEVEL.DAL

#End Region

Namespace MetaData
    ''' <summary>
    ''' Describes one table: its physical name, display names, field metadata and the CRUD object
    ''' that works on it.
    ''' </summary>
    Public Class MetaObject
        Private _physicalName As String
        ''' <summary>
        '''     Gets or sets the physical name of the table.
        ''' </summary>
        Public Property PhysicalName() As String
            Get
                Return _physicalName
            End Get
            Set(ByVal Value As String)
                _physicalName = Value
            End Set
        End Property

        Private _logicalName As String
        ''' <summary>
        '''     Gets or sets the logical name of the table.
        ''' </summary>
        Public Property LogicalName() As String
            Get
                Return _logicalName
            End Get
            Set(ByVal Value As String)
                _logicalName = Value
            End Set
        End Property

        Private _logicalPluralName As String
        ''' <summary>
        ''' Gets or sets the logical name in plural of the table.
        ''' </summary>
        Public Property LogicalPluralName() As String
            Get
                Return _logicalPluralName
            End Get
            Set(ByVal Value As String)
                _logicalPluralName = Value
            End Set
        End Property

        Private _metaFields As New MetaFieldCollection
        ''' <summary>
        '''     Gets a collection with metadata for the fields.
        ''' </summary>
        Public ReadOnly Property MetaFields() As MetaFieldCollection
            Get
                Return _metaFields
            End Get
        End Property

        Private _crud As CrudBase
        ''' <summary>
        '''     Gets or sets the delegate object to do the CRUD operations.
        ''' </summary>
        Public Property Crud() As CrudBase
            Get
                Return _crud
            End Get
            Set(ByVal Value As CrudBase)
                _crud = Value
            End Set
        End Property

		Private _lockType As LockTypes
		Public Property LockType() As LockTypes
			Get
				Return _lockType
			End Get
			Set(ByVal Value As LockTypes)
				_lockType = Value
			End Set
		End Property

#Region " Constructor "

		''' <summary>
		''' Both physicalName and crud are required, and an empty physicalName counts as missing. A
		''' missing logicalName falls back to physicalName, while logicalPluralName is stored as
		''' given, even when Nothing.
		''' </summary>
		Public Sub New(ByVal physicalName As String, ByVal logicalName As String, ByVal logicalPluralName As String, ByVal crud As CrudBase)
			If physicalName Is Nothing OrElse String.Empty = physicalName Then
				Throw New ArgumentNullException("physicalName")
			End If
			Me.PhysicalName = physicalName
			' After construction LogicalName is never empty, because an empty or Nothing value is
			' replaced by the physical name.
			If logicalName Is Nothing OrElse String.Empty = logicalName Then
				Me.LogicalName = physicalName
			Else
				Me.LogicalName = logicalName
			End If
            Me.LogicalPluralName = logicalPluralName
			If crud Is Nothing Then
				Throw New ArgumentNullException("crud")
			End If
			_crud = crud
		End Sub

#End Region

    End Class
End Namespace
