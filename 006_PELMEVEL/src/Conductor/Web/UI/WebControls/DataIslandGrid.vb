' Renders a table whose rows are filled in the browser from an XML data island that holds the
' bound DataSet. Render first writes the DataSet as XML under the id "dsn_" plus ClientID. When
' sorting is on, it next writes a description of the table's columns under "sn_" plus ClientID. It
' then writes the table itself under "dig_" plus ClientID, with a header, body rows from the bound
' columns and a paging footer. OnPreRender registers the client function DIG_GotoPage, which finds
' the table and the data island through those ids, shows one page of rows and copies each record's
' values into the cells. Because every id carries the ClientID, several grids can share one page.
Imports PELMEVEL
Imports System
Imports System.ComponentModel.Design
Imports System.ComponentModel
Imports System.Data
Imports System.Text
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls

Namespace Global.Conductor.Web.UI.WebControls

    ''' <summary>
    ''' Inner markup is parsed into the Columns property rather than into child controls, so the
    ''' BoundColumn entries in the page markup become the grid's columns.
    ''' </summary>
    <ParseChildren(True, "Columns")> _
    <Designer(GetType(Conductor.Web.UI.WebControls.Design.DataIslandGridDesigner))> _
    <ToolboxData("<{0}:DataIslandGrid runat=server></{0}:DataIslandGrid>")> _
    <PersistChildren(False)> _
    <DefaultProperty("Columns")> _
    Public Class DataIslandGrid
        Inherits WebControl

        Private _cellSpacing As Integer
        Private _dataMember As String
        Private _dataSet As DataSet
        Private _allowPaging As Boolean = True
        Private _allowSorting As Boolean = True

        ''' <summary>
        ''' A value of -1 matches the DefaultValue of CellPadding and is written to the cellpadding
        ''' attribute unchanged.
        ''' </summary>
        Private _cellPadding As Integer = -1
        Private _columns As New BoundColumnCollection
        Private _pageSize As Integer = 10


        Public Sub New()
            ' A one-pixel border is set from the start, so Render writes a border attribute unless
            ' BorderWidth is later cleared.
            MyBase.BorderWidth = New Unit(1)
        End Sub

        <Category("Paging")> _
        <DefaultValue(True)> _
        <Description("Whether to turn on paging functionality in the DataIslandGrid")> _
        Public Overridable Property AllowPaging() As Boolean
            Get
                Return _allowPaging
            End Get
            Set(Value As Boolean)
                _allowPaging = Value
            End Set
        End Property

        <Category("Behaviour")> _
        <DefaultValue(True)> _
        <Description("Whether the column headers can be used to sort the associated datascource")> _
        Public Overridable Property AllowSorting() As Boolean
            Get
                Return _allowSorting
            End Get
            Set(Value As Boolean)
                _allowSorting = Value
            End Set
        End Property

        <Category("Layout")> _
        <DefaultValue(-1)> _
        <Description("The padding within cells")> _
        Public Overridable Property CellPadding() As Integer
            Get
                Return _cellPadding
            End Get
            Set(Value As Integer)
                _cellPadding = Value
            End Set
        End Property


        <Category("Layout")> _
        <DefaultValue(0)> _
        <Description("The spacing between cells")> _
        Public Overridable Property CellSpacing() As Integer
            Get
                Return _cellSpacing
            End Get
            Set(Value As Integer)
                _cellSpacing = Value
            End Set
        End Property

        <DesignerSerializationVisibilityAttribute(DesignerSerializationVisibility.Content)> _
        <PersistenceModeAttribute(PersistenceMode.InnerDefaultProperty)> _
        Public Overridable ReadOnly Property Columns() As BoundColumnCollection
            Get
                Return _columns
            End Get
        End Property

        <Category("Data")> _
        <DefaultValue("")> _
        <Description("The table used for binding")> _
        Public Overridable Property DataMember() As String
            Get
                Return _dataMember
            End Get
            Set(Value As String)
                _dataMember = Value
            End Set
        End Property

        <Category("Data")> _
        <Description("The DataSet that is used to populate the items in the grid.")> _
        Public Overridable Property DataSet() As DataSet
            Get
                Return _dataSet
            End Get
            Set(Value As DataSet)
                _dataSet = Value
            End Set
        End Property

        ''' <summary>
        ''' An unset DataMember selects the first table, because VB treats Nothing as equal to
        ''' String.Empty. Any other value looks the table up by name. The getter reads DataSet
        ''' directly, so it needs a DataSet to be assigned.
        ''' </summary>
        Protected Overridable ReadOnly Property DataTable() As DataTable
            Get
                If DataMember = String.Empty Then
                    Return DataSet.Tables(0)
                Else
                    Return DataSet.Tables(DataMember)
                End If
            End Get
        End Property

        Protected Overrides Sub OnPreRender(ByVal e As EventArgs)
            MyBase.OnPreRender(e)
            ' The script is emitted only for browsers reported as supporting JavaScript, and the
            ' paging links rely on it.
            If Page.Request.Browser.JavaScript Then
                Dim javascriptBuilder As New StringBuilder
                ' The ids built here with "dig_" and "dsn_" must stay in step with the ids that
                ' Render writes.
                javascriptBuilder.Append("function DIG_GotoPage(page, gridId) {var gridNode = document.getElementById('dig_' + gridId);var pageSize = parseInt(gridNode.getAttribute('pageSize'));")
                javascriptBuilder.Append("var dataSourceNode = document.getElementById('dsn_' + gridId);var tableNodes = dataSourceNode.getElementsByTagName('table');")
                ' A paging link's name gives the page from the one shown (kept on the grid node, 1 at
                ' first), kept within 1 to the last page. Example: with pageSize 10, page 3 gives
                ' startRecord 20, so rows for records 20 to 29 are shown and all others hidden.
                javascriptBuilder.Append("var tableNodesLength = tableNodes.length;var lastPage = Math.ceil(tableNodesLength / pageSize);var currentPage = gridNode.currentPage || 1;")
                javascriptBuilder.Append("page = Math.max(1, Math.min(lastPage, {_first_: 1, _previous_: currentPage - 1, _next_: currentPage + 1, _last_: lastPage}[page]));gridNode.currentPage = page;var startRecord = (page-1) * pageSize;")
                ' Row i+1 is used because row 0 of the table holds the column headers.
                javascriptBuilder.Append("for (var i = 0; i < tableNodesLength; i++){var rowNode = gridNode.rows[i+1];")
                javascriptBuilder.Append("if (i >= startRecord && i < startRecord + pageSize){rowNode.style.display = '';")
                javascriptBuilder.Append("var xmlNode = tableNodes[i];var childNodes = xmlNode.childNodes;var len = childNodes.length;")
                ' Each XML child value is inserted as a text node, so markup in the data is shown
                ' literally rather than parsed as HTML.
                javascriptBuilder.Append("for (var cellCount = 0; cellCount < len; cellCount++){if (childNodes(cellCount).firstChild != null){var cellNode = rowNode.cells(cellCount);cellNode.innerHTML = '';cellNode.appendChild(document.createTextNode(childNodes(cellCount).firstChild.nodeValue));}}}")
                javascriptBuilder.Append("else{rowNode.style.display = 'none';}}}")

                ' Registering under the fixed key "DataIslandGrid" emits the function only once
                ' per page, however many grids the page contains.
                Page.RegisterClientScriptBlock("DataIslandGrid", javascriptBuilder.ToString)
            End If
        End Sub

        <Category("Paging")> _
        <DefaultValue(10)> _
        <Description("The number of items from the datasource to display per page")> _
        Public Overridable Property PageSize() As Integer
            Get
                ' The client script reads this value from the table's pageSize attribute, and in
                ' design mode it also sets how many placeholder rows are drawn.
                Return _pageSize
            End Get
            Set(Value As Integer)
                _pageSize = Value
            End Set
        End Property


        Protected Overrides Sub Render(writer As HtmlTextWriter)
            ' Render the dataset that forms the data source for this grid.
            If _dataSet IsNot Nothing Then
                ' The namespace is cleared only while the XML is written, so the data island's
                ' elements carry no namespace. It is restored afterwards so the caller's DataSet
                ' is left as it was.
                Dim previousDataSetNamespace As String = DataSet.Namespace
                DataSet.Namespace = String.Empty
                writer.AddAttribute("id", "dsn_" & Me.ClientID)
                writer.RenderBeginTag("xml")
                ' IgnoreSchema writes only the rows. The client script matches the record elements
                ' by their "table" tag name.
                DataSet.WriteXml(writer, XmlWriteMode.IgnoreSchema)
                writer.RenderEndTag()
                DataSet.Namespace = previousDataSetNamespace

                ' Render a datastructure, based on the twosets of names in the
                ' database schema and the field map, which records the names of
                ' fields that can be used for sorting.
                If AllowSorting Then
                    writer.AddAttribute("id", "sn_" & Me.ClientID)
                    writer.RenderBeginTag("xml")
                    ' The root element is named after DataSetName, and it wraps a "fields" element
                    ' whose pk attribute holds the bound table's name.
                    writer.RenderBeginTag(DataSet.DataSetName)
                    writer.AddAttribute("kn", "")
                    writer.AddAttribute("pk", DataTable.TableName)
                    writer.AddAttribute("ik", "")
                    writer.RenderBeginTag("fields")
                    ' Write out element to avoid WriteStartElement which generates namespace
                    writer.WriteBeginTag(DataTable.TableName)
                    writer.Write(HtmlTextWriter.TagRightChar)

                    ' Each column becomes an element named after the column, holding one empty f
                    ' element whose fk attribute repeats the column name.
                    For Each dataColumn As DataColumn In DataTable.Columns
                        writer.WriteBeginTag(dataColumn.ColumnName)
                        writer.Write(HtmlTextWriter.TagRightChar)
                        writer.WriteBeginTag("f")
                        writer.WriteAttribute("fk", dataColumn.ColumnName)
                        ' SelfClosingChars then TagRightChar closes the empty element as <f fk="x"
                        ' />.
                        writer.Write(HtmlTextWriter.SelfClosingChars)
                        writer.Write(HtmlTextWriter.TagRightChar)
                        writer.WriteEndTag(dataColumn.ColumnName)
                    Next

                    writer.WriteEndTag(DataTable.TableName)
                    writer.RenderEndTag()
                    writer.RenderEndTag()
                    writer.RenderEndTag()
                End If
            End If

            ' Site is checked first because controls created at run time have no site.
            Dim isDesignMode As Boolean = (Me.Site IsNot Nothing) AndAlso Site.DesignMode

            ' In design mode the table is drawn even without a DataSet, so the designer shows a
            ' placeholder layout.
            If _dataSet IsNot Nothing Or isDesignMode Then
                writer.AddAttribute("id", "dig_" & Me.ClientID)
                writer.AddAttribute("classId", Me.ClientID)


                writer.AddAttribute("cellpadding", CellPadding.ToString)
                writer.AddAttribute("cellspacing", CellSpacing.ToString)
                If AllowPaging Then
                    ' Without paging no pageSize attribute is written, and the footer links below
                    ' are also left out.
                    writer.AddAttribute("pageSize", PageSize.ToString)
                End If

                If Me.BorderWidth.IsEmpty = False Then
                    writer.AddAttribute("border", BorderWidth.ToString)
                End If
                If Me.CssClass <> String.Empty Then
                    writer.AddAttribute("class", CssClass)
                End If
                If ControlStyleCreated AndAlso ControlStyle IsNot Nothing Then
                    ControlStyle.AddAttributesToRender(writer)
                End If
                writer.RenderBeginTag("table")
                writer.RenderBeginTag("tr")

                'write column headers
                writer.RenderBeginTag("th")
                For Each col As BoundColumn In _columns
                    If Not col.Width.IsEmpty Then
                        writer.AddAttribute("width", col.Width.ToString)
                    End If

                    writer.RenderBeginTag("td")
                    If AllowSorting And col.Sortable Then
                        WriteSort(writer, col.DataField, col.HeaderText)
                    Else
                        writer.Write(col.HeaderText)
                    End If
                    writer.RenderEndTag()
                Next
                writer.RenderEndTag()
                writer.RenderEndTag()

                writer.RenderBeginTag("tbody")
                ' Example: in design mode with paging and PageSize 10, ten placeholder rows are
                ' drawn, and without paging four are drawn. At run time a single row is rendered.
                Dim iCount As Integer = If(isDesignMode, If(AllowPaging, PageSize, 4), 1)
                For iContador As Integer = 0 To iCount - 1
                    writer.RenderBeginTag("tr")
                    For Each col As BoundColumn In _columns
                        ' Each column renders its own cell, so a row holds one cell per entry in
                        ' Columns, in collection order.
                        col.Render(writer)
                    Next
                    writer.RenderEndTag()
                Next
                writer.RenderEndTag()
                If AllowPaging Then
                    writer.RenderBeginTag("tfoot")
                    writer.RenderBeginTag("tr")
                    ' The colspan equals the number of columns, so the single paging cell spans
                    ' the full width of the table.
                    writer.AddAttribute("colspan", _columns.Count.ToString)
                    writer.RenderBeginTag("td")

                    'Write paging links
                    WritePaging(writer, "_first_", "|<")
                    WritePaging(writer, "_previous_", "<")
                    WritePaging(writer, "_next_", ">")
                    WritePaging(writer, "_last_", ">|")

                    writer.RenderEndTag()
                    writer.RenderEndTag()
                    writer.RenderEndTag()
                End If

                writer.RenderEndTag()
            End If

        End Sub

        ''' <summary>
        ''' Writes one anchor that calls the client paging function for this grid. The link text is
        ''' HTML-encoded, and a space is written after it to separate the links.
        ''' </summary>
        Protected Overridable Sub WritePaging(writer As HtmlTextWriter, [function] As String, text As String)
            ' Example: ClientID "grid1" with "_first_" gives href
            ' "javascript:DIG_GotoPage('_first_', 'grid1')".
            writer.AddAttribute("href", "javascript:DIG_GotoPage('" & [function] & "', '" & Me.ClientID & "')")
            writer.RenderBeginTag("a")
            writer.Write(HttpUtility.HtmlEncode(text))
            writer.RenderEndTag()
            writer.Write(" "c)
        End Sub

        ''' <summary>
        ''' Writes a header link that passes the sort description node, the table node and the
        ''' column's DataField to the client function DIG_SortPage. The header text is HTML-encoded.
        ''' </summary>
        Protected Overridable Sub WriteSort(writer As HtmlTextWriter, dataField As String, headerText As String)
            writer.AddAttribute("href", "javascript:DIG_SortPage(document.getElementById('sn_" & Me.ClientID & "'),document.getElementById('dig_" & Me.ClientID & "'), '" & dataField & "')")
            writer.RenderBeginTag("a")
            writer.Write(HttpUtility.HtmlEncode(headerText))
            writer.RenderEndTag()
            writer.Write(" "c)
        End Sub

    End Class


End Namespace
