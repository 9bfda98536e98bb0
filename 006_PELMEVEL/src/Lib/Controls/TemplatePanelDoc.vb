Imports PELMEVEL.TemplateManagement
Imports PELMEVEL.Wrapper
Imports PELMEVEL.Wrapper.Defines
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.DoumentLib
Imports PELMEVEL.Engine
Namespace [Lib].Controls
Partial Public Class TemplatePanelDoc

    Private m_obFieldsTopNode As System.Windows.Forms.TreeNode
    Private m_obTablesTopNode As System.Windows.Forms.TreeNode
    Private m_obImagesTopNode As System.Windows.Forms.TreeNode
    Private m_obTemplatesTopNode As System.Windows.Forms.TreeNode
    Private m_emType As OcrEngineType

    Public Enum PanelType
        SED = 1
        SES = 2
    End Enum

    Private m_iPanelType As PanelType = PanelType.SED

    Public Sub New(ByVal sLicKey As String)
        _Initialize(sLicKey, PanelType.SED, 0)
    End Sub

    Public Sub New(ByVal sLicKey As String, ByVal emType As OcrEngineType)
        _Initialize(sLicKey, PanelType.SED, emType)
    End Sub

    Public Sub New(ByVal sLicKey As String, ByVal iPanelType As PanelType)
        _Initialize(sLicKey, iPanelType, 0)
    End Sub
    Public Sub New(ByVal sLicKey As String, ByVal iPanelType As PanelType, ByVal emType As OcrEngineType)
        _Initialize(sLicKey, iPanelType, emType)
    End Sub

    Private Sub _Initialize(ByVal sLicKey As String, ByVal iPanelType As PanelType, ByVal emType As OcrEngineType)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
        m_iPanelType = iPanelType
        InitializeTrees()
        m_emType = emType
        ' Stored globally so that UpdateTemplateProperties can build its OcrEngine with the same
        ' key.
        OcrLibGlobals.g_sLicenseKey = sLicKey
    End Sub

    Public Event OcrLibDocument As OCRLibDocEventHandler
    Friend Sub OnOcrLibDocument(ByVal e As OcrLibDocEventArgs)
        RaiseEvent OcrLibDocument(Me, e)
    End Sub
    Public Event ClickShowMessagePanel As ClickShowMessagePnlEventHandler
    Friend Sub OnClickShowMessagePanel(ByVal e As ShowMessageEventArgs)
        RaiseEvent ClickShowMessagePanel(Me, e)
    End Sub

    Public Sub SetLocalization(ByVal sTemplates As String, ByVal sFind As String, ByVal sKeywords As String, ByVal sNotSelect As String, ByVal sSelect As String, ByVal sFields As String, ByVal sTables As String, ByVal sImages As String)
        tabs.TabPages(0).Text = sFind
        grpKeywords.Text = sKeywords

        tabPage2.Text = sFind
        grpKeywords.Text = sKeywords
        lblNotSelect.Text = sNotSelect
        lblSelect.Text = sSelect

        ' These are the root nodes. The Find methods search only their children, so renaming a
        ' root does not affect lookups.
        m_obTemplatesTopNode.Text = sTemplates
        m_obFieldsTopNode.Text = sFields
        m_obTablesTopNode.Text = sTables
        m_obImagesTopNode.Text = sImages
    End Sub

    Public ReadOnly Property TemplatesNode() As System.Windows.Forms.TreeNode
        Get
            Return m_obTemplatesTopNode
        End Get
    End Property

    Public ReadOnly Property FieldsNode() As System.Windows.Forms.TreeNode
        Get
            Return m_obFieldsTopNode
        End Get
    End Property

    Public ReadOnly Property TablesNode() As System.Windows.Forms.TreeNode
        Get
            Return m_obTablesTopNode
        End Get
    End Property

    Public ReadOnly Property ImagesNode() As System.Windows.Forms.TreeNode
        Get
            Return m_obImagesTopNode
        End Get
    End Property

    Public WriteOnly Property SetPanelType() As PanelType
        Set(ByVal Value As PanelType)
            ' Affects only names added after this point; nodes already in the trees keep their
            ' text.
            m_iPanelType = Value
        End Set
    End Property

    Private Sub InitializeTrees()
        '*********************************************************************
        ' Purpose : Initializes the trees of templates
        ' Inputs  : Nothing
        ' Outputs : Nothing
        '*********************************************************************
        m_obTemplatesTopNode = New System.Windows.Forms.TreeNode(STR_TEMPLATE_TREE_NODE)
        ' Root image indices refer to the image list of the tree view each root is added to. Group
        ' and document nodes use indices 1 and 2 of the templates list.
        m_obTemplatesTopNode.ImageIndex = 0
        m_obTemplatesTopNode.SelectedImageIndex = 0
        m_ctlTemplatesTreeView.Nodes.Add(m_obTemplatesTopNode)

        m_obFieldsTopNode = New TreeNode(STR_FIELDS_TREE_NODE)
        m_obFieldsTopNode.ImageIndex = 1
        m_obFieldsTopNode.SelectedImageIndex = 1
        m_ctlFieldsTreeView.Nodes.Add(m_obFieldsTopNode)

        m_obTablesTopNode = New TreeNode(STR_TABLES_TREE_NODE)
        m_obTablesTopNode.ImageIndex = 2
        m_obTablesTopNode.SelectedImageIndex = 2
        ' Tables and images share the fields tree view; only the templates root lives in its own
        ' tree. All three roots sit at the top level of that shared tree.
        m_ctlFieldsTreeView.Nodes.Add(m_obTablesTopNode)

        m_obImagesTopNode = New TreeNode(STR_IMAGES_TREE_NODE)
        m_obImagesTopNode.ImageIndex = 3
        m_obImagesTopNode.SelectedImageIndex = 3
        m_ctlFieldsTreeView.Nodes.Add(m_obImagesTopNode)

        If m_iPanelType <> PanelType.SED Then
            tabs.TabPages.RemoveAt(0)
        End If

    End Sub


    Public Function FindField(ByVal strName As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a field in the fields tree
        ' Inputs      : strName:      The field name to find.
        ' Outputs     : The field node if found otherwise nothing
        '*********************************************************************
        For Each obNode As TreeNode In m_obFieldsTopNode.Nodes
            ' Names match ignoring case, and the first match wins. For example, with "Total" and
            ' "TOTAL" both present, only "Total" is ever found, whichever is asked for.
            If String.Compare(obNode.Text, strName, True) = 0 Then
                Return obNode
            End If
        Next
        Return Nothing
    End Function

    Public Function FindTable(ByVal strName As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a table in the tables tree
        ' Inputs      : strName:      The table name to find.
        ' Outputs     : The table node if found otherwise nothing
        '*********************************************************************
        For Each obNode As TreeNode In m_obTablesTopNode.Nodes
            If String.Compare(obNode.Text, strName, True) = 0 Then
                Return obNode
            End If
        Next
        Return Nothing
    End Function

    Public Function FindImage(ByVal strName As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Find an image in the images tree
        ' Inputs      : strName:      The image name to find.
        ' Outputs     : The image node if found otherwise nothing
        '*********************************************************************
        For Each obNode As TreeNode In m_obImagesTopNode.Nodes
            If String.Compare(obNode.Text, strName, True) = 0 Then
                Return obNode
            End If
        Next
        Return Nothing
    End Function

    Public Function FindColumn(ByVal strName As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a column in the tables tree
        ' Inputs      : strName - column name
        ' Outputs     : node if found otherwise nothing
        ' Comment     : Not optimal, iterates through all the tables 
        '*********************************************************************
        Dim obParentNode As TreeNode = Nothing
        ' Table heading nodes contain column name and image index as per template fields

        For Each obTable As TreeNode In m_obTablesTopNode.Nodes
            ' Tables are searched in tree order, so when two tables have a column of the same
            ' name, the one in the earlier table is returned.
            obParentNode = FindColumn(strName, obTable)
            If obParentNode IsNot Nothing Then
                Return obParentNode
            End If
        Next
        Return obParentNode
    End Function

    Public Function FindColumn(ByVal strName As String, ByVal obTableNode As TreeNode) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a column in a table node
        ' Inputs      : strName - column name
        '               obTableNode - the table node to search
        ' Outputs     : node if found otherwise nothing
        '*********************************************************************
        ' Table heading nodes contain column name and image index as per template fields
        If obTableNode Is Nothing Then
            Return Nothing
        End If

        For Each obNode As TreeNode In obTableNode.Nodes
            If String.Compare(obNode.Text, strName, True) = 0 Then
                Return obNode
            End If
        Next
        Return Nothing
    End Function

    Public Function AddGroup(ByVal obGroup As OcrGroup) As TreeNode
        '*********************************************************************
        ' Purpose     : Add a group node to the template tree
        ' Inputs      : obGroup
        ' Outputs     : TreeNode if Ok otherwise nothing
        '*********************************************************************
        If obGroup Is Nothing Then
            Return Nothing
        End If
        ' No duplicate check is made. A second group with the same name, ignoring case, gets its
        ' own node, but FindGroup only ever returns the first.
        Dim obClientNode As New TreeNode(obGroup.Name)
        obClientNode.SelectedImageIndex = 1
        obClientNode.ImageIndex = 1
        obClientNode.Tag = obGroup
        m_obTemplatesTopNode.Nodes.Add(obClientNode)
        Return obClientNode
    End Function

    Public Function DeleteGroup(ByVal strGpName As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete a group from the tree
        ' Inputs      : strGpName
        ' Outputs     : TreeNode if Ok otherwise nothing
        '*********************************************************************
        Dim obNode As TreeNode = FindGroup(strGpName)
        If obNode IsNot Nothing Then
            ' This will remove the node and all its children 
            m_obTemplatesTopNode.Nodes.Remove(obNode)
        End If
        Return obNode
    End Function

    Public Function AddDocument(ByVal obDoc As OcrDocument) As TreeNode
        '*********************************************************************
        ' Purpose     : Add a document to the template tree
        ' Inputs      : obDoc
        ' Outputs     : The document node
        '*********************************************************************
        If obDoc Is Nothing Then
            Return Nothing
        End If

        Dim obParentNode As TreeNode
        obParentNode = FindGroup(obDoc.GroupName)
        ' The group must already be in the tree, otherwise no node is added and Nothing is
        ' returned.
        If obParentNode Is Nothing Then
            Return Nothing
        End If

        Dim obNode As New TreeNode(obDoc.Name)
        obNode.Tag = obDoc
        obNode.ImageIndex = 2
        obNode.SelectedImageIndex = 2
        obParentNode.Nodes.Add(obNode)
        Return obNode
    End Function

    Public Function DeleteDocument(ByVal strGroup As String, ByVal strDocument As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete a document from its group node
        ' Inputs      : strGroup     The group name
        '               strDocument  The document name
        ' Outputs     : The removed node or nothing
        '*********************************************************************
        Dim obDocNode As TreeNode = Nothing
        Dim obGpNode As TreeNode = FindGroup(strGroup)
        If obGpNode IsNot Nothing Then
            ' FindDocument repeats the group lookup itself, so both calls must resolve to the same
            ' first matching group.
            obDocNode = FindDocument(strGroup, strDocument, False)
            If obDocNode IsNot Nothing Then
                obGpNode.Nodes.Remove(obDocNode)
            End If
        End If
        Return obDocNode
    End Function

    Public Function DeleteDocument(ByVal obGroup As OcrGroup, ByVal obDocument As OcrDocument) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete a document from its group node
        ' Inputs      : obGroup     The group
        '               obDocument  The document
        ' Outputs     : The removed node or nothing
        '*********************************************************************
        Return DeleteDocument(obGroup.Name, obDocument.Name)
    End Function


    Public Function FindGroup(ByVal strGroup As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a group node
        ' Inputs      : strGroup 
        ' Outputs     : Group node 
        '*********************************************************************
        For Each obNode As TreeNode In m_obTemplatesTopNode.Nodes

            If String.Compare(obNode.Text, strGroup, True) = 0 Then
                Return obNode
            End If
        Next
        Return Nothing
    End Function

    Public Function FindGroup(ByVal strGroup As String, ByVal bExpand As Boolean) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a group node
        ' Inputs      : strGroup 
        '               bExpand: Expand the group node when found
        ' Outputs     : Group node 
        '*********************************************************************
        For Each obNode As TreeNode In m_obTemplatesTopNode.Nodes

            If String.Compare(obNode.Text, strGroup, True) = 0 Then
                If bExpand Then
                    obNode.Expand()
                End If
                Return obNode
            End If
        Next
        Return Nothing
    End Function

    Public Function FindDocument(ByVal strGroup As String, ByVal strDocument As String, ByVal bExpandParent As Boolean) As TreeNode
        '*********************************************************************
        ' Purpose     : Find a paticular document in the template tree 
        ' Inputs      : strGroup: The group name to find.
        '               strDocument: The document name to find.
        '               bExpandParent: Expand the group node when found
        ' Outputs     : The document node if found otherwise nothing
        '*********************************************************************
        Dim obParentNode As TreeNode = FindGroup(strGroup)

        If Not obParentNode Is Nothing Then
            For Each obTemplateNode As TreeNode In obParentNode.Nodes
                If String.Compare(obTemplateNode.Text, strDocument, True) = 0 Then
                    If bExpandParent Then
                        ' The parent is the group node found above.
                        obTemplateNode.Parent.Expand()
                    End If
                    Return obTemplateNode
                End If
            Next
        End If
        Return Nothing
    End Function

    Public Function AddField(ByVal fldRegion As OcrTemplateFieldRegion, ByVal bExpandRoot As Boolean) As TreeNode
        '*********************************************************************
        ' Purpose     : Add a field to the fields tree
        ' Inputs      : fldRegion:      The field region to add.
        '               bExpandRoot:    Expand the fields node.
        ' Outputs     : The new field node
        '*********************************************************************
        If fldRegion Is Nothing = True Then
            Return Nothing
        End If

        Dim sDisplayName As String = ""

        'Need & for ws to get accelerators
        Dim sGroup As String = "UNKNOWN"

        ' The SES branch shows the raw field name. Any value other than SED or SES, which a cast
        ' can still produce, falls to the Else branch.
        Select Case m_iPanelType

            Case PanelType.SED
                Dim fldMgr As New DocumentFieldMgr
                sDisplayName = fldMgr.GetDisplayName(fldRegion.RegionField.Name)

            Case PanelType.SES
                Dim fldMgr As New GenericFieldMgr
                sDisplayName = fldRegion.RegionField.Name

            Case Else
                Dim fldMgr As New InvoiceFieldMgr
                sDisplayName = fldMgr.GetDisplayName(fldRegion.RegionField.Name)
        End Select

        Dim msgArgs As ShowMessageEventArgs = New ShowMessageEventArgs(sDisplayName, sGroup)
        OnClickShowMessagePanel(msgArgs)

        ' The node text is read back from the event arguments after the event is raised, so a
        ' handler of ClickShowMessagePanel can replace the text shown. FindField and DeleteField
        ' later match against this text, not against the raw field name.
        Dim newNode As New TreeNode(msgArgs.Message)
        newNode.Tag = fldRegion
        Dim obFieldMgr As New TrainerFieldMgr
        ' The image index comes from the field's data type through TrainerFieldMgr, so fields,
        ' columns and images of the same type share an icon.
        newNode.ImageIndex = obFieldMgr.DataTypeNames.GetImageIndex(fldRegion.RegionField.FieldDataType)
        newNode.SelectedImageIndex = newNode.ImageIndex
        Me.m_obFieldsTopNode.Nodes.Add(newNode)
        If bExpandRoot Then
            m_obFieldsTopNode.Expand()
        End If
        Return newNode
    End Function

    Public Function AddImage(ByVal imgRegion As OcrTemplateImageRegion, ByVal bExpandRoot As Boolean) As TreeNode
        '*********************************************************************
        ' Purpose     : Add an image to the images tree
        ' Inputs      : imgRegion:      The image region to add.
        '               bExpandRoot:    Expand the images node.
        ' Outputs     : The new image node
        '*********************************************************************
        If imgRegion Is Nothing = True Then
            Return Nothing
        End If

        ' Unlike fields and columns, image nodes show the raw field name and raise no event, so
        ' FindImage and DeleteImage match that name directly.
        Dim newNode As New TreeNode(imgRegion.ImageRegionField.Name)
        newNode.Tag = imgRegion
        Dim obFieldMgr As New TrainerFieldMgr
        newNode.ImageIndex = obFieldMgr.DataTypeNames.GetImageIndex(imgRegion.ImageRegionField.FieldDataType)
        newNode.SelectedImageIndex = newNode.ImageIndex
        Me.m_obImagesTopNode.Nodes.Add(newNode)
        If bExpandRoot Then
            m_obImagesTopNode.Expand()
        End If
        Return newNode
    End Function

    Public Function DeleteField(ByVal strField As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete a field from the tree
        ' Inputs      : strField:      The field name to delete.
        ' Outputs     : The removed node or nothing
        '*********************************************************************
        Dim obNode As TreeNode = FindField(strField)
        If obNode IsNot Nothing Then
            Me.m_obFieldsTopNode.Nodes.Remove(obNode)
        End If
        Return obNode
    End Function

    Public Function DeleteImage(ByVal strField As String) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete an image from the tree
        ' Inputs      : strField:      The image name to delete.
        ' Outputs     : The removed node or nothing
        '*********************************************************************
        Dim obNode As TreeNode = FindImage(strField)
        If obNode IsNot Nothing Then
            Me.m_obImagesTopNode.Nodes.Remove(obNode)
        End If
        Return obNode
    End Function

    Public Function AddTable(ByVal tblRegion As OcrTemplateTableRegion) As TreeNode
        '*********************************************************************
        ' Purpose     : Add a table and its columns to the tables tree
        ' Inputs      : tblRegion:      The table region to add.
        ' Outputs     : The new table node
        '*********************************************************************
        Dim sTableName As String = tblRegion.TableField.Name
        ' A table whose field has no name, whether Nothing or empty, is labelled with its region
        ' name instead.
        If sTableName Is Nothing = True OrElse sTableName = String.Empty Then
            sTableName = tblRegion.TemplateRegionProperties.Name
        End If

        Dim tblNode As New TreeNode(sTableName)
        tblNode.Tag = tblRegion
        ' Index 9 is the last of the ten images in the fields tree image list.
        tblNode.ImageIndex = 9
        tblNode.SelectedImageIndex = 9
        ' This will add to the end.
        Me.m_obTablesTopNode.Nodes.Add(tblNode)

        Dim obFieldMgr As New TrainerFieldMgr
        ' Column nodes follow the order of ColumnRegions. Each column gets the same display-name
        ' event as a field, so a handler can change its text.
        For Each colRegion As OcrTemplateColumnRegion In tblRegion.ColumnRegions
            Dim sDisplayName As String = ""

            'Need & for ws to get accelerators
            Dim sGroup As String = "UNKNOWN"

            Select Case m_iPanelType

                Case PanelType.SED
                    Dim fldMgr As New DocumentFieldMgr
                    sDisplayName = fldMgr.GetDisplayTableName(colRegion.ColumnField.Name)

                Case PanelType.SES
                    Dim fldMgr As New GenericFieldMgr
                    sDisplayName = fldMgr.GetDisplayTableName(colRegion.ColumnField.Name)

                Case Else
                    Dim fldMgr As New InvoiceFieldMgr
                    sDisplayName = fldMgr.GetDisplayTableName(colRegion.ColumnField.Name)
            End Select

            Dim msgArgs As ShowMessageEventArgs = New ShowMessageEventArgs(sDisplayName, sGroup)
            OnClickShowMessagePanel(msgArgs)

            Dim obFieldNode As New TreeNode(msgArgs.Message)
            obFieldNode.ImageIndex = obFieldMgr.DataTypeNames.GetImageIndex(colRegion.ColumnField.FieldDataType)
            obFieldNode.SelectedImageIndex = obFieldNode.ImageIndex
            obFieldNode.Tag = colRegion
            tblNode.Nodes.Add(obFieldNode)
        Next
        Return tblNode
    End Function

    Public Function DeleteTable(ByVal tblRegion As OcrTemplateTableRegion) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete a table from the tree
        ' Inputs      : tblRegion:      The table region to delete.
        ' Outputs     : The removed node or nothing
        '*********************************************************************
        Dim sTableName As String = tblRegion.TableField.Name
        If sTableName Is Nothing = True OrElse sTableName = String.Empty Then
            sTableName = tblRegion.TemplateRegionProperties.Name
        End If
        Dim obTableNode As TreeNode = FindTable(sTableName)
        If obTableNode Is Nothing Then
            Return Nothing
        End If

        Me.m_obTablesTopNode.Nodes.Remove(obTableNode)
        Return obTableNode
    End Function

    Public Function DeleteColumn(ByVal colRegion As OcrTemplateColumnRegion) As TreeNode
        '*********************************************************************
        ' Purpose     : Delete a column from the tree
        ' Inputs      : colRegion:      The column region to delete.
        ' Outputs     : The removed node or nothing
        '*********************************************************************
        Dim obColumnNode As TreeNode = Nothing
        For Each obTable As TreeNode In m_obTablesTopNode.Nodes
            For Each obNode As TreeNode In obTable.Nodes
                If obColumnNode Is Nothing AndAlso obNode.Tag Is colRegion Then
                    obColumnNode = obNode
                End If
            Next
        Next
        If obColumnNode Is Nothing Then
            obColumnNode = FindColumn(colRegion.TemplateRegionProperties.Name)
        End If
        If obColumnNode IsNot Nothing Then
            ' The column node is removed from whichever table holds the node found above.
            obColumnNode.Parent.Nodes.Remove(obColumnNode)
        End If
        Return obColumnNode
    End Function

    Public ReadOnly Property TemplateTreeView() As System.Windows.Forms.TreeView
        Get
            Return m_ctlTemplatesTreeView
        End Get
    End Property

    Public ReadOnly Property FieldsTreeView() As System.Windows.Forms.TreeView
        Get
            Return m_ctlFieldsTreeView
        End Get
    End Property

    Public Sub PopulateGroupTemplatesNode(ByVal obClient As OcrGroup)
        '*********************************************************************
        ' Purpose     : Populate template node for a specific group 
        ' Inputs      : obClient  The group
        ' Outputs     : None
        '*********************************************************************
        Try
            ' Like AddGroup, this does not check for an existing group node, so calling it twice
            ' for one group adds a second node.
            Dim obClientNode As New TreeNode(obClient.Name)
            obClientNode.Tag = obClient
            obClientNode.ImageIndex = 1
            obClientNode.SelectedImageIndex = 1
            ' Add the client
            m_obTemplatesTopNode.Nodes.Add(obClientNode)
            ' Populate its templates.
            For Each obTemplate As OcrDocument In obClient.GroupDocuments
                Dim obTemplateNode As New TreeNode(obTemplate.Name)
                obTemplateNode.Tag = obTemplate
                obTemplateNode.ImageIndex = 2
                obTemplateNode.SelectedImageIndex = 2
                obClientNode.Nodes.Add(obTemplateNode)
            Next
        Catch
        End Try

    End Sub

    Public Sub ClearFieldsTree()
        '*********************************************************************
        ' Purpose: Clear the fields tree
        ' Input  : Nothing
        ' Output : Nothing  
        '*********************************************************************

        m_obFieldsTopNode.Nodes.Clear()
        m_obTablesTopNode.Nodes.Clear()
        m_obImagesTopNode.Nodes.Clear()
    End Sub

    Public Sub UpdateDocument(ByVal obGroup As OcrGroup, ByVal obDocument As OcrDocument)
        '*********************************************************************
        ' Purpose: Update the text and tag of a document node
        ' Inputs:  obGroup:      The group of the document
        '          obDocument    The document
        ' Output:  Nothing
        '*********************************************************************
        ' A renamed document still shows its old name, so its node is found by its Tag first.
        Dim obNode As TreeNode = Nothing
        Dim obGroupNode As TreeNode = FindGroup(obGroup.Name)
        If obGroupNode IsNot Nothing Then
            For Each obDocNode As TreeNode In obGroupNode.Nodes
                If obNode Is Nothing AndAlso obDocNode.Tag Is obDocument Then obNode = obDocNode
            Next
        End If
        If obNode Is Nothing Then obNode = FindDocument(obGroup.Name, obDocument.Name, False)
        If obNode IsNot Nothing Then
            ' The Tag is always refreshed to the given document.
            obNode.Text = obDocument.Name
            obNode.Tag = obDocument
        End If
    End Sub

    Public Sub HideTemplateProperties(ByVal bHide As Boolean)
        ' Hides or shows the whole tab control; the keyword text is kept either way.
        tabs.Visible = Not bHide
    End Sub

    Public Sub ResetTemplateProperties()
        Me.txtSelKeywords.Text = ""
        Me.txtNotSelKeywords.Text = ""
    End Sub

    ''' <summary>
    ''' A Nothing document leaves the keyword boxes as they are. Call ResetTemplateProperties to
    ''' empty them.
    ''' </summary>
    Public Sub DisplayTemplateProperties(ByVal obCurTemplateDocument As OcrTemplateDocument, ByVal bIsNew As Boolean, ByVal sDocId As String)
        '*********************************************************************
        ' Purpose: To display template properties
        ' Inputs:  obCurTemplateDocument The active document or NULL if we dont know the active document
        ' Outputs: Nothing
        '*********************************************************************
        If obCurTemplateDocument Is Nothing = True Then
            Exit Sub
        End If

        Dim sGroupName As String = obCurTemplateDocument.TemplateDocumentProperties.Group.Name
        ' In Visual Basic, a group name of Nothing also compares equal to "", so in that case no
        ' event is raised either.
        If sGroupName <> "" Then
            Dim obArgs As New OcrLibDocEventArgs(sGroupName, False, bIsNew)
            obArgs.DocumentID = sDocId
            OnOcrLibDocument(obArgs)

        End If

        Dim obrbAll As OcrDocumentTotalFirstPageType = obCurTemplateDocument.TemplateDocumentProperties.DocumentTotalsFirstPage
        ' MaxLength on the keyword boxes limits only what the user types. Text assigned here is
        ' not cut to that length.
        Me.txtSelKeywords.Text = obCurTemplateDocument.TemplateDocumentProperties.SelectKeywords
        Me.txtNotSelKeywords.Text = obCurTemplateDocument.TemplateDocumentProperties.NotSelectKeywords

    End Sub

    ''' <summary>
    ''' Must not be Nothing, because it is read without a check. It is changed in place and never
    ''' replaced. When bAll is True, the reference points and image size already stored are kept,
    ''' and only the keywords and the first-page totals setting are rewritten.
    ''' </summary>
    Public Sub UpdateTemplateProperties(ByVal sCurImageFilePath As String, ByRef obCurTemplateDocument As OcrTemplateDocument, ByVal bAll As Boolean)
        '*********************************************************************
        ' Purpose: Update template properties.
        ' Inputs: sCurImageFilePath template folder information path .
        '         obCurTemplateDocument The active document or NULL if we dont know the active document
        ' Outputs: Nothing
        '*********************************************************************

        'When saving the properties, grab the first page.
        'Use this to calculate reference points. (If necessary)

        ' if property was updated for  all template ignore  reference points for each template  
        If bAll = False Then
            ' find reference point
            Dim sReferencePoints As String = ""
            Dim obOcrUtils As New OcrEngine(OcrLibGlobals.g_sLicenseKey, m_emType)
            Try
                obOcrUtils.LoadEngine()

                ' A failed calculation only shows a message; the method carries on, so the image
                ' size and whatever reference point string came back are still stored below.
                If obOcrUtils.CalcReferencePoint(sCurImageFilePath, sReferencePoints, False) = False Then
                    Dim sMessage As String = "FailedToCoordinates"
                    Dim sTitle As String = ""
                    Dim msgArgs As ShowMessageEventArgs = New ShowMessageEventArgs(sMessage, sTitle)
                    OnClickShowMessagePanel(msgArgs)
                    MessageBox.Show(msgArgs.Message, msgArgs.MessageTitle)
                End If
                ' Any exception from loading the engine, calculating or opening the image shows
                ' the same message as a False result. Properties not yet assigned when it happens
                ' keep their previous values. For example, if the file cannot be opened, width,
                ' height and reference points all stay as they were.
                Dim obImage As System.Drawing.Image = System.Drawing.Image.FromFile(sCurImageFilePath)
                'We need to have the image sizes since it is important during
                'a batch run to match templates to images. Without images being the same size
                'we need to resize ref. points. When the user zooms in or out of an image, 
                'it is possible to scale the points he specifies because the scale factor is saved.
                'We should set the TemplateDocumentProperties ImageHeight and Width.
                obCurTemplateDocument.TemplateDocumentProperties.ImageWidth = obImage.Width
                obCurTemplateDocument.TemplateDocumentProperties.ImageHeight = obImage.Height
                ' Image.FromFile keeps the file open until the image is disposed, so disposing
                ' here releases it before the engine is unloaded.
                obImage.Dispose()

                obCurTemplateDocument.TemplateDocumentProperties.ReferencePoints = sReferencePoints
            Catch
                Dim msgArgs As ShowMessageEventArgs = New ShowMessageEventArgs("FailedToCoordinates", "")
                OnClickShowMessagePanel(msgArgs)
                MessageBox.Show(msgArgs.Message, msgArgs.MessageTitle)
            Finally
                ' Runs whether or not loading or calculating succeeded, so the engine is always
                ' unloaded and disposed once per call.
                obOcrUtils.UnloadEngine()
                obOcrUtils.Dispose()
            End Try
        End If
        ' Always reset to No, whatever value the template held before and in both modes.
        obCurTemplateDocument.TemplateDocumentProperties.DocumentTotalsFirstPage = OcrDocumentTotalFirstPageType.No
        obCurTemplateDocument.TemplateDocumentProperties.SelectKeywords = txtSelKeywords.Text
        obCurTemplateDocument.TemplateDocumentProperties.NotSelectKeywords = txtNotSelKeywords.Text

        ' if property was updated for  all template raise the ocr converted event here
        ' otherwise it is raise in the displayImage( ) function because displayImage have access to more info
        If bAll Then
            ' The group Id is passed as the document ID, with the True flag marking an update for
            ' all templates.
            Dim sGroupName As String = obCurTemplateDocument.TemplateDocumentProperties.Group.Name
            Dim obArgs As New OcrLibDocEventArgs(sGroupName, True, False)
            obArgs.DocumentID = obCurTemplateDocument.TemplateDocumentProperties.Group.Id
            OnOcrLibDocument(obArgs)
        End If
    End Sub

End Class
End Namespace
