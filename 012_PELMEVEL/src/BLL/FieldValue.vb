' Holds one field's original and current values, wrapped in the optional-value type that matches
' the field's MetaField type, and checks every assignment to the current value. Initialize wraps
' the raw value and copies it into CurrentValue. The CurrentValue setter clears Exception, then
' runs the required, length, character and validator checks in that order. It stores the outcome
' in Exception and raises CurrentValueChanged. IsDirty compares original with current, and Undo
' reassigns the original so the current value is reset and checked again.
Imports PELMEVEL.MetaData

Namespace BLL
	Public Class FieldValue

        Public Event CurrentValueChanged As EventHandler

		Private _metaField As MetaField
		Public Sub New(ByVal metaField As MetaField, ByVal value As Object)
			_metaField = metaField
			Initialize(value)
		End Sub

		Private _exception As Exception
		Public Property Exception() As Exception
			Get
				Return _exception
			End Get
			Set(ByVal Value As Exception)
				_exception = Value
			End Set
		End Property

		Private _originalValue As IOptionalValue
		Public Property OriginalValue() As IOptionalValue
			Get
				Return _originalValue
			End Get
			Set(ByVal Value As IOptionalValue)
				_originalValue = Value
				Me.CurrentValue = Me._originalValue
			End Set
		End Property

        Public Sub Initialize(ByVal value As Object)
            ' A MetaType not listed here leaves _originalValue as it was before the call.
            Select Case _metaField.Type
                Case MetaType.VarChar, MetaType.Char, MetaType.LongVarChar
                    _originalValue = New OptionalString(value)
                Case MetaType.Decimal
                    _originalValue = New OptionalDecimal(value)
                Case MetaType.Integer, MetaType.AutoNumber
                    _originalValue = New OptionalInt(value)
                Case MetaType.Boolean
                    _originalValue = New OptionalBoolean(value)
                Case MetaType.Date
                    _originalValue = New OptionalDateTime(value)
                Case MetaType.Guid
                    ' If the direct wrap fails, the value's text is parsed into a Guid and wrapped
                    ' instead.
                    Try
                        _originalValue = New OptionalGuid(value)
                    Catch
                        _originalValue = New OptionalGuid(New Guid(value.ToString()))
                    End Try
            End Select

            ' A BLLRequiredFieldException from the assignment is ignored so initialization still
            ' completes.
            Try
                Me.CurrentValue = Me._originalValue
            Catch ex As BLLRequiredFieldException
            End Try
        End Sub

		Private _currentValue As IOptionalValue
		Public Property CurrentValue() As IOptionalValue
			Get
				Return _currentValue
			End Get
			Set(ByVal Value As IOptionalValue)

				' Clearing first keeps a failure from an earlier value from lingering when the new
				' value passes.
				Me.Exception = Nothing ' reset exception
				_currentValue = Value

                ' A required field fails on a DBNull value unless it is a primary key.
                If _metaField.Required AndAlso _currentValue.IsDBNull AndAlso (Not _metaField.PrimaryKey) Then
                    Me.Exception = New BLLRequiredFieldException((_metaField.DisplayName + " is verplicht."), _metaField)
                Else
                    ' A MaxLength of 0 or less turns this check off; with MaxLength 10, an
                    ' 11-character value fails.
                    If _metaField.MaxLength > 0 AndAlso _metaField.MaxLength < _currentValue.Value.ToString.Length Then
                        Me.Exception = New Exception(_metaField.DisplayName + " has a maximum length of " + _metaField.MaxLength.ToString + " characters.")
                    ElseIf _metaField.ValCharacters AndAlso _metaField.Type = 0 AndAlso _metaField.Size < 50000 AndAlso (_currentValue.Value.ToString.IndexOf("<") >= 0 OrElse _currentValue.Value.ToString.IndexOf(">") >= 0 OrElse _currentValue.Value.ToString.IndexOf("*") >= 0 OrElse _currentValue.Value.ToString.IndexOf(Convert.ToChar(96)) >= 0 OrElse _currentValue.Value.ToString.IndexOf(Convert.ToChar(145)) >= 0 OrElse _currentValue.Value.ToString.IndexOf(Convert.ToChar(146)) >= 0 OrElse _currentValue.Value.ToString.IndexOf(Convert.ToChar(196)) >= 0 OrElse _currentValue.Value.ToString.IndexOf("%") >= 0) Then
                        Me.Exception = New Exception(_metaField.DisplayName + " cannot contain characters like <, >, * and %.")
                    Else
                        ' The field's validator only sees non-null values; a null value, or a
                        ' field without a validator, leaves Exception as Nothing.
                        Dim validator As ValidatorBase = _metaField.Validator
                        If Not _currentValue.IsDBNull AndAlso Not validator Is Nothing Then
                            Me.Exception = validator.Validate(Value)
                        Else
                            Me.Exception = Nothing
                        End If
                    End If
                End If

                ' Raised after every assignment, whether or not the value passed its checks.
                Me.OnCurrentValueChanged()
			End Set
		End Property

		Public ReadOnly Property Name() As String
			Get
				Return _metaField.PropertyName
			End Get
		End Property

        Public Sub Undo()
            ' Assigning the property to itself runs its setter, which copies the original into
            ' CurrentValue and checks it again.
            Me.OriginalValue = Me.OriginalValue
        End Sub

		Public ReadOnly Property IsDirty() As Boolean
			Get
				' Object.Equals is true when both are Nothing or the original's Equals accepts the
				' current value; right after Initialize both refer to the same instance, so the
				' field is not dirty.
				Return Not Object.Equals(Me._originalValue, Me._currentValue)
			End Get
		End Property

		' to restore the original value
		Private _originalValueBackup As IOptionalValue
		Public Sub BackupOriginalValue()
			' Backup and restore touch only the field and bypass the OriginalValue setter, so
			' CurrentValue, Exception and the event are left unchanged.
			_originalValueBackup = Me._originalValue
		End Sub

		Public Sub RestoreOriginalValue()
			Me._originalValue = _originalValueBackup
		End Sub

		Protected Sub OnCurrentValueChanged()
			' The event args are PropertyChangedEventArgs carrying the field's property name.
			RaiseEvent CurrentValueChanged(Me, New System.ComponentModel.PropertyChangedEventArgs(Name))
		End Sub


    End Class
End Namespace
