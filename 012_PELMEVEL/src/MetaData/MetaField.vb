' Describes one data column: its column, property and display names, type, size, maximum length,
' required and key flags, plus the list and edit display settings. Constructors create both
' display objects with widths derived from size, then set Size before Type. The Type setter reads
' Size and writes to those display objects. The ForeignKey setter also changes display settings.
' FieldValue reads Required, PrimaryKey, MaxLength, ValCharacters, Size, Type and Validator to
' check values.
Namespace MetaData

    Public Class MetaField

        ''' <summary>
        ''' When set, FieldValue calls this validator for each non-null value; Nothing skips that
        ''' check.
        ''' </summary>
        Public Validator As ValidatorBase

        Public Sub New(ByVal name As String, ByVal type As MetaType, ByVal size As Integer, ByVal required As Boolean)
            ' One name serves as column, property and display name.
            Me.New(name, name, name, type, size, required)
        End Sub

        Public Sub New(ByVal name As String, ByVal type As MetaType, ByVal size As Integer, ByVal maxlength As Integer, ByVal required As Boolean)
            ' After the chained constructor, both display objects are rebuilt from the name and
            ' Size and Type are set again, so the Type setter runs a second time on the new
            ' objects.
            Me.New(name, name, name, type, size, maxlength, required)
            ' List width is size times 6 capped at 150, and edit width is size times 7 capped at
            ' 250; size 20 gives 120 and 140, while size 40 gives 150 and 250.
            _displayList = New MetaFieldDisplayList(name, Math.Min(size * 6, 150), maxlength)
            _displayList.MetaField = Me
            _displayEdit = New MetaFieldDisplayEdit(name, Math.Min(size * 7, 250), maxlength)
            _displayEdit.MetaField = Me

            _columnName = name
            _propertyName = name
            Me.DisplayName = name
            Me.Size = size
            Me.Type = type
            Me.Required = required
        End Sub

        Public Sub New(ByVal name As String, ByVal type As MetaType, ByVal size As Integer, ByVal maxlength As Integer, ByVal required As Boolean, ByVal valcharacters As Boolean)
            ' Works like the previous overload; the chained constructor has already stored
            ' valcharacters.
            Me.New(name, name, name, type, size, maxlength, required, valcharacters)
            _displayList = New MetaFieldDisplayList(name, Math.Min(size * 6, 150), maxlength)
            _displayList.MetaField = Me
            _displayEdit = New MetaFieldDisplayEdit(name, Math.Min(size * 7, 250), maxlength)
            _displayEdit.MetaField = Me

            _columnName = name
            _propertyName = name
            Me.DisplayName = name
            Me.Size = size
            Me.MaxLength = maxlength
            Me.Type = type
            Me.Required = required
        End Sub

        Private _displayNameInTable As Boolean = True
        ''' <summary>
        ''' DefaultValue starts as DBNull.Value, and DisplayNameInTable starts as True.
        ''' </summary>
        Public DefaultValue As Object = DBNull.Value

        Public Sub New(ByVal columnName As String, ByVal propertyName As String, ByVal displayName As String, ByVal type As MetaType, ByVal size As Integer, ByVal required As Boolean)
            ' Without a max length, MaxLength stays 0, which turns off FieldValue's length check.
            _displayList = New MetaFieldDisplayList(displayName, Math.Min(size * 6, 150))
            _displayList.MetaField = Me
            _displayEdit = New MetaFieldDisplayEdit(displayName, Math.Min(size * 7, 250))
            _displayEdit.MetaField = Me

            _columnName = columnName
            _propertyName = propertyName
            Me.DisplayName = displayName
            ' Size is set before Type because the Type setter reads Size and the display objects
            ' created above.
            Me.Size = size
            Me.Type = type
            Me.Required = required
        End Sub

        Public Sub New(ByVal columnName As String, ByVal propertyName As String, ByVal displayName As String, ByVal type As MetaType, ByVal size As Integer, ByVal maxlength As Integer, ByVal required As Boolean)
            _displayList = New MetaFieldDisplayList(displayName, Math.Min(size * 6, 150), maxlength)
            _displayList.MetaField = Me
            _displayEdit = New MetaFieldDisplayEdit(displayName, Math.Min(size * 7, 250), maxlength)
            _displayEdit.MetaField = Me

            _columnName = columnName
            _propertyName = propertyName
            Me.DisplayName = displayName
            Me.Size = size
            Me.MaxLength = maxlength
            Me.Type = type
            Me.Required = required
        End Sub

        Public Sub New(ByVal columnName As String, ByVal propertyName As String, ByVal displayName As String, ByVal type As MetaType, ByVal size As Integer, ByVal maxlength As Integer, ByVal required As Boolean, ByVal valcharacters As Boolean)
            _displayList = New MetaFieldDisplayList(displayName, Math.Min(size * 6, 150), maxlength)
            _displayList.MetaField = Me
            _displayEdit = New MetaFieldDisplayEdit(displayName, Math.Min(size * 7, 250), maxlength)
            _displayEdit.MetaField = Me

            _columnName = columnName
            _propertyName = propertyName
            Me.DisplayName = displayName
            Me.Size = size
            Me.MaxLength = maxlength
            Me.Type = type
            Me.Required = required
            ' ValCharacters is set only by the overloads that take it; otherwise it stays False
            ' and FieldValue skips the character check.
            Me.ValCharacters = valcharacters
        End Sub

		Private _columnName As String
		Public ReadOnly Property ColumnName() As String
			Get
				Return _columnName
			End Get
		End Property

		Private _displayEdit As MetaFieldDisplayEdit
        Public ReadOnly Property DisplayEdit() As MetaFieldDisplayEdit
            Get
                Return _displayEdit
            End Get
        End Property

		Private _displayList As MetaFieldDisplayList
		Public ReadOnly Property DisplayList() As MetaFieldDisplayList
			Get
				Return _displayList
			End Get
		End Property

		Public Property DisplayNameInTable() As Boolean
			Get
				Return _displayNameInTable
			End Get
			Set(ByVal Value As Boolean)
				_displayNameInTable = Value
			End Set
		End Property

        Private _displayName As String
        Public Property DisplayName() As String
            Get
                Return _displayName
			End Get
            Set(ByVal Value As String)
                _displayName = Value
            End Set
        End Property

        Private _foreignKey As BLL.BOManager
        Public Property ForeignKey() As BLL.BOManager
            Get
                Return _foreignKey
            End Get
            Set(ByVal Value As BLL.BOManager)
                _foreignKey = Value
                ' Setting Nothing only clears the reference; display settings changed by an
                ' earlier manager are not restored.
                If Value Is Nothing Then
                    Return
                End If
                Me.DisplayList.Visible = False
                Me.DisplayList.Showable = False
                Me.DisplayEdit.ControlType = MetaData.ControlTypes.ComboBox
            End Set
        End Property


        Private _primaryKey As Boolean
        Public Property PrimaryKey() As Boolean
            Get
                Return _primaryKey
            End Get
            Set(ByVal Value As Boolean)
                _primaryKey = Value
            End Set
        End Property

		Private _propertyName As String
		Public ReadOnly Property PropertyName() As String
			Get
				Return _propertyName
			End Get
		End Property

		Private _required As Boolean
		Public Property [Required]() As Boolean
			Get
				Return _required
			End Get
			Set(ByVal Value As Boolean)
				_required = Value
			End Set
		End Property

        Private _size As Integer
        Public Property Size() As Integer
            Get
                Return _size
            End Get
            Set(ByVal Value As Integer)
                _size = Value
            End Set
        End Property

        Private _maxLength As Integer
        Public Property MaxLength() As Integer
            Get
                Return _maxLength
            End Get
            Set(ByVal Value As Integer)
                _maxLength = Value
            End Set
        End Property

        Private _valcharacters As Boolean
        Public Property ValCharacters() As Boolean
            Get
                Return _valcharacters
            End Get
            Set(ByVal Value As Boolean)
                _valcharacters = Value

            End Set
        End Property

        Private _type As MetaType
        Public Property Type() As MetaType
            Get
                Return _type
            End Get
            Set(ByVal Value As MetaType)
                _type = Value

                ' A size of 200 or more selects a multi-line editor and hides the field from
                ' lists, whatever the type; type-specific widths below can still override the 250.
                If Me.Size >= 200 Then
                    Me.DisplayEdit.ControlType = ControlTypes.MultiLineTextBox
                    Me.DisplayEdit.Width = 250
                    Me.DisplayList.Showable = False
                    Me.DisplayList.Visible = False
                End If


                ' Only AutoNumber, Guid, Decimal, Integer, Boolean and Date get type-specific
                ' settings; other types keep only the size rule above.
                Select Case Type
                    Case MetaType.AutoNumber, MetaType.Guid
                        Me.DisplayList.Visible = False
                        Me.DisplayList.Showable = False
                        Me.DisplayEdit.Visible = False
                    Case MetaType.Decimal
                        Me.DisplayEdit.ControlType = ControlTypes.NumberBox
                        Me.DisplayEdit.FormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.Clone()
                        ' Width follows size, so a Decimal of size 200 ends with width 2000 after
                        ' the size rule set 250.
                        Me.DisplayEdit.Width = Me.Size * 10
                    Case MetaType.Integer
                        Me.DisplayEdit.ControlType = ControlTypes.NumberBox
                        Me.DisplayEdit.Width = Me.Size * 10
                        ' A clone is used because the current culture's NumberFormat may be
                        ' read-only, and changing it would affect the whole thread.
                        Me.DisplayEdit.FormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.Clone()
                        ' Zero decimal digits makes the number box show whole numbers only.
                        CType(Me.DisplayEdit.FormatInfo, System.Globalization.NumberFormatInfo).NumberDecimalDigits = 0
                        Me.DisplayList.FormatString = "G"
                    Case MetaType.Boolean
                        Me.DisplayEdit.ControlType = ControlTypes.CheckBox
                        ' Width is ten per caption character, so a 6-character caption gives 60.
                        Me.DisplayEdit.Width = Me.DisplayEdit.Caption.Length * 10
                    Case MetaType.Date
                        Me.DisplayEdit.ControlType = ControlTypes.DateBox
                        Me.DisplayEdit.Width = 120
                End Select
            End Set
        End Property

    End Class
End Namespace
