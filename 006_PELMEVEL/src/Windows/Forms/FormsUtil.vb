Imports System.Windows.Forms
Imports System.Drawing
Imports System.Reflection
Imports System.ComponentModel
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Formatters.Binary

Imports PELMEVEL.BLL
Imports PELMEVEL.MetaData

Imports Janus.Windows.GridEX
Imports System.Resources

Namespace Windows.Forms
''' <summary>
''' A class that contains utility functions for Windows Forms.
''' </summary>
Public Class FormsUtil

    ''' <summary>
    ''' Created once, on first use of FormsUtil. The table is written to the store only when Close
    ''' runs.
    ''' </summary>
    Public Shared ReadOnly Settings As IsolatedUserSettings = New IsolatedUserSettings(StringCodec.SettingsStoreName)
    Public Shared ReadOnly ResourceManager As ResourceManager = New ResourceManager(StringCodec.ResourceBaseName, Assembly.GetExecutingAssembly)

    ''' <summary>
    ''' Adds a splitter between two windows forms controls
    ''' </summary>
    ''' <param name="control1">The first control</param>
    ''' <param name="control2">The second control</param>
    ''' <param name="vertical">True if a vertical splitter should be added. False otherwise.</param>
    ''' <remarks>Genericly add a splitter between the controls in a container.</remarks>
    Public Shared Function AddSplitter(ByVal control1 As Control, ByVal control2 As Control, ByVal vertical As Boolean) As Splitter

        Dim oContainer As Control

        ' Both controls must share one parent, and that parent may hold at most two controls.
        ' Calling this again on the same container throws, because the splitter counts as a third
        ' control.
        oContainer = control1.Parent
        If Not (oContainer Is control2.Parent) Then
            Throw New System.ArgumentException("Both controls must be placed on the same Containter")
        End If

        If oContainer.Controls.Count > 2 Then
            Throw New System.ArgumentException("There may only be 2 controls on the Container")
        End If

        oContainer.SuspendLayout()

        'SetChildIndex changes the index in the ControlCollection
        If oContainer.Controls.IndexOf(control2) > oContainer.Controls.IndexOf(control1) Then
            oContainer.Controls.SetChildIndex(control2, 0)
        End If

        Dim oSplitter As Splitter = New System.Windows.Forms.Splitter
        oSplitter.Dock = DockStyle.Left

        control2.Dock = DockStyle.Fill

        If vertical Then
            control1.Dock = DockStyle.Left

            oSplitter.Dock = DockStyle.Left

            oSplitter.Width = 6
        Else
            control1.Dock = DockStyle.Top

            oSplitter.Dock = DockStyle.Top

            oSplitter.Height = 6
            'Just for the looks:
            oSplitter.Cursor = Cursors.HSplit
        End If

        oContainer.Controls.Add(oSplitter)
        ' The final order is control2 at 0, the splitter at 1 and control1 at 2. Docking then
        ' places control1 first, the splitter beside it, and control2 in the remainder.
        oContainer.Controls.SetChildIndex(oSplitter, 1)
        oContainer.ResumeLayout()

        Return oSplitter

    End Function

    ''' <summary>
    ''' Shows an exception in a MessageBox. Should very rarely be the case.
    ''' </summary>
    ''' <param name="ex">The exception instance to be shown</param>
    ''' <remarks>Handy function to show exceptions which should actually never occur</remarks>
    Public Shared Sub ShowException(ByVal ex As Exception)
        ' Shows only the message text, without the stack trace, and uses the Information icon.
        MessageBox.Show(ex.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Public Shared Sub InitializeGridEx(ByVal grid As GridEX)
        grid.AllowEdit = InheritableBoolean.True
        grid.ColumnAutoResize = True
        grid.ControlStyle.ButtonAppearance = ButtonAppearance.Regular
        grid.Cursor = Cursors.Default
        grid.EditorsControlStyle.ButtonAppearance = ButtonAppearance.Regular
        grid.FocusCellFormatStyle.BackColor = SystemColors.Highlight
        grid.FocusCellFormatStyle.ForeColor = SystemColors.HighlightText
        grid.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        grid.GroupByBoxVisible = False
        grid.GroupByBoxInfoText = "Drag and drop the column here to group"
        grid.InvalidValueAction = InvalidValueAction.DisplayErrorMessage


        ' Each call adds another handler, so initializing the same grid twice runs the handler
        ' twice per edit.
        AddHandler grid.UpdatingCell, AddressOf UpdateCellEventHandler

        grid.FocusStyle = FocusStyle.Cell
        grid.ShowErrors = False
    End Sub

    ''' <summary>
    ''' A cleared cell arrives as Nothing. It is replaced with a null wrapper of the same type as
    ''' the original value. Any other type, and an original value of Nothing, gets OptionalBoolean.
    ''' </summary>
    Private Shared Sub UpdateCellEventHandler(ByVal sender As Object, ByVal e As UpdatingCellEventArgs)

        If e.Value Is Nothing Then
            If TypeOf e.InitialValue Is OptionalString Then
                e.Value = New OptionalString(DBNull.Value)
            ElseIf TypeOf e.InitialValue Is OptionalDecimal Then
                e.Value = New OptionalDecimal(DBNull.Value)
            ElseIf TypeOf e.InitialValue Is OptionalInt Then
                e.Value = New OptionalInt(DBNull.Value)
            ElseIf TypeOf e.InitialValue Is OptionalDateTime Then
                e.Value = New OptionalDateTime(DBNull.Value)
            Else
                e.Value = New OptionalBoolean(DBNull.Value)
            End If

        End If
    End Sub
    Public Shared Sub InitializeGridExColumns(ByVal grid As GridEX, ByVal manager As BOManager)
        Dim oGridExColumn As GridEXColumn
        Dim oMetaFieldDisplay As MetaFieldDisplayList

        ' Columns without display metadata are hidden and also removed from the field chooser.
        For Each oGridExColumn In grid.RootTable.Columns

            oMetaFieldDisplay = manager.GetMetaFieldDisplayList(oGridExColumn.DataMember)

            If Not (oMetaFieldDisplay Is Nothing) Then

                ' A negative Position keeps the column where the grid already placed it.
                If oMetaFieldDisplay.Position >= 0 Then
                    oGridExColumn.Position = oMetaFieldDisplay.Position
                End If
                oGridExColumn.ShowInFieldChooser = oMetaFieldDisplay.Showable
                oGridExColumn.Visible = oMetaFieldDisplay.Visible
                If Not oMetaFieldDisplay.MetaField Is Nothing Then
                    If (oMetaFieldDisplay.MetaField.Type = MetaType.[Boolean]) Then
                        ' Yes/No fields become checkboxes only for MySqlCrud, which compares
                        ' against the strings "true" and "false".
                        If (TypeOf manager.MetaObject.Crud Is PELMEVEL.DAL.MySqlCrud) Then
                            oGridExColumn.CheckBoxFalseValue = "false"
                            oGridExColumn.CheckBoxTrueValue = "true"
                            oGridExColumn.ColumnType = ColumnType.CheckBox
                        End If
                    End If
                End If
                oGridExColumn.Width = oMetaFieldDisplay.Width \ 1
                ' The field's DisplayEdit caption takes precedence over the caption in the display
                ' list.
                If Not oMetaFieldDisplay.MetaField Is Nothing Then
                    oGridExColumn.Caption = oMetaFieldDisplay.MetaField.DisplayEdit.Caption
                Else
                    oGridExColumn.Caption = oMetaFieldDisplay.Caption
                End If
                oGridExColumn.FormatString = oMetaFieldDisplay.FormatString
                oGridExColumn.HideWhenGrouped = InheritableBoolean.False
            Else
                oGridExColumn.Visible = False
                oGridExColumn.ShowInFieldChooser = False
            End If

        Next

    End Sub

End Class
''' <summary>
''' A class to persist isolated user settings
''' </summary>
Public Class IsolatedUserSettings
    Implements IDisposable

    '''<summary>
    '''Hashtable to hold teh values from the isolated store.
    '''</summary>
    Private _settings As Hashtable

    '''<summary>
    '''Boolean value to determine if the store has already been closed and saved.
    '''</summary>
    Private _closed As Boolean

    '''<summary>
    '''String value to hold the file name that hold the storage data.
    '''</summary>
    Private _fileName As String

    '''<summary>
    '''Returns a new UserSettings object and opens the Storage or creates it if it doesn't exist.  
    '''</summary>
    Public Sub New(ByVal fileName As String)
        ' Loads the whole table at construction. A file that fails to deserialize yields empty
        ' settings and is overwritten on Close. Other exceptions propagate.
        Me._fileName = fileName
        Dim store As IsolatedStorageFile = Me.GetStore
        Dim files() As String = store.GetFileNames(fileName)

        If files.Length = 1 Then
            Using isoStream As New IsolatedStorageFileStream(fileName, FileMode.Open, store)
                Dim formatter As New BinaryFormatter

                Try
                    Me._settings = CType(formatter.Deserialize(isoStream), Hashtable)
                Catch ex As SerializationException
                    Me._settings = New Hashtable
                End Try
            End Using
        Else
            Me._settings = New Hashtable
        End If

    End Sub

#Region "IDisposable Support"
    '''<summary>
    '''Destructor which calls dispose to insure the store is saved.
    '''</summary>
    Protected Overrides Sub Finalize()
        ' Saves from the finalizer as well, if Close or Dispose was never called.
        Dispose(False)
    End Sub

    '''<summary>
    '''IDisposable interface implementation.
    '''</summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '''<summary>
    '''Closes the file and releases the object resources.
    '''</summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The disposing flag is ignored. Both paths save through Close.
        Me.Close()
    End Sub
#End Region

    '''<summary>
    '''Closes the file and releases the object resources.
    '''</summary>
    Public Overridable Sub Close()
        ' Saves at most once. Settings changed after Close are kept in memory but not written.
        If Not Me._closed Then
            Dim store As IsolatedStorageFile = Me.GetStore

            ' FileMode.Create replaces the previous file with the full current table.
            Using isoStream As New IsolatedStorageFileStream(Me.FileName, FileMode.Create, store)
                Dim formatter As New BinaryFormatter
                formatter.Serialize(isoStream, Me._settings)
            End Using

            Me._closed = True
        End If
    End Sub

    ''' <summary>
    ''' Retrieves the file name of the file used to persist teh data
    ''' </summary>
    ''' <value></value>
    ''' <returns>The file name</returns>
    ''' <remarks></remarks>
    Public ReadOnly Property [FileName]() As String
        Get
            Return Me._fileName
        End Get
    End Property

    '''<summary>
    '''Method to get the storage store being used based or the default store.
    '''</summary>
    Private Function GetStore() As IsolatedStorageFile
        ' The store is per user, assembly and domain, and roams with the user profile.
        Return IsolatedStorageFile.GetStore(System.IO.IsolatedStorage.IsolatedStorageScope.Assembly Or _
                                            IsolatedStorageScope.User Or _
                                            IsolatedStorageScope.Domain Or _
                                            IsolatedStorageScope.Roaming, Nothing, Nothing)
    End Function

    '''<summary>
    '''Registers a form with the isolated storage. Sets the size and location to the stored value if the values were previously stored.
    '''</summary>
    '''<param name="form">The form to register.</param>
    Public Overridable Sub RegisterForm(ByVal key As String, ByVal form As Form)
        Dim fs As FormSetting

        ' A known key reuses the stored FormSetting and applies it to the form. A new key records
        ' the form's current bounds.
        If Me._settings.ContainsKey(key) Then
            fs = CType(Me._settings(key), FormSetting)
            fs.Restore(form)
        Else
            fs = New FormSetting(key)
            fs.Backup(form)
            Me._settings.Add(key, fs)
        End If

        ' Registering the same form twice attaches these handlers twice.
        AddHandler form.SizeChanged, AddressOf fs.FormMovedOrResized
        AddHandler form.LocationChanged, AddressOf fs.FormMovedOrResized

    End Sub

    '''<summary>
    '''Unregisters a form with teh isolated storage.  Saves the forms current location for retrieval later.
    '''</summary>
    '''<param name="form">The form to unregister.</param>
    Public Overridable Sub UnRegisterForm(ByVal key As String, ByVal form As Form)
        If Me._settings.ContainsKey(key) Then
            Dim fs As FormSetting = CType(Me._settings(key), FormSetting)
            ' The final bounds are recorded before the handlers are detached. RemoveHandler
            ' matches because it names the same FormSetting instance and method.
            fs.Backup(form)
            RemoveHandler form.SizeChanged, AddressOf fs.FormMovedOrResized
            RemoveHandler form.LocationChanged, AddressOf fs.FormMovedOrResized
        End If
    End Sub

    '''<summary>
    '''Method to add and/or save a setting value to the store.
    '''</summary>
    '''<param name="key">Key for the setting</param> 
    '''<param name="setting">Setting to save</param> 
    Public Sub SaveSetting(ByVal key As String, ByVal setting As Object)
        ' Close serializes the whole table. Only the value's own type is checked here, so a
        ' non-serializable member still fails later at Close. A Nothing setting throws at GetType.
        Dim ta As TypeAttributes = setting.GetType.Attributes

        If (ta And TypeAttributes.Serializable) = 0 Then
            Throw New ArgumentException("value must be Serializable")
        End If

        If Me._settings.ContainsKey(key) Then
            Me._settings(key) = setting
        Else
            Me._settings.Add(key, setting)
        End If
    End Sub

    '''<summary>
    '''Gets a setting value from the store.
    '''</summary>
    '''<param name="key">Key for the setting</param> 
    Public Function GetSetting(ByVal key As String) As Object
        Return GetSetting(key, Nothing)
    End Function

    '''<summary>
    '''Gets a setting value from the store and provides a default value if the setting isn't present.
    '''</summary>
    '''<param name="key">Key for the setting</param> 
    '''<param name="defaultValue">Default value</param> 
    Public Function GetSetting(ByVal key As String, ByVal defaultValue As Object) As Object
        ' A key stored with the value Nothing returns Nothing, not defaultValue.
        If Me._settings.ContainsKey(key) Then
            Return Me._settings(key)
        Else
            Return defaultValue
        End If
    End Function

End Class

End Namespace
