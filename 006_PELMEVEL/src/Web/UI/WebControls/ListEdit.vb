' Renders a list of records for one business object type as a DataGrid with optional icon action
' columns, or replaces the list with an edit form when view state holds an "Id". The Manager
' setter stores the object's physical name in view state so the manager can be fetched again on
' later postbacks. OnLoad fills the grid on the first request and only rebuilds child controls on
' postbacks. FillGrid adds the action columns through CreateSpecialGridColumns and one bound
' column per visible meta field, then raises RefreshGrid so the host can supply DataTable, and
' then sorts and binds. Row clicks go through Grid_ItemCommand, which stores the row key in view
' state and raises events for the host to act on.
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Web.UI.WebControls

''' <summary>
''' The ToolboxData attribute gives the tag markup the designer writes when the control is dropped
''' on a page.
''' </summary>
<ToolboxData("<{0}:ListEdit runat=server></{0}:ListEdit>")> Public Class ListEdit

    Inherits WebControl
    Implements INamingContainer


#Region "Declarations"

    ''' <summary>
    ''' Tooltips become the alt text of the icon images built in CreateSpecialGridColumns. The mail,
    ''' weblink and address defaults are "{0}", which ends up inside a DataFormatString in FillGrid.
    ''' For an EMAIL column, the bound value therefore fills both the mailto target and the icon's
    ''' alt text.
    ''' </summary>
    Public PrintTooltip As String = ""
    Public SelectTooltip As String = ""
    Public EditTooltip As String = ""
    Public DeleteTooltip As String = ""
    Public StartTooltip As String = ""
    Public AttachmentTooltip As String = ""
    Public MailTooltip As String = "{0}"
    Public WeblinkTooltip As String = "{0}"
    Public AddressTooltip As String = "{0}"

    ''' <summary>
    ''' These texts are placed inside a JavaScript confirm('...') call in Grid_ItemDataBound, so
    ''' they sit between single quotes in the rendered onclick attribute.
    ''' </summary>
    Public StartMsgText As String = "Are you sure you want to execute this item ?"
    Public DeleteMsgText As String = "Are you sure you want to delete this item ?"

    ''' <summary>
    ''' Each call to CreateSpecialGridColumns overwrites these texts with icon image markup, so any
    ''' value assigned before that call is replaced.
    ''' </summary>
    Public PrintText As String = ""
    Public SelectText As String = ""
    Public EditText As String = ""
    Public StartText As String = ""
    Public DeleteText As String = ""
    Public AttachmentText As String = ""
    Public MailText As String = ""
    Public WeblinkText As String = ""
    Public AddressText As String = ""

    ''' <summary>
    ''' Colour names are resolved with Color.FromName in CreateList. The same names are also written
    ''' into client-side hover script in Grid_ItemDataBound.
    ''' </summary>
    Private _foundText As String = "No record found"
    Private _addText As String = "Add"
    Private _cellPadding As Integer = 3
    Private _pageSize As Integer = 10
    Private _itemBackColor As String = "White"
    Private _alternatingItemBackColor As String = "AliceBlue"
    Private _OnMouseOverItemBackColor As String = "LightSkyBlue"

    ''' <summary>
    ''' _manager lasts only for the current request, and the Manager getter rebuilds it from view
    ''' state after a postback. _bo holds the record shown in the edit view or the record a row
    ''' command acted on.
    ''' </summary>
    Private _manager As PELMEVEL.BLL.BOManager
    Private _bo As PELMEVEL.BLL.BOBase

    ''' <summary>
    ''' The Created flags stop the same child controls from being built twice in one request,
    ''' because CreateChildControls, FillGrid and the event handlers can all call the builders.
    ''' </summary>
    Private _grid As DataGrid
    Private _label As Label
    Private _addLink As LinkButton
    Private _gridCreated As Boolean
    Private _labelCreated As Boolean
    Private _editCreated As Boolean
    Private _boundForm As BoundForm

    ''' <summary>
    ''' These flags are plain fields, not view state, so the host must set them on every request
    ''' before OnLoad builds the grid.
    ''' </summary>
    Private _multiSelVisible As Boolean
    Private _printVisible As Boolean
    Private _selectVisible As Boolean
    Private _startVisible As Boolean
    Private _deleteVisible As Boolean
    Private _editVisible As Boolean
    Private _addVisible As Boolean
    Private _allowPaging As Boolean
    Private _showTooltip As Boolean
    Private _allowSorting As Boolean
    Private _pagerPosition As PagerPosition
    Private _attachment As Boolean
    Private _showCaption As Boolean
    Private _editForm As Boolean

    ''' <summary>
    ''' _dtList is supplied through the DataTable property and is not kept across postbacks. When
    ''' _CombinedKey is set, row commands pass the raw DataKeys text instead of loading a record by
    ''' an integer id.
    ''' </summary>
    Private _dtList As DataTable
    Private _CombinedKey As Boolean

#End Region

#Region "Raise events"

    ''' <summary>
    ''' Raised by the matching On* methods. Handlers read the row key from PKey, PKeyString or the
    ''' "CombinedPk" view state entry, depending on the command.
    ''' </summary>
    Public Event FileOpen As EventHandler
    Public Event MultiSelect As EventHandler
    Public Event PrintReport As EventHandler
    Public Event FormSelect As EventHandler
    Public Event FormEdit As EventHandler
    Public Event BeforeDelete As EventHandler
    Public Event FormDelete As EventHandler
    Public Event BeforeStart As EventHandler
    Public Event FormStart As EventHandler
    Public Event RefreshGrid As EventHandler

#End Region

#Region "Properties / Methods"

    ''' <summary>
    ''' The getter lazily rebuilds the manager from the physical name in view state, so it returns
    ''' Nothing until a manager has been assigned at least once. The setter reads Value.MetaObject,
    ''' so Value must not be Nothing. It also clears PKey, because a key from another object type no
    ''' longer applies.
    ''' </summary>
    Public Property Manager() As BLL.BOManager
        Get
            Dim physical As String = ViewState("PhysicalName")
            If (_manager Is Nothing) AndAlso (physical IsNot Nothing) Then
                _manager = BLL.BOManager.GetManager(physical)
            End If
            Return _manager
        End Get
        Set(ByVal Value As BLL.BOManager)
            ViewState("PhysicalName") = Value.MetaObject.PhysicalName
            ViewState("PKey") = Nothing
            _manager = Value
        End Set
    End Property

    ''' <summary>
    ''' An "Id" entry in view state selects the edit view instead of the list. An Id of -1 marks
    ''' a new record, as stored by AddLink_Click.
    ''' </summary>
    Protected Overrides Sub CreateChildControls()
        ' An "Id" of -1 creates a new object through the manager, and any other value loads that
        ' record. Both paths then show the form instead of the grid.
        If (ViewState("Id") IsNot Nothing) Then
            Dim itemId As Integer = CInt(ViewState("Id"))
            If itemId = -1 Then
                _bo = _
                    Manager.CreateNew(Manager.MetaObject. _
                                      Crud)
            Else
                _bo = _
                    Manager.FindId(itemId, Manager.MetaObject. _
                                       Crud)
            End If
            CreateEdit(False)
        Else
            CreateList()
        End If
    End Sub

    ''' <summary>
    ''' On the first request the grid is built and bound right away. On postbacks only the control
    ''' tree is recreated so that posted events can find their controls; sort, page and close
    ''' handlers then call FillGrid again.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        If Not Page.IsPostBack Then
            FillGrid()
        Else
            CreateChildControls()
        End If
    End Sub


    ''' <summary>
    ''' Columns are rebuilt from scratch on each call: CreateSpecialGridColumns clears them, then
    ''' one BoundColumn is added per meta field whose list display is visible, in MetaFields order.
    ''' Nothing happens when no manager is known.
    ''' </summary>
    Public Sub FillGrid()
        If Manager IsNot Nothing Then
            CreateList()

            If _showCaption = True Then
                ' _label is the caption label created in CreateList; the no-rows branch below may
                ' replace or clear its text.
                _label.Text = Manager.MetaObject.LogicalPluralName
            End If

            CreateSpecialGridColumns()

            Dim dci As DataGridColumn
            For Each f As PELMEVEL.MetaData.MetaField In Manager.MetaObject.MetaFields

                If f.DisplayList.Visible = True Then

                    dci = New BoundColumn()

                    CType(dci, BoundColumn).DataField = f.ColumnName
                    CType(dci, BoundColumn).HeaderText = f.DisplayList.Caption
                    CType(dci, BoundColumn).HeaderStyle.HorizontalAlign = GetHorizontalAlignment(f.DisplayList.HorizontalAlignmentType)
                    CType(dci, BoundColumn).ItemStyle.HorizontalAlign = GetHorizontalAlignment(f.DisplayList.HorizontalAlignmentType)

                    ' The currently sorted column gets an arrow image appended to its header, and
                    ' a SortASC attribute of "No" selects the descending icon.
                    If _grid.Attributes("SortExpression") = f.ColumnName Then
                        Dim sPath As String = "../../Images/ImagineGrid/icon_orderasc.gif"
                        If _grid.Attributes("SortASC") = "No" Then
                            sPath = "../../Images/ImagineGrid/icon_orderdesc.gif"
                        End If
                        CType(dci, BoundColumn).HeaderText &= "&nbsp;<image src='" & sPath & "' align=absMiddle border=0 width='10' height='9'/>"
                    End If

                    CType(dci, BoundColumn).SortExpression = f.ColumnName

                    Dim wd As Integer = f.DisplayList.Width
                    ' EMAIL and WEBLINK wrap the value in a link whose visible content is the icon
                    ' markup, and ADDRESS shows only the icon. BOOLEAN builds an image name from
                    ' the value: True gives icon-True.gif, and ReverseBOOLEAN adds an N, giving
                    ' icon-NTrue.gif. Any other string becomes a composite format, so "dd/MM/yyyy"
                    ' turns into "{0:dd/MM/yyyy}". Grid_ItemDataBound later passes these formats
                    ' to FormatBoundValue.
                    If f.DisplayList.FormatString IsNot Nothing Then
                        Select Case f.DisplayList.FormatString
                            Case "EMAIL"
                                CType(dci, BoundColumn).DataFormatString = "<a href='mailto:{0}'>" & MailText & "</a>"
                            Case "WEBLINK"
                                CType(dci, BoundColumn).DataFormatString = "<a href='{0}' target='_blank'>" & WeblinkText & "</a>"
                            Case "ADDRESS"
                                CType(dci, BoundColumn).DataFormatString = AddressText
                            Case "BOOLEAN"
                                CType(dci, BoundColumn).DataFormatString = "<img src='../../Images/Buffy/icon-{0}.gif' border=0 />"
                            Case "ReverseBOOLEAN"
                                CType(dci, BoundColumn).DataFormatString = "<img src='../../Images/Buffy/icon-N{0}.gif' border=0 />"
                            Case Else
                                CType(dci, BoundColumn).DataFormatString = "{0:" & f.DisplayList.FormatString & "}"
                        End Select
                    End If

                    _grid.Columns.Add(dci)

                End If

            Next

            ' RefreshGrid is raised after the columns exist and before binding, so a handler can
            ' set DataTable for this pass. If _dtList is still Nothing, the first access below
            ' throws and the Catch path runs.
            OnRefreshGrid()

            Try
                _grid.Width = Unit.Percentage(96)

                ' The sort expression and direction come from the grid attributes that
                ' Grid_SortCommand maintains. The attributes of a WebControl are kept in its view
                ' state, so they survive postbacks.
                _dtList.DefaultView.Sort = _grid.Attributes("SortExpression")
                'Add the sort direction 
                If _grid.Attributes("SortASC") = "No" Then 'Set the sort order
                    _dtList.DefaultView.Sort &= " DESC"
                End If

                _grid.DataSource = _dtList.DefaultView


                _grid.DataBind()

            Catch
                ' A failed bind is retried from the first page. For example, if page index 2 is
                ' shown and the data shrinks to 12 rows with page size 10, only pages 0 and 1
                ' exist, so the DataGrid rejects index 2 and the list reopens at page 0.
                _grid.CurrentPageIndex = 0

                _grid.DataBind()
            End Try

            ' With no rows, the grid is hidden and a not-found label is added once per request.
            ' Otherwise the label text is emptied, which also removes any caption set above.
            If _grid.Items.Count = 0 Then
                If Not _labelCreated Then
                    _labelCreated = True
                    _grid.Visible = False
                    _label = New Label

                    Me.Controls.Add(_label)
                    _label.Text = "<b>" & _foundText & "</b>"
                End If
            Else
                _label.Text = ""
                _grid.Visible = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Add columns with special properties
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub CreateSpecialGridColumns()

        ' The icon markup is rebuilt on every call from the current tooltip fields, so tooltips
        ' must be set before the grid is filled.
        PrintText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & PrintTooltip & """ src=""../../Images/Buffy/icon-print.gif"" />"
        SelectText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & SelectTooltip & """ src=""../../Images/Buffy/icon-select.gif"" />"
        EditText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & EditTooltip & """ src=""../../Images/Buffy/icon-edit.gif"" />"
        DeleteText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & DeleteTooltip & """ src=""../../Images/Buffy/icon-delete.gif"" />"
        StartText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & StartTooltip & """ src=""../../Images/Buffy/icon-sign.gif"" />"
        AttachmentText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & AttachmentTooltip & """ src=""../../Images/Buffy/icon-attachment.gif"" />"
        MailText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & MailTooltip & """ src=""../../Images/Buffy/icon-mail.gif"" />"
        WeblinkText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & WeblinkTooltip & """ src=""../../Images/Buffy/icon-www.gif"" />"
        AddressText = "<image border=0 width=""16"" height=""15"" align=""absMiddle"" alt=""" & AddressTooltip & """ src=""../../Images/Buffy/icon-address.gif"" />"


        ' Clearing first stops repeated FillGrid calls from stacking duplicate columns. The order
        ' of the Add calls below fixes the left-to-right order of the action columns, which
        ' Grid_ItemDataBound relies on when it looks at cell 1.
        _grid.Columns.Clear()

        Dim dcc As ButtonColumn

        ' The checkbox column binds to an "IsChecked" field of each row and reports changes
        ' through OnCheckChanged.
        If _multiSelVisible = True Then
            Dim ck As CheckBoxColumn
            ck = New CheckBoxColumn(True)
            ck.HeaderText = ""
            ck.DataField = "IsChecked"
            AddHandler ck.CheckedChanged, AddressOf OnCheckChanged
            _grid.Columns.Add(ck)
        End If


        If _printVisible = True Then
            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)
            dcc.Text = PrintText
            dcc.CommandName = "PRINT"
            _grid.Columns.Add(dcc)
        End If

        If _selectVisible = True Then
            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)
            dcc.Text = SelectText
            dcc.CommandName = "SELECT"
            _grid.Columns.Add(dcc)
        End If


        If _editVisible = True Then
            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)
            dcc.Text = EditText
            dcc.CommandName = "EDIT"
            _grid.Columns.Add(dcc)
        End If

        If _deleteVisible = True Then
            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)
            dcc.Text = DeleteText
            dcc.CommandName = "DELETE"
            _grid.Columns.Add(dcc)
        End If


        ' Start adds two columns: a hidden one with command BEFORESTART, followed by the visible
        ' START button.
        If _startVisible = True Then

            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)

            dcc.Text = ""
            dcc.CommandName = "BEFORESTART"
            dcc.Visible = False
            _grid.Columns.Add(dcc)

            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)
            dcc.Text = StartText
            dcc.CommandName = "START"
            _grid.Columns.Add(dcc)
        End If

        If _attachment = True Then
            dcc = New ButtonColumn()
            dcc.ItemStyle.Width = Unit.Pixel(10)
            dcc.Text = AttachmentText
            dcc.CommandName = "FILE"
            _grid.Columns.Add(dcc)
        End If

    End Sub

    ''' <summary>
    ''' Include BoundForm control
    ''' </summary>
    ''' <param name="reset"></param>
    ''' <remarks></remarks>
    Protected Overridable Sub CreateEdit(ByVal reset As Boolean)
        ' The edit form replaces everything in Controls, including a list built earlier in this
        ' request. It is built from _bo, so _bo must be assigned first. Its Closed event leads
        ' back to the list through BoundForm_Closed.
        If (Not _editCreated) Then
            _editCreated = True
            Me.Controls.Clear()

            _boundForm = New BoundForm(_bo, Me)

            AddHandler _boundForm.Closed, AddressOf BoundForm_Closed

        End If
    End Sub

    ''' <summary>
    ''' Include Datagrid control
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overridable Sub CreateList()
        ' The caption label, the optional Add link and the grid are built once per request, and
        ' only when a manager is known. A later call only reapplies the paging and sorting flags.
        ' The fixed ID "GridList" lets posted grid events map back to the same control on
        ' postback.
        If (Not _gridCreated) AndAlso (Manager IsNot Nothing) Then
            _gridCreated = True
            Me.Controls.Clear()

            Me.Controls.Add(New LiteralControl("<div>"))

            _label = New Label
            Me.Controls.Add(_label)

            Me.Controls.Add(New LiteralControl("</div><div align='left' style='width:100%'>"))

            If _addVisible = True Then
                _addLink = New LinkButton
                _addLink.Text = _addText
                AddHandler _addLink.Click, AddressOf AddLink_Click

                Me.Controls.Add(_addLink)
            End If

            Me.Controls.Add(New LiteralControl("&nbsp</div>"))

            _grid = New DataGrid
            _grid.ID = "GridList"

            _grid.AllowPaging = _allowPaging
            _grid.AllowSorting = _allowSorting
            _grid.AllowCustomPaging = False


            _grid.PagerStyle.Mode = PagerMode.NumericPages

            _grid.CellPadding = _cellPadding
            _grid.PageSize = _pageSize
            _grid.PagerStyle.Position = _pagerPosition

            _grid.Font.Name = "Verdana"
            _grid.HeaderStyle.CssClass = "DataGridHead"
            _grid.ItemStyle.CssClass = "DataGridItem"

            _grid.ItemStyle.BackColor = System.Drawing.Color.FromName(_itemBackColor)
            _grid.AlternatingItemStyle.BackColor = System.Drawing.Color.FromName(_alternatingItemBackColor)

            CreateSpecialGridColumns()

            AddHandler _grid.PageIndexChanged, AddressOf Grid_PageIndexChanged
            AddHandler _grid.SortCommand, AddressOf Grid_SortCommand
            AddHandler _grid.ItemCommand, AddressOf Grid_ItemCommand
            AddHandler _grid.ItemDataBound, AddressOf Grid_ItemDataBound

            Me.Controls.Add(_grid)

            _grid.AutoGenerateColumns = False

            ' Rows are keyed by the primary key column. Grid_ItemCommand reads this key through
            ' DataKeys and parses it as an integer unless CombinedKey is set.
            _grid.DataKeyField = Manager.MetaObject.MetaFields.GetPrimaryKey().ColumnName
        Else
            _grid.AllowPaging = _allowPaging
            _grid.AllowSorting = _allowSorting
        End If
    End Sub


    ''' <summary>
    ''' Storing -1 as "Id" makes CreateChildControls create a new object on later postbacks and keep
    ''' showing the edit view. With EditForm set, the host handles editing through FormEdit, and
    ''' PKey -1 marks the new record. Otherwise the built-in form replaces the list.
    ''' </summary>
    Protected Sub AddLink_Click(ByVal sender As Object, ByVal e As EventArgs)

        _bo = Manager.CreateNew(Manager.MetaObject. _
                                Crud)

        ViewState("Id") = -1

        If _editForm Then
            PKey = -1
            OnFormEdit()
        Else
            CreateEdit(True)
        End If
    End Sub

#Region "Grid events"

    ''' <summary>
    ''' _dtList must already be set on this postback, because it is read here before FillGrid raises
    ''' RefreshGrid. FillGrid then rebuilds the columns and binds the new page.
    ''' </summary>
    Protected Sub Grid_PageIndexChanged(ByVal source As Object, _
                                        ByVal e As DataGridPageChangedEventArgs)
        _grid.CurrentPageIndex = e.NewPageIndex


        _dtList.DefaultView.Sort = _grid.Attributes("SortExpression")
        'Add the sort direction 
        If _grid.Attributes("SortASC") = "Yes" Then
            _dtList.DefaultView.Sort &= " DESC"
        End If
        FillGrid()
    End Sub

    ''' <summary>
    ''' Clicking a new column sets SortASC to "Yes", and clicking the same column again flips it
    ''' between "Yes" and "No". Example: sorted by Name with "Yes", clicking Name gives "No", and
    ''' clicking City next gives City with "Yes".
    ''' </summary>
    Private Sub Grid_SortCommand(ByVal source As Object, ByVal e As DataGridSortCommandEventArgs)
        Dim col As String = _grid.Attributes("SortExpression")
        Dim sens As String = _grid.Attributes("SortASC")

        _grid.Attributes("SortExpression") = e.SortExpression
        _grid.Attributes("SortASC") = "Yes"

        If e.SortExpression = col Then
            If sens = "Yes" Then
                _grid.Attributes("SortASC") = "No"
            Else
                _grid.Attributes("SortASC") = "Yes"
            End If
        End If

        _dtList.DefaultView.Sort = _grid.Attributes("SortExpression")
        'Add the sort direction 
        If _grid.Attributes("SortASC") = "Yes" Then
            _dtList.DefaultView.Sort &= " DESC"
        End If
        ' The page index resets to 0 so the re-sorted list starts at its top. FillGrid then
        ' rebuilds the headers so the arrow follows the new sort column.
        _grid.CurrentPageIndex = 0
        _grid.DataSource = _dtList.DefaultView


        _grid.DataBind()


        FillGrid()

    End Sub


    ''' <summary>
    ''' Page and Sort commands are left to the grid's own events. With integer keys, the row's
    ''' record is loaded first, stored in _bo, and its Id is written to "PkString" before the event
    ''' fires. With CombinedKey, only the raw key text is stored: under "CombinedPk" for FILE and
    ''' under "PkString" for the other commands.
    ''' </summary>
    Protected Sub Grid_ItemCommand(ByVal source As Object, ByVal e As DataGridCommandEventArgs)
        Dim pk As Integer
        Dim BO As BLL.BOBase

        If e.CommandName = "Page" OrElse e.CommandName = "Sort" Then
            Exit Sub
        End If


        If _CombinedKey = False Then

            ' Int32.Parse throws for a key that is not an integer, so grids keyed by text or by
            ' several columns must set CombinedKey.
            pk = Int32.Parse(_grid.DataKeys(e.Item.ItemIndex).ToString())
            BO = Manager.FindId(pk, Manager.MetaObject. _
                             Crud)


            If e.CommandName = "FILE" Then
                PKey = pk
                OnFileOpen()
            End If

            If e.CommandName = "PRINT" Then ' do print event
                _bo = BO
                ViewState("PkString") = _bo.Id.Value
                OnPrintReport()
            End If

            If e.CommandName = "SELECT" Then
                _bo = BO
                ViewState("PkString") = _bo.Id.Value
                OnFormSelect()
            End If

            If e.CommandName = "EDIT" Then ' do edit form 
                _bo = BO
                ViewState("PkString") = _bo.Id.Value
                ' Without EditForm, EDIT only records the key; it neither raises FormEdit nor
                ' opens the built-in form.
                If _editForm = True Then
                    PKey = pk
                    OnFormEdit() 'Push events
                End If
            End If

            If e.CommandName = "DELETE" Then
                Try
                    _bo = BO
                    ViewState("PkString") = _bo.Id.Value
                    ' SkipDelete is reset before BeforeDelete is raised. A handler vetoes the
                    ' delete by setting it to True; otherwise the record is deleted and FormDelete
                    ' is raised.
                    SkipDelete = False
                    OnBeforeDelete() ' Push event


                    If SkipDelete = False Then
                        BO.Delete()
                        OnFormDelete() ' Push event
                    End If
                Catch
                    Throw
                End Try
            End If

            If e.CommandName = "START" Then
                Try
                    _bo = BO
                    ViewState("PkString") = _bo.Id.Value
                    ' START uses the same veto pattern: a BeforeStart handler sets SkipStart to
                    ' True to stop FormStart from being raised.
                    SkipStart = False
                    OnBeforeStart() ' Push event

                    If SkipStart = False Then
                        OnFormStart() ' Push event
                    End If
                Catch
                    Throw
                End Try
            End If

        Else

            If e.CommandName = "FILE" Then
                ViewState("CombinedPk") = ("" & _grid.DataKeys(e.Item.ItemIndex).ToString())
                OnFileOpen()
            End If

            If e.CommandName = "PRINT" Then ' do print event
                ViewState("PkString") = ("" & _grid.DataKeys(e.Item.ItemIndex).ToString())
                OnPrintReport()
            End If

            If e.CommandName = "SELECT" Then
                ViewState("PkString") = ("" & _grid.DataKeys(e.Item.ItemIndex).ToString())
                OnFormSelect()
            End If

            If e.CommandName = "EDIT" Then ' do edit form 
                If _editForm = True Then
                    ViewState("PkString") = ("" & _grid.DataKeys(e.Item.ItemIndex).ToString())
                    OnFormEdit()
                End If
            End If

            ' In the combined-key branch, no record is loaded, vetoed or deleted here, and the
            ' FormDelete handler receives only the key text.
            If e.CommandName = "DELETE" Then
                ViewState("PkString") = ("" & _grid.DataKeys(e.Item.ItemIndex).ToString())
                OnFormDelete()
            End If

            If e.CommandName = "START" Then ' do execute event
                ViewState("PkString") = ("" & _grid.DataKeys(e.Item.ItemIndex).ToString())
                OnFormStart()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Format text with tooltip option and avoid the wordwrap
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Grid_ItemDataBound(ByVal sender As Object, ByVal e As DataGridItemEventArgs)

        ' Cells whose text starts with one of these literal prefixes are blanked in the second
        ' loop below.
        Dim mailTo As String = "<mailto>"
        Dim htmlA As String = "<href>"

        If Not (e.Item.DataItem Is Nothing) Then

            ' The first pass re-renders plain BoundColumn cells through FormatBoundValue from the
            ' raw row value. The exact type check skips derived column types. Math.Min protects
            ' rows that have fewer cells than the grid has columns, and header and footer rows are
            ' skipped because they have no DataItem.
            For i As Integer = 0 To Math.Min(_grid.Columns.Count, e.Item.Cells.Count) - 1
                Dim bc As BoundColumn = TryCast(_grid.Columns(i), BoundColumn)
                If bc IsNot Nothing AndAlso bc.GetType() Is GetType(BoundColumn) Then
                    Dim cell As TableCell = e.Item.Cells(i)
                    If Not cell.Text.StartsWith(mailTo, StringComparison.Ordinal) AndAlso Not cell.Text.StartsWith(htmlA, StringComparison.Ordinal) Then
                        cell.Text = FormatBoundValue(bc.DataFormatString, DataBinder.GetPropertyValue(e.Item.DataItem, bc.DataField))
                    End If
                End If
            Next

            For Each tc As TableCell In e.Item.Cells
                If tc.Text.Length >= mailTo.Length Then
                    If tc.Text.Substring(0, mailTo.Length).Equals(mailTo) Then
                        tc.Text = ""
                        Continue For
                    End If
                End If


                If tc.Text.Length >= htmlA.Length Then
                    If tc.Text.Substring(0, htmlA.Length).Equals(htmlA) Then
                        tc.Text = ""
                        Continue For
                    End If
                End If


                ' Only in data rows, text over 50 characters that is not HTML markup is cut to its first 50 plus "..." and
                ' the full decoded text goes into the tooltip. An 80-character value shows 53
                ' characters.
                If (e.Item.ItemType = ListItemType.Item) OrElse (e.Item.ItemType = ListItemType.AlternatingItem) Then
                    If _showTooltip AndAlso tc.Text.Length > 50 AndAlso Not tc.Text.StartsWith("<", StringComparison.Ordinal) Then
                        tc.ToolTip = HttpUtility.HtmlDecode(tc.Text)
                        tc.Text = tc.Text.Substring(0, 50) & "..."
                    End If
                End If

            Next
        End If

        ' Only data rows get hover colours. onmouseout restores the colour that matches the row
        ' type, so these values must match the back colours CreateList set on the grid.
        If e.Item.ItemType = ListItemType.Item Then
            e.Item.Attributes.Add("onmouseover", "this.style.backgroundColor='" & _OnMouseOverItemBackColor & "'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor='" & _itemBackColor & "'")
        ElseIf e.Item.ItemType = ListItemType.AlternatingItem Then
            e.Item.Attributes.Add("onmouseover", "this.style.backgroundColor='" & _OnMouseOverItemBackColor & "'")
            e.Item.Attributes.Add("onmouseout", "this.style.backgroundColor='" & _alternatingItemBackColor & "'")
        End If


        Dim c As LinkButton

        Try

            ' Only cell 1 is checked for a DELETE or START button. For example, with Print and
            ' Delete visible and multi-select off, Delete is column 1 and gets the confirm prompt.
            ' Returning false from confirm cancels the click. Rows or cells without a control
            ' there throw, and the empty Catch ignores that.
            c = TryCast(e.Item.Cells(1).Controls(0), LinkButton)
            If Not (c Is Nothing) Then
                If c.CommandName = "DELETE" Then
                    c.Attributes.Add("onclick", "return confirm('" & DeleteMsgText & "');")
                End If

                If c.CommandName = "START" Then
                    c.Attributes.Add("onclick", "return confirm('" & StartMsgText & "');")
                End If
            End If
        Catch
        End Try


    End Sub


    ''' <summary>
    ''' Builds the HTML for one cell. Nothing and DBNull give "&amp;nbsp;" so empty cells still
    ''' render. With no format, the value is HTML-encoded. A format starting with "&lt;" is treated
    ''' as markup: the encoded value, with single quotes also written as &amp;#39;, is inserted into
    ''' it. Any other format is applied first and then encoded; for example, "{0:N2}" with 1234.5
    ''' gives "1,234.50" under a culture that uses comma grouping.
    ''' </summary>
    Private Shared Function FormatBoundValue(ByVal format As String, ByVal value As Object) As String
        Dim text As String = String.Empty
        If Not (value Is Nothing OrElse Convert.IsDBNull(value)) Then
            If String.IsNullOrEmpty(format) Then
                text = HttpUtility.HtmlEncode(value.ToString())
            ElseIf format.StartsWith("<", StringComparison.Ordinal) Then
                Dim raw As String = value.ToString()
                ' For weblink markup, a value that IsWebLink rejects is emptied, so the link
                ' renders with an empty href.
                If format.StartsWith("<a href='{0}'", StringComparison.Ordinal) AndAlso Not IsWebLink(raw) Then
                    raw = String.Empty
                End If
                text = String.Format(format, HttpUtility.HtmlEncode(raw).Replace("'", "&#39;"))
            Else
                text = HttpUtility.HtmlEncode(String.Format(format, value))
            End If
        End If
        If text.Length = 0 Then
            text = "&nbsp;"
        End If
        Return text
    End Function

    ''' <summary>
    ''' An absolute URI passes only when its scheme is http or https, so a mailto value is rejected.
    ''' A string that does not parse as an absolute URI passes only when it contains no colon, which
    ''' keeps relative paths.
    ''' </summary>
    Private Shared Function IsWebLink(ByVal url As String) As Boolean
        Dim target As Uri = Nothing
        If Uri.TryCreate(url.Trim(), UriKind.Absolute, target) Then
            Return target.Scheme = Uri.UriSchemeHttp OrElse target.Scheme = Uri.UriSchemeHttps
        End If
        Return url.IndexOf(":"c) < 0
    End Function

    ''' <summary>
    ''' Clearing "Id" makes later postbacks build the list again, and FillGrid shows the list in
    ''' this same response.
    ''' </summary>
    Protected Sub BoundForm_Closed(ByVal sender As Object, ByVal e As EventArgs)
        ViewState("Id") = Nothing

        FillGrid()
    End Sub



    ''' <summary>
    ''' These properties are backed by view state. An unset key reads back as 0 or False, because
    ''' Nothing converts to the value type's default.
    ''' </summary>
    Public Property ItemIndex() As Integer
        Get
            Return ViewState("ItemIndex")
        End Get
        Set(ByVal Value As Integer)
            ViewState("ItemIndex") = Value
        End Set
    End Property

    Public Property ItemSelect() As Boolean
        Get
            Return ViewState("ItemSelect")
        End Get
        Set(ByVal Value As Boolean)
            ViewState("ItemSelect") = Value
        End Set
    End Property

    ''' <summary>
    ''' Grid_ItemCommand resets this flag to False before raising BeforeDelete, so a veto applies to
    ''' one delete only.
    ''' </summary>
    Public Property SkipDelete() As Boolean
        Get
            Return ViewState("SkipDelete")
        End Get
        Set(ByVal Value As Boolean)
            ViewState("SkipDelete") = Value
        End Set
    End Property

    Public Property SkipStart() As Boolean
        Get
            Return ViewState("SkipStart")
        End Get
        Set(ByVal Value As Boolean)
            ViewState("SkipStart") = Value
        End Set
    End Property

    ''' <summary>
    ''' This is the integer key given to FileOpen and FormEdit handlers. It is -1 for a record added
    ''' through AddLink_Click and is cleared by the Manager setter.
    ''' </summary>
    Public Property PKey() As Integer
        Get
            Return ViewState("PKey")
        End Get
        Set(ByVal Value As Integer)
            ViewState("PKey") = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds either the loaded record's Id value for integer keys or the raw DataKeys text for
    ''' combined keys.
    ''' </summary>
    Public Property PKeyString() As String
        Get
            Return ViewState("PkString")
        End Get
        Set(ByVal Value As String)
            ViewState("PkString") = Value
        End Set
    End Property

    ''' <summary>
    ''' Each On* method raises its event with the control as sender and empty event arguments. A
    ''' host reads the details from the key properties instead.
    ''' </summary>
    Protected Sub OnFileOpen()
        RaiseEvent FileOpen(Me, New EventArgs())
    End Sub

    Protected Sub OnMultiSelect()
        RaiseEvent MultiSelect(Me, New EventArgs())
    End Sub


    Protected Sub OnPrintReport()
        RaiseEvent PrintReport(Me, New EventArgs())
    End Sub

    Protected Sub OnFormSelect()
        RaiseEvent FormSelect(Me, New EventArgs())
    End Sub

    Protected Sub OnFormEdit()
        RaiseEvent FormEdit(Me, New EventArgs())
    End Sub

    Protected Sub OnBeforeDelete()
        RaiseEvent BeforeDelete(Me, New EventArgs())
    End Sub

    Protected Sub OnFormDelete()
        RaiseEvent FormDelete(Me, New EventArgs())
    End Sub

    Protected Sub OnBeforeStart()
        RaiseEvent BeforeStart(Me, New EventArgs())
    End Sub

    Protected Sub OnFormStart()
        RaiseEvent FormStart(Me, New EventArgs())
    End Sub

    Protected Sub OnRefreshGrid()
        RaiseEvent RefreshGrid(Me, New EventArgs())
    End Sub


    ''' <summary>
    ''' The checkbox's naming container is its grid row. DataSetIndex counts from the start of the
    ''' data source, not the page, so the third row of the third page with page size 10 gives 22.
    ''' </summary>
    Private Sub OnCheckChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim ck As CheckBox = CType(sender, CheckBox)

        Dim itm As DataGridItem = CType(ck.NamingContainer, DataGridItem)
        ItemIndex = itm.DataSetIndex
        ItemSelect = ck.Checked
        OnMultiSelect()
    End Sub


    ''' <summary>
    ''' This value is not kept across postbacks. It must be set on every request that binds, pages
    ''' or sorts, usually in a RefreshGrid handler.
    ''' </summary>
    Public Property DataTable() As System.Data.DataTable
        Get
            Return _dtList
        End Get
        Set(ByVal Value As System.Data.DataTable)
            _dtList = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' The write-only settings below store plain fields that CreateList, CreateSpecialGridColumns
    ''' and FillGrid read. They take effect only if set before those methods run in the same
    ''' request.
    ''' </summary>
    Public WriteOnly Property AddVisible() As Boolean
        Set(ByVal Value As Boolean)

            _addVisible = Value

        End Set
    End Property

    Public WriteOnly Property MultiSelVisible() As Boolean
        Set(ByVal Value As Boolean)

            _multiSelVisible = Value

        End Set
    End Property

    Public WriteOnly Property PrintVisible() As Boolean
        Set(ByVal Value As Boolean)

            _printVisible = Value

        End Set
    End Property

    Public WriteOnly Property SelectVisible() As Boolean
        Set(ByVal Value As Boolean)

            _selectVisible = Value

        End Set
    End Property

    Public WriteOnly Property EditVisible() As Boolean
        Set(ByVal Value As Boolean)

            _editVisible = Value

        End Set
    End Property

    Public WriteOnly Property DeleteVisible() As Boolean
        Set(ByVal Value As Boolean)

            _deleteVisible = Value

        End Set
    End Property

    Public WriteOnly Property StartVisible() As Boolean
        Set(ByVal Value As Boolean)

            _startVisible = Value

        End Set

    End Property

    Public WriteOnly Property AllowPaging() As Boolean
        Set(ByVal Value As Boolean)

            _allowPaging = Value

        End Set
    End Property


    Public WriteOnly Property AllowSorting() As Boolean
        Set(ByVal Value As Boolean)

            _allowSorting = Value

        End Set
    End Property

    Public WriteOnly Property ShowToolTip() As Boolean
        Set(ByVal Value As Boolean)

            _showTooltip = Value

        End Set
    End Property


    Public WriteOnly Property ShowCaption() As Boolean
        Set(ByVal Value As Boolean)

            _showCaption = Value

        End Set
    End Property

    Public WriteOnly Property Attachment() As Boolean
        Set(ByVal Value As Boolean)

            _attachment = Value

        End Set
    End Property

    Public WriteOnly Property EditForm() As Boolean
        Set(ByVal Value As Boolean)

            _editForm = Value

        End Set
    End Property

    Public WriteOnly Property FoundText() As String
        Set(ByVal Value As String)

            _foundText = Value

        End Set
    End Property

    Public WriteOnly Property AddText() As String
        Set(ByVal Value As String)

            _addText = Value

        End Set
    End Property

    ''' <summary>
    ''' When set, keys are passed as text and Grid_ItemCommand never parses them or loads records.
    ''' </summary>
    Public WriteOnly Property CombinedKey() As Boolean
        Set(ByVal Value As Boolean)

            _CombinedKey = Value

        End Set
    End Property

    Public WriteOnly Property ItemBackColor() As String
        Set(ByVal Value As String)

            _itemBackColor = Value

        End Set
    End Property

    Public WriteOnly Property AlternatingItemBackColor() As String
        Set(ByVal Value As String)

            _alternatingItemBackColor = Value

        End Set
    End Property

    Public WriteOnly Property OnMouseOverItemBackColor() As String
        Set(ByVal Value As String)

            _OnMouseOverItemBackColor = Value

        End Set
    End Property

    Public WriteOnly Property CellPadding() As Integer
        Set(ByVal Value As Integer)

            _cellPadding = Value

        End Set
    End Property

    ''' <summary>
    ''' The page size is applied only when CreateList first builds the grid, so a change made
    ''' afterwards does not affect the current grid.
    ''' </summary>
    Public Property PageSize() As Integer
        Set(ByVal Value As Integer)

            _pageSize = Value

        End Set

        Get
            Return _pageSize
        End Get
    End Property

    ''' <summary>
    ''' Matching ignores case, and any other value, such as "left", falls back to Bottom. Value must
    ''' not be Nothing, because ToLower is called on it.
    ''' </summary>
    Public WriteOnly Property DisplayNavBar() As String
        Set(ByVal Value As String)
            Select Case Value.ToLower()
                Case "bottom"
                    _pagerPosition = PagerPosition.Bottom
                Case "top"
                    _pagerPosition = PagerPosition.Top
                Case "topandbottom"
                    _pagerPosition = PagerPosition.TopAndBottom
                Case Else
                    _pagerPosition = PagerPosition.Bottom
            End Select
        End Set

    End Property

    ''' <summary>
    ''' Maps the metadata alignment to a web alignment. Unmatched values give NotSet, which leaves
    ''' alignment to the style sheets.
    ''' </summary>
    Friend Shared Function GetHorizontalAlignment(ByVal enType As MetaData.HorizontalAlignmentType) As System.Web.UI.WebControls.HorizontalAlign

        Dim retVal As HorizontalAlign
        Select Case enType

            Case MetaData.HorizontalAlignmentType.AlignRight
                retVal = HorizontalAlign.Right

            Case MetaData.HorizontalAlignmentType.AlignMiddle
                retVal = HorizontalAlign.Center

            Case MetaData.HorizontalAlignmentType.AlignLeft
                retVal = HorizontalAlign.Left

            Case Else
                retVal = HorizontalAlign.NotSet

        End Select

        Return retVal
    End Function

    ''' <summary>
    ''' Reads and writes the grid directly, so it throws until CreateList has built the grid in this
    ''' request.
    ''' </summary>
    Public Property CurrentPageIndex() As Integer
        Get
            Return _grid.CurrentPageIndex
        End Get
        Set(ByVal Value As Integer)
            _grid.CurrentPageIndex = Value
        End Set
    End Property

#End Region

End Class


End Namespace
