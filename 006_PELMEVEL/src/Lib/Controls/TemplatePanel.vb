' Hosts two tree views and a tab of template settings for OCR template training: one tree lists
' groups with their documents, the other holds fixed Fields, Tables and Images category nodes
' whose children stand for field, table (with column) and image regions. Each group, document and
' region node keeps its source object in Tag, while lookups match node text without regard to case
' and return the first hit among direct children. Field and column node texts pass through the
' ClickShowMessagePanel event before use, so subscribers can change what is shown. The settings
' tab is filled by DisplayTemplateProperties and read back into the document by
' UpdateTemplateProperties, which may also run the OCR engine using the license key stored
' globally at construction.
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.DAL
Imports PELMEVEL.Engine
Imports PELMEVEL.Lib.HelperClasses
Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.InvoiceLib


Namespace [Lib].Controls
Public Class TemplatePanel
    Inherits UserControl

#Region "Fields"
    ''' <summary>
    ''' The four category nodes are created once in InitializeTrees and never replaced; the Find,
    ''' Add and Delete methods dereference them, so they must exist before any of those run, which
    ''' the constructors ensure.
    ''' </summary>
    Private ObjTemplatesRoot As TreeNode, ObjFieldsNode As TreeNode
    Private objTablesNode As TreeNode, objImagesNode As TreeNode
    ''' <summary>
    ''' Read by InitializeTrees to decide whether the first tab stays, and by AddField and AddTable
    ''' to choose the display-name lookup.
    ''' </summary>
    Private _PanelType As PanelType
    ''' <summary>
    ''' Passed to the OcrEngine created in UpdateTemplateProperties; overloads without an engine
    ''' type pass Nothing here.
    ''' </summary>
    Private _OcrEngineType As OcrEngineType
    ''' <summary>
    ''' Raised through OnOcrLibInvoiceFirm with the group name and flags, both when properties are
    ''' displayed and when they are saved with bAll True.
    ''' </summary>
    Public Event OcrLibInvoiceFirm As OcrLibFirmEventHandler
    ''' <summary>
    ''' Raised before each field and column node is created and when reference points fail; handlers
    ''' can rewrite the args, whose Message is then used by the caller.
    ''' </summary>
    Public Event ClickShowMessagePanel As ClickShowMessagePnlEventHandler

#End Region
    ''' <summary>
    ''' Every constructor overload funnels into _Initialize; omitted arguments become PanelType.SEI
    ''' and Nothing for the engine type.
    ''' </summary>
    Public Sub New(ByVal sLicKey As String)
        _Initialize(sLicKey, PanelType.SEI, Nothing)
    End Sub
    Public Sub New(ByVal sLicKey As String, ByVal emType As OcrEngineType)
        _Initialize(sLicKey, PanelType.SEI, emType)
    End Sub
    Public Sub New(ByVal sLicKey As String, ByVal iPanelType As PanelType)
        _Initialize(sLicKey, iPanelType, Nothing)
    End Sub
    Public Sub New(ByVal sLicKey As String, ByVal iPanelType As PanelType, ByVal emType As OcrEngineType)
        _Initialize(sLicKey, iPanelType, emType)
    End Sub
    Private Sub _Initialize(ByVal sLicKey As String, ByVal iPanelType As PanelType, ByVal emType As OcrEngineType)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The panel type has to be stored before InitializeTrees, which reads it to decide whether
        ' the first tab page stays; InitializeComponent must come first because it creates the
        ' tree views and tab control that InitializeTrees fills.
        _PanelType = iPanelType
        ' Initially, create the Templates TreeView and the Fields TreeView
        InitializeTrees()

        ' Update panel top part
        _OcrEngineType = emType

        ' The key goes into a shared global, so every reader of OcrLibGlobals.g_sLicenseKey sees
        ' the key of the most recently constructed panel; UpdateTemplateProperties reads it back
        ' when creating an engine.
        OcrLibGlobals.g_sLicenseKey = sLicKey

    End Sub

    ''' <summary>
    ''' Friend raisers let code in the same assembly raise the events; RaiseEvent does nothing when
    ''' no handler is attached.
    ''' </summary>
    Friend Sub OnOcrLibInvoiceFirm(ByVal e As OcrLibFirmEventArgs)
        RaiseEvent OcrLibInvoiceFirm(Me, e)
    End Sub

    ''' <summary>
    ''' Handlers receive the same args object the caller reads afterwards, so this is where message
    ''' text gets resolved or replaced before use.
    ''' </summary>
    Friend Sub OnClickShowMessagePanel(ByVal e As ShowMessageEventArgs)
        RaiseEvent ClickShowMessagePanel(Me, e)
    End Sub

#Region "UI"
    ''' <summary>
    ''' Sets captions only; the last four arguments overwrite the texts of the category nodes built
    ''' in InitializeTrees, which the Find methods don't depend on since they search children, not
    ''' these nodes.
    ''' </summary>
    Public Overloads Sub SetLocalization(ByVal sTemplate As String, ByVal sTemplates As String, _
                                         ByVal sGrpTemplateInfo As String, ByVal sTotalPage As String, _
                                         ByVal sClientInfoGroup As String, _
                                         ByVal sVATNbr As String, ByVal sAccount As String, _
                                         ByVal sTel As String, ByVal sFind As String, _
                                         ByVal sKeywords As String, ByVal sNotSelect As String, ByVal sSelect As String, _
                                         ByVal sFields As String, ByVal sTables As String, ByVal sImages As String)

        TabPage_OcrDocuments.Text = sTemplate
        TabPage_Find.Text = sFind

        GroupBox_Keywords.Text = sKeywords
        GroupBox_TemplateInfo_Ocr.Text = sGrpTemplateInfo
        CheckBox_TotalFisrtPage.Text = sTotalPage
        GroupBox_GrpClient.Text = sClientInfoGroup
        Label_VatNumber_Ocr.Text = sVATNbr
        Label_AccNo_Ocr.Text = sAccount
        Label_tel_Ocr.Text = sTel
        TabPage_Find.Text = sFind
        GroupBox_Keywords.Text = sKeywords
        Label_KeywordsNotSelect.Text = sNotSelect
        Label_KeywordsSelect.Text = sSelect
        ObjTemplatesRoot.Text = sTemplates
        ObjFieldsNode.Text = sFields
        objTablesNode.Text = sTables
        objImagesNode.Text = sImages

    End Sub
    ''' <summary>
    ''' Returns the live node, so nodes a caller adds or removes through it are what the Find
    ''' methods later search.
    ''' </summary>
    Public ReadOnly Property TemplatesNode() As TreeNode
        Get
            Return ObjTemplatesRoot
        End Get
    End Property
    Public ReadOnly Property FieldsNode() As TreeNode
        Get
            Return ObjFieldsNode
        End Get
    End Property
    Public ReadOnly Property TablesNode() As TreeNode
        Get
            Return objTablesNode
        End Get
    End Property
    Public ReadOnly Property ImagesNode() As TreeNode
        Get
            Return objImagesNode
        End Get
    End Property
    'Set Ocr panel type
    Public WriteOnly Property SetPanelType() As PanelType
        Set(ByVal value As PanelType)
            ' Only stores the value: the tab removed or kept in InitializeTrees is not revisited,
            ' while later AddField and AddTable calls use the new type.
            _PanelType = value
        End Set
    End Property
    ' This creates and initializes the Templates Components Trees. 
    ' Templates, Fields, Tables-Columns and Images.
    Private Sub InitializeTrees()

        ' Templates Tree Components
        ObjTemplatesRoot = New TreeNode(TemplateTreeViewProperties.sTreeNodeText)
        ' Image indices pick pictures from the tree views' image lists: 0 for the templates root,
        ' 1 for groups and the Fields category, 2 for documents and the Tables category, 3 for the
        ' Images category, and 9 for table nodes in AddTable.
        ObjTemplatesRoot.ImageIndex = 0
        ObjTemplatesRoot.SelectedImageIndex = 0
        TreeView_Templates.Nodes.Add(ObjTemplatesRoot)

        ' Fields Form ManagementTree components
        ObjFieldsNode = New TreeNode(FieldsTreeViewProperties.sTreeNodeText)
        ObjFieldsNode.ImageIndex = 1
        ObjFieldsNode.SelectedImageIndex = 1
        FieldtreeView.Nodes.Add(ObjFieldsNode)

        objTablesNode = New TreeNode(TableTreeViewProperties.sTreeNodeText)
        objTablesNode.ImageIndex = 2
        objTablesNode.SelectedImageIndex = 2
        FieldtreeView.Nodes.Add(objTablesNode)

        objImagesNode = New TreeNode(TableTreeViewProperties.sImageNodeText)
        objImagesNode.ImageIndex = 3
        objImagesNode.SelectedImageIndex = 3
        FieldtreeView.Nodes.Add(objImagesNode)

        ' Only SEI panels keep the first tab page; for any other type it is removed once here.
        If _PanelType <> PanelType.SEI Then
            TabControl_GroupDocuments.TabPages.RemoveAt(0)
        End If
    End Sub
    ' Method to check whether a field already exists
    Public Function FindField(ByVal strName As String) As TreeNode
        ' Field node text is the display text chosen in AddField after the event, not necessarily
        ' the region's field name, so callers must pass that shown text.
        For Each objCurTreeNode As TreeNode In ObjFieldsNode.Nodes
            If (String.Compare(objCurTreeNode.Text, strName, True) = 0) Then
                Return objCurTreeNode
            End If
        Next
        Return Nothing
    End Function
    ' Method to check whether a table already exists
    Public Function FindTable(ByVal strName As String) As TreeNode
        ' Matches table node text, which AddTable set to TableField.Name or its fallback; the
        ' column nodes below are not searched.
        For Each objCurTreeNode As TreeNode In objTablesNode.Nodes
            If (String.Compare(objCurTreeNode.Text, strName, True) = 0) Then
                Return objCurTreeNode
            End If
        Next
        Return Nothing
    End Function
    ' Method to check whether an Image already exists
    Public Function FindImage(ByVal strName As String) As TreeNode
        ' Image nodes show ImageRegionField.Name unchanged, so the name passed here is the
        ' region's own name.
        For Each objCurTreeNode As TreeNode In objImagesNode.Nodes
            If (String.Compare(objCurTreeNode.Text, strName, True) = 0) Then
                Return objCurTreeNode
            End If
        Next
        Return Nothing
    End Function
    ' Method to find a column in a table.
    Public Function FindColumn(ByVal strName As String) As TreeNode
        ' Walks tables in tree order and returns the first column match; with no tables or no
        ' match the result stays Nothing.
        Dim objColumn As TreeNode = Nothing
        For Each objCurTableNode As TreeNode In objTablesNode.Nodes
            objColumn = FindColumn(strName, objCurTableNode)
            If (Not (objColumn) Is Nothing) Then
                Return objColumn
            End If
        Next
        Return objColumn
    End Function
    ' Method to find a column in a table.
    Public Function FindColumn(ByVal strName As String, ByVal obTableNode As TreeNode) As TreeNode
        ' A Nothing table yields Nothing rather than an error, so FindTable's result can be passed
        ' in directly.
        If (obTableNode Is Nothing) Then
            Return Nothing
        End If
        For Each objCurTreeNode As TreeNode In obTableNode.Nodes
            If (String.Compare(objCurTreeNode.Text, strName, True) = 0) Then
                Return objCurTreeNode
            End If
        Next
        Return Nothing
    End Function
    ' Method to Add a template Group
    Public Function AddGroup(ByVal obGroup As OcrGroup) As TreeNode
        ' Duplicate names are not checked: a second group with the same name is added, and
        ' FindGroup will then only ever return the first.
        If (obGroup Is Nothing) Then
            Return Nothing
        End If
        Dim objCurTreeNode As New TreeNode(obGroup.Name)
        objCurTreeNode.ImageIndex = 1
        objCurTreeNode.SelectedImageIndex = 1
        ' Tag keeps the group object so callers can get from a selected node back to the model.
        objCurTreeNode.Tag = obGroup
        ObjTemplatesRoot.Nodes.Add(objCurTreeNode)
        Return objCurTreeNode
    End Function
    ' Method to Delete a template Group
    Public Function DeleteGroup(ByVal strGpName As String) As TreeNode
        Dim objCurTreeNode As TreeNode = FindGroup(strGpName)
        If Not (objCurTreeNode Is Nothing) Then
            ObjTemplatesRoot.Nodes.Remove(objCurTreeNode)
        End If
        Return objCurTreeNode
    End Function
    ' Method to Add a sub-node
    Public Function AddDocument(ByVal obDoc As OcrDocument) As TreeNode
        If obDoc Is Nothing Then
            Return Nothing
        End If
        ' The document goes under the group named by its GroupName; if that group has no node yet,
        ' nothing is added and Nothing is returned, so groups must be added first.
        Dim objCurTreeNode As TreeNode = FindGroup(obDoc.GroupName)
        If (objCurTreeNode Is Nothing) Then
            Return Nothing
        End If
        Dim objSubTreeNode As New TreeNode(obDoc.Name)
        objSubTreeNode.Tag = obDoc
        objSubTreeNode.ImageIndex = 2
        objSubTreeNode.SelectedImageIndex = 2
        objCurTreeNode.Nodes.Add(objSubTreeNode)
        Return objSubTreeNode
    End Function
    ' Method to Delete a sub-node
    Public Function DeleteDocument(ByVal strGroup As String, ByVal strDocument As String) As TreeNode
        ' Returns the removed node, or Nothing if either the group or the document was not found.
        Dim obTreeNode As TreeNode = Nothing
        Dim obGroupTreeNode As TreeNode = FindGroup(strGroup)
        If Not obGroupTreeNode Is Nothing Then
            ' FindDocument searches the same group again; expansion is off so deleting does not
            ' open the group.
            obTreeNode = FindDocument(strGroup, strDocument, False)
            If Not (obTreeNode Is Nothing) Then
                obGroupTreeNode.Nodes.Remove(obTreeNode)
            End If
        End If
        Return obTreeNode
    End Function
    ' Method to Delete a sub-node
    Public Function DeleteDocument(ByVal obGroup As OcrGroup, ByVal obDocument As OcrDocument) As TreeNode
        ' Both arguments must be non-Nothing, since their names are read without a check.
        Return DeleteDocument(obGroup.Name, obDocument.Name)
    End Function
    ' Method to identify a Template Group from a give name
    Public Function FindGroup(ByVal strGroup As String) As TreeNode
        ' Only group nodes directly under the templates root are searched; documents under them
        ' are not.
        For Each objTreeNode As TreeNode In ObjTemplatesRoot.Nodes
            If (String.Compare(objTreeNode.Text, strGroup, True) = 0) Then
                Return objTreeNode
            End If
        Next
        Return Nothing
    End Function
    ' Method to identify a Template Group from a give name
    Public Function FindGroup(ByVal strGroup As String, ByVal bExpand As Boolean) As TreeNode
        For Each objTreeNode As TreeNode In ObjTemplatesRoot.Nodes
            If (String.Compare(objTreeNode.Text, strGroup, True) = 0) Then
                ' Expanding the found group makes its documents visible; when no group matches,
                ' Nothing is returned and nothing is expanded.
                If bExpand Then
                    objTreeNode.Expand()
                End If
                Return objTreeNode
            End If
        Next
        Return Nothing
    End Function
    ' Method to find a particular document
    Public Function FindDocument(ByVal strGroup As String, ByVal strDocument As String, _
                                 ByVal bExpandParent As Boolean) As TreeNode
        ' Example: FindDocument("g1", "D1", True) finds group node "G1" without regard to case,
        ' then document node "d1" under it, and expands G1.
        Dim objTreeNode As TreeNode = FindGroup(strGroup)
        If Not objTreeNode Is Nothing Then
            For Each objSubTreeNode As TreeNode In objTreeNode.Nodes
                If (String.Compare(objSubTreeNode.Text, strDocument, True) = 0) Then
                    If bExpandParent Then
                        objSubTreeNode.Parent.Expand()
                    End If
                    Return objSubTreeNode
                End If
            Next
        End If
        Return Nothing
    End Function
    ' Method to add new field to the field management treeview
    Public Function AddField(ByVal fldRegion As OcrTemplateFieldRegion, _
                             ByVal bExpandRoot As Boolean) As TreeNode
        If fldRegion Is Nothing Then
            Return Nothing
        End If
        Dim dName As String = String.Empty
        Dim strUNKNOWN As String = "UNKNOWN"

        ' SES panels take display names from GenericFieldMgr; SEI and any other value use
        ' InvoiceFieldMgr.
        Select Case _PanelType
            Case PanelType.SES
                Dim gFieldMgr As GenericFieldMgr = New GenericFieldMgr
                dName = gFieldMgr.GetDisplayName(fldRegion.RegionField.Name)
            Case Else
                Dim invFieldMgr As InvoiceFieldMgr = New InvoiceFieldMgr
                dName = invFieldMgr.GetDisplayName(fldRegion.RegionField.Name)
        End Select

        ' Subscribers may replace Message; the node text becomes whatever Message holds after the
        ' event, and that is the text DeleteField must later be given to find the node.
        Dim msgArgs As New ShowMessageEventArgs(dName, strUNKNOWN)
        OnClickShowMessagePanel(msgArgs)

        Dim objSubTreeNode As New TreeNode(msgArgs.Message)
        objSubTreeNode.Tag = fldRegion
        Dim objFieldMgr As TrainerFieldMgr = New TrainerFieldMgr
        ' The icon depends on the field's data type through TrainerFieldMgr, so fields of
        ' different types show different images.
        objSubTreeNode.ImageIndex = objFieldMgr.DataTypeNames.GetImageIndex(fldRegion.RegionField.FieldDataType)
        objSubTreeNode.SelectedImageIndex = objSubTreeNode.ImageIndex
        ObjFieldsNode.Nodes.Add(objSubTreeNode)
        ' With bExpandRoot False the node is added but the Fields category keeps its current
        ' expanded or collapsed state.
        If bExpandRoot Then
            ObjFieldsNode.Expand()
        End If

        Return objSubTreeNode
    End Function
    ' Method to add new image to the field management treeview
    Public Function AddImage(ByVal imgRegion As OcrTemplateImageRegion, _
                             ByVal bExpandRoot As Boolean) As TreeNode
        If imgRegion Is Nothing Then
            Return Nothing
        End If
        ' Unlike fields, image nodes use the raw region name with no display-name lookup or event,
        ' so FindImage and DeleteImage match that name directly.
        Dim objSubTreeNode As New TreeNode(imgRegion.ImageRegionField.Name)
        objSubTreeNode.Tag = imgRegion
        Dim objFieldMgr As New TrainerFieldMgr
        objSubTreeNode.ImageIndex = objFieldMgr.DataTypeNames.GetImageIndex(imgRegion.ImageRegionField.FieldDataType)
        objSubTreeNode.SelectedImageIndex = objSubTreeNode.ImageIndex
        objImagesNode.Nodes.Add(objSubTreeNode)
        If bExpandRoot Then
            objImagesNode.Expand()
        End If

        Return objSubTreeNode
    End Function
    ' Method to remove a field from the field management treeview
    Public Function DeleteField(ByVal strField As String) As TreeNode
        ' Returns the removed node, or Nothing when no field node text matches; only the first
        ' match is removed.
        Dim objCurTreeNode As TreeNode = FindField(strField)
        If Not objCurTreeNode Is Nothing Then
            ObjFieldsNode.Nodes.Remove(objCurTreeNode)
        End If
        Return objCurTreeNode
    End Function
    ' Method to remove from the Images Node 
    Public Function DeleteImage(ByVal strField As String) As TreeNode
        ' Returns the removed image node, or Nothing when no image node text matches the given
        ' name.
        Dim objCurTreeNode As TreeNode = FindImage(strField)
        If Not objCurTreeNode Is Nothing Then
            objImagesNode.Nodes.Remove(objCurTreeNode)
        End If
        Return objCurTreeNode
    End Function
    ' Method to add table and columns entries to the treeview.
    Public Function AddTable(ByVal tblRegion As OcrTemplateTableRegion) As TreeNode
        ' tblRegion must not be Nothing, since it is dereferenced here without a check.
        Dim tblName As String = tblRegion.TableField.Name

        ' Example: TableField.Name is "" and TemplateRegionProperties.Name is "T1", so the table
        ' node is shown and later found as "T1".
        If tblName Is Nothing OrElse tblName = String.Empty Then
            tblName = tblRegion.TemplateRegionProperties.Name
        End If
        ' Create the Table node
        Dim objCurTableNode As New TreeNode(tblName)
        objCurTableNode.Tag = tblRegion
        objCurTableNode.ImageIndex = 9
        objCurTableNode.SelectedImageIndex = 9
        ' The table node is added before its columns, so it appears even when there are no column
        ' regions.
        objTablesNode.Nodes.Add(objCurTableNode)

        ' One TrainerFieldMgr serves the icon lookup of every column in the loop.
        Dim FldMgr As TrainerFieldMgr = New TrainerFieldMgr
        ' Now iterate through the ColumnRegions
        For Each colRegion As OcrTemplateColumnRegion In tblRegion.ColumnRegions
            Dim colName As String = String.Empty
            Dim strUNKNOWN As String = "UNKNOWN"

            ' Column display names follow the same panel-type choice as AddField, but through
            ' GetDisplayTableName.
            Select Case _PanelType
                Case PanelType.SES
                    Dim gFieldMgr As GenericFieldMgr = New GenericFieldMgr
                    colName = gFieldMgr.GetDisplayTableName(colRegion.ColumnField.Name)
                Case Else
                    Dim invFieldMgr As InvoiceFieldMgr = New InvoiceFieldMgr
                    colName = invFieldMgr.GetDisplayTableName(colRegion.ColumnField.Name)
            End Select

            ' Each column raises ClickShowMessagePanel once, so a table with three columns raises
            ' it three times; each resulting Message becomes that column node's text.
            Dim msgArgs As New ShowMessageEventArgs(colName, strUNKNOWN)
            OnClickShowMessagePanel(msgArgs)
            Dim objSubTreeNode As New TreeNode(msgArgs.Message)
            objSubTreeNode.ImageIndex = FldMgr.DataTypeNames.GetImageIndex(colRegion.ColumnField.FieldDataType)
            objSubTreeNode.SelectedImageIndex = objSubTreeNode.ImageIndex
            ' Tag keeps the column region, which DeleteColumn compares by reference before falling
            ' back to a name search.
            objSubTreeNode.Tag = colRegion
            objCurTableNode.Nodes.Add(objSubTreeNode)
        Next
        Return objCurTableNode
    End Function
    ' Method to delete a particular table.
    Public Function DeleteTable(ByVal tblRegion As OcrTemplateTableRegion) As TreeNode
        ' Lookup uses the same name as AddTable: TableField.Name, or TemplateRegionProperties.Name
        ' when that is empty. It is compared without case against the node text set in AddTable.
        Dim objCurTreeNode As TreeNode = FindTable(If(String.IsNullOrEmpty(tblRegion.TableField.Name), tblRegion.TemplateRegionProperties.Name, tblRegion.TableField.Name))
        ' Nothing is returned when no table node matches; otherwise the table node is removed
        ' together with all its column nodes.
        If (objCurTreeNode Is Nothing) Then
            Return Nothing
        End If
        objTablesNode.Nodes.Remove(objCurTreeNode)
        Return objCurTreeNode
    End Function
    ' Method to delete a particular column from the tables node.
    Public Function DeleteColumn(ByVal colRegion As OcrTemplateColumnRegion) As TreeNode
        ' Column nodes show the display name set in AddTable, so the node is found by its Tag
        ' first. FindColumn(name) walks every table in tree order, so a column name used in two
        ' tables matches the first table's column.
        Dim objCurTreeNode As TreeNode = Nothing
        For Each objCurTableNode As TreeNode In objTablesNode.Nodes
            For Each objSubTreeNode As TreeNode In objCurTableNode.Nodes
                If objCurTreeNode Is Nothing AndAlso objSubTreeNode.Tag Is colRegion Then objCurTreeNode = objSubTreeNode
            Next
        Next
        If objCurTreeNode Is Nothing Then objCurTreeNode = FindColumn(colRegion.TemplateRegionProperties.Name)
        If Not (objCurTreeNode Is Nothing) Then
            ' Removing through Parent works because column nodes always sit directly under a table
            ' node.
            objCurTreeNode.Parent.Nodes.Remove(objCurTreeNode)
        End If

        Return objCurTreeNode
    End Function

    ''' <summary>
    ''' Exposes the control itself, so callers can attach selection and other event handlers there.
    ''' </summary>
    Public ReadOnly Property TemplateTreeView() As TreeView
        Get
            Return TreeView_Templates
        End Get
    End Property

    Public ReadOnly Property FieldsTreeView() As TreeView
        Get
            Return FieldtreeView
        End Get
    End Property


    ' Method to populate the current (i.e. selected) Group of a Clients Group Documents.
    Public Sub PopulateGroupTemplatesNode(ByVal obClient As OcrGroup)
        ' Any exception is swallowed: a Nothing obClient adds nothing, while a failure inside the
        ' loop leaves the group node in the tree with the documents added so far.
        Try

            ' Builds nodes with the same icons and Tags as AddGroup and AddDocument, but puts
            ' documents under this group directly, whatever their GroupName holds, and without
            ' checking for a duplicate group.
            Dim objCurGNode As New TreeNode(obClient.Name)
            objCurGNode.Tag = obClient
            objCurGNode.ImageIndex = 1
            objCurGNode.SelectedImageIndex = 1
            ObjTemplatesRoot.Nodes.Add(objCurGNode)

            ' Add the Documents in this Group
            For Each obDoc As OcrDocument In obClient.GroupDocuments
                Dim objTempRoot As New TreeNode(obDoc.Name)
                objTempRoot.Tag = obDoc
                objTempRoot.ImageIndex = 2
                objTempRoot.SelectedImageIndex = 2
                objCurGNode.Nodes.Add(objTempRoot)
            Next
        Catch
            ' Nothing to do.
        End Try
    End Sub

    'Empty the Fields treeview.
    Public Sub ClearFieldsTree()
        ' Only the children of the three category nodes are cleared; the category nodes stay, so
        ' later Add calls still have a parent, and column nodes go with their tables.
        ObjFieldsNode.Nodes.Clear()
        objTablesNode.Nodes.Clear()
        objImagesNode.Nodes.Clear()
    End Sub
    ' Method to update a Document name(after e.g. renaming).
    Public Sub UpdateDocument(ByVal obGroup As OcrGroup, ByVal obDocument As OcrDocument)
        Dim objRenamedTreeNode As TreeNode = Nothing
        ' Matching by Tag reference comes first because after a rename the node still shows the
        ' old name. Example: node "D1" is tagged with obDocument, whose Name is now "D2"; the Tag
        ' loop finds it and its text becomes "D2".
        Dim objGroupNode As TreeNode = FindGroup(obGroup.Name)
        If Not objGroupNode Is Nothing Then
            For Each objSubTreeNode As TreeNode In objGroupNode.Nodes
                If objSubTreeNode.Tag Is obDocument Then
                    objRenamedTreeNode = objSubTreeNode
                    Exit For
                End If
            Next
        End If
        If objRenamedTreeNode Is Nothing Then
            ' The name fallback handles a node tagged with a different instance; it only matches a
            ' node already showing the new name.
            objRenamedTreeNode = FindDocument(obGroup.Name, obDocument.Name, False)
        End If
        If Not (objRenamedTreeNode Is Nothing) Then
            objRenamedTreeNode.Text = obDocument.Name
            objRenamedTreeNode.Tag = obDocument
        End If
    End Sub
#End Region

#Region "Template Properties"

    Public Sub HideTemplateProperties(ByVal bHide As Boolean)
        ' Hides the whole tab control, including the keyword and client settings together.
        TabControl_GroupDocuments.Visible = Not (bHide)
    End Sub
    ' Method to reset the client template properties
    Public Sub ResetTemplateProperties()
        ' Clears the boxes behind VATNumber, Telephone and AccountNumber as well as the totals
        ' check box and both keyword boxes.
        TextBox_ClientVatNumber.Text = ""
        TextBox_tel_Ocr.Text = ""
        Textbox_AccNo_Ocr.Text = ""
        CheckBox_TotalFisrtPage.Checked = False
        CheckBox_TotalFisrtPage.Checked = False

        TextBox_SelectKeyWords.Text = ""
        TextBox_DontSelectKeyWords.Text = ""
    End Sub


    ' Method to Display the ocr all templates properties(i.e. what is selected on the Template/Document TreeView)
    Public Sub DisplayTemplateProperties(ByVal obCurTemplateDocument As OcrTemplateDocument, ByVal bIsNew As Boolean, ByVal sFirmId As String)

        ' A Nothing document leaves every control unchanged, so earlier values stay on screen.
        If obCurTemplateDocument Is Nothing Then
            Return
        End If

        ' Group must not be Nothing; a Nothing Name compares equal to "" in Visual Basic, so no
        ' event is raised for it either.
        Dim curGroup As String = obCurTemplateDocument.TemplateDocumentProperties.Group.Name

        If curGroup <> "" Then
            ' The second argument is False here and True in UpdateTemplateProperties, so handlers
            ' can tell showing from saving; bIsNew and sFirmId are passed on as given.
            Dim FirmArgs As OcrLibFirmEventArgs = New OcrLibFirmEventArgs(curGroup, False, bIsNew)
            FirmArgs.FirmID = sFirmId
            OnOcrLibInvoiceFirm(FirmArgs)
        End If

        Dim iFirstTotalPageFlag As OcrDocumentTotalFirstPageType = obCurTemplateDocument.TemplateDocumentProperties.DocumentTotalsFirstPage
        ' Only Yes checks the box; any other value unchecks it, and UpdateTemplateProperties
        ' writes it back as No, so values other than Yes and No don't survive a display and save.
        If iFirstTotalPageFlag = OcrDocumentTotalFirstPageType.Yes Then
            CheckBox_TotalFisrtPage.Checked = True
        Else
            CheckBox_TotalFisrtPage.Checked = False
        End If

        ' Keyword text is copied as is; UpdateTemplateProperties copies both boxes back into the
        ' same properties.
        TextBox_SelectKeyWords.Text = obCurTemplateDocument.TemplateDocumentProperties.SelectKeywords

        TextBox_DontSelectKeyWords.Text = obCurTemplateDocument.TemplateDocumentProperties.NotSelectKeywords
    End Sub


    ' Method to update the all template parameters/properties. 
    Public Sub UpdateTemplateProperties(ByVal sCurImageFilePath As String, ByRef obCurTemplateDocument As OcrTemplateDocument, _
                                         ByVal bAll As Boolean)
        ' With bAll False, the engine runs on the current image to refresh reference points and
        ' image size; with bAll True that step is skipped and the firm event below is raised
        ' instead.
        If Not bAll Then
            Dim sCoordinates As String = ""
            ' The engine is built outside the Try, so an exception from its constructor propagates
            ' to the caller and none of the settings below are written.
            Dim ObjOcrEngine As OcrEngine = New OcrEngine(OcrLibGlobals.g_sLicenseKey, _OcrEngineType)
            Try
                ' Any error while loading the engine, computing the points or opening the image
                ' shows the same message as a False result. Assignments that already ran stay in
                ' place, so an image that fails to open leaves the old ReferencePoints unchanged.
                ' The total and keyword settings below are still written.
                Try ' Calc ReferencePoints
                    ObjOcrEngine.LoadEngine()

                    Dim errArgs As ShowMessageEventArgs
                    ' A False result shows the message but does not stop the steps below: the
                    ' image size is still read and sCoordinates, whatever the call left in it, is
                    ' still stored.
                    If Not (ObjOcrEngine.CalcReferencePoint(sCurImageFilePath, sCoordinates, False)) Then
                        errArgs = New ShowMessageEventArgs("FailedToCoordinates", "")
                        OnClickShowMessagePanel(errArgs)
                        ' The box shows Message and MessageTitle as left by the
                        ' ClickShowMessagePanel handlers.
                        MessageBox.Show(errArgs.Message, errArgs.MessageTitle)
                    End If

                    Dim objBmp As System.Drawing.Image = System.Drawing.Image.FromFile(sCurImageFilePath)
                    obCurTemplateDocument.TemplateDocumentProperties.ImageWidth = objBmp.Width
                    obCurTemplateDocument.TemplateDocumentProperties.ImageHeight = objBmp.Height
                    ' Dispose releases the file held open by Image.FromFile; it is skipped if
                    ' reading the image or its size throws.
                    objBmp.Dispose()

                    obCurTemplateDocument.TemplateDocumentProperties.ReferencePoints = sCoordinates
                Catch
                    Dim errArgs As New ShowMessageEventArgs("FailedToCoordinates", "")
                    OnClickShowMessagePanel(errArgs)
                    MessageBox.Show(errArgs.Message, errArgs.MessageTitle)
                End Try
            Finally
                ' Unload and Dispose run in every case, including when LoadEngine itself threw.
                ObjOcrEngine.UnloadEngine()
                ObjOcrEngine.Dispose()
            End Try
        End If

        ' Reset to No first so only a checked box yields Yes.
        obCurTemplateDocument.TemplateDocumentProperties.DocumentTotalsFirstPage = OcrDocumentTotalFirstPageType.No
        If CheckBox_TotalFisrtPage.Checked Then
            obCurTemplateDocument.TemplateDocumentProperties.DocumentTotalsFirstPage = OcrDocumentTotalFirstPageType.Yes
        End If

        ' These writes change the object the caller passed; the ByRef parameter itself is never
        ' reassigned.
        obCurTemplateDocument.TemplateDocumentProperties.SelectKeywords = TextBox_SelectKeyWords.Text
        obCurTemplateDocument.TemplateDocumentProperties.NotSelectKeywords = TextBox_DontSelectKeyWords.Text

        If bAll Then
            ' Group must be non-Nothing when bAll is True.
            Dim curGroup As String = obCurTemplateDocument.TemplateDocumentProperties.Group.Name

            Dim FirmArgs As OcrLibFirmEventArgs = New OcrLibFirmEventArgs(curGroup, True, False)
            ' Unlike DisplayTemplateProperties, the firm id comes from the group itself rather
            ' than a caller argument, and the event is raised even when the group name is empty.
            FirmArgs.FirmID = obCurTemplateDocument.TemplateDocumentProperties.Group.Id

            OnOcrLibInvoiceFirm(FirmArgs)
        End If
    End Sub

    ''' <summary>
    ''' A pass-through to the text box with no separate storage; ResetTemplateProperties clears it,
    ''' and nothing in this class copies it into a template document.
    ''' </summary>
    Public Property VATNumber() As String
        Get
            Return TextBox_ClientVatNumber.Text
        End Get
        Set(ByVal Value As String)
            TextBox_ClientVatNumber.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pass-through as VATNumber, for the telephone box.
    ''' </summary>
    Public Property Telephone() As String
        Get
            Return TextBox_tel_Ocr.Text
        End Get
        Set(ByVal Value As String)
            TextBox_tel_Ocr.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Same pass-through as VATNumber, for the account number box.
    ''' </summary>
    Public Property AccountNumber() As String
        Get
            Return Textbox_AccNo_Ocr.Text
        End Get
        Set(ByVal Value As String)
            Textbox_AccNo_Ocr.Text = Value
        End Set
    End Property
#End Region


    ''' <summary>
    ''' SEI is 0, the default value of the enum, and is what constructors without a panel type use;
    ''' any other value loses the first tab like SES in InitializeTrees but gets invoice display
    ''' names like SEI in AddField and AddTable.
    ''' </summary>
    Public Enum PanelType
        SEI = 0
        SES = 2
    End Enum
End Class
End Namespace
