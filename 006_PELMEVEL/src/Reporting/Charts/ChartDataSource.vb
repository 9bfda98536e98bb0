Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Data
Imports System.Windows.Forms
Imports System.Xml
Imports System.Diagnostics
Imports System.Text 'for stringbuilder
Imports System.Collections 'for arraylist
Namespace Reporting.Charts
    '''' <summary>
    ''''  This class represents chart data source
    '''' </summary>
    <Serializable(), TypeConverter(GetType(ExpandableObjectConverter))> _
    Public Class ChartDataSource

#Region "Member variables"
        Private m_obDataSource As Object = Nothing
        Private m_strSourceName As String
        ''' <summary>
        ''' -1 means no row limit. With 3, rows 0..2 are written and the loop stops at the fourth.
        ''' With 0, or any other negative value, no rows are written.
        ''' </summary>
        Private m_nMaxRows As Integer = -1
        Private m_bUseFirstColumnAsLegend As Boolean = True
        Private m_bUseColumnNameAsDataLegend As Boolean = True

        ' If true each row of the dataset will represent a set: the first column
        ' represents the set legend and the remaining columns make the values.
        Private m_bUseEachRowAsSet As Boolean = False
#End Region

        Public Sub New()
        End Sub

#Region "Public members"
        '''' <summary>
        '''' Source data. It depends what you can use as source for data.
        '''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
            Public Property Source() As Object
            Get
                Return m_obDataSource
            End Get
            Set(ByVal Value As Object)
                m_obDataSource = Value
            End Set
        End Property
        ''' <summary>
        ''' Source id. When there are more of one data source, it is easy to distinguish them by source id.
        ''' This id is used by particular islands and after the source is selected, some of its 
        ''' values will be shown in the chart.
        ''' </summary>
        Public Property SourceName() As String
            Get
                Return m_strSourceName
            End Get
            Set(ByVal Value As String)
                m_strSourceName = Value
            End Set
        End Property
        '''' <summary>
        '''' If "True", the first column of the data source (DataTable or recordset) 
        '''' will be used as island legend.
        '''' </summary>
        Public Property UseFirstColumnAsIslandLegend() As Boolean
            Get
                Return m_bUseFirstColumnAsLegend
            End Get
            Set(ByVal Value As Boolean)
                m_bUseFirstColumnAsLegend = Value
            End Set
        End Property

        '''' <summary>
        '''' If "True", the column name will be used as name for data shown by island.
        '''' </summary>
        Public Property UseColumnNameAsDataLegend() As Boolean
            Get
                Return m_bUseColumnNameAsDataLegend
            End Get
            Set(ByVal Value As Boolean)
                m_bUseColumnNameAsDataLegend = Value
            End Set
        End Property
        '''' <summary>
        '''' The numbers of rows of the data which will be used for data source.
        '''' </summary>
        Public Property MaxRecordsToProcess() As Integer
            Get
                Return m_nMaxRows
            End Get
            Set(ByVal Value As Integer)
                m_nMaxRows = Value
            End Set
        End Property
        ''' <summary>
        ''' If " True ", Use each row of the dataset as set
        ''' </summary>
        Public Property UseEachRowAsSet() As Boolean
            Get
                Return m_bUseEachRowAsSet
            End Get
            Set(ByVal Value As Boolean)
                m_bUseEachRowAsSet = Value
            End Set
        End Property
#End Region

#Region "Protected and private methods"
        '''' <summary>
        ''''		Check whether data source is valid 
        '''' </summary>
        Friend Function IsValid() As Boolean
            ' Or evaluates every TypeOf test, but none has side effects. An unset Source of
            ' Nothing fails all of them and is invalid.
            If TypeOf m_obDataSource Is XmlDocument Or _
               TypeOf m_obDataSource Is DataSet Or _
               TypeOf m_obDataSource Is DataView Or _
               TypeOf m_obDataSource Is DataTable Or _
               TypeOf m_obDataSource Is IDataReader Then

                Return True
            Else
                Return False
            End If
        End Function
        '''' <summary>
        ''''		Get source name
        '''' </summary>
        '''<returns>Source name </returns>
        Friend Function GetSourceName() As String
            ' A non-empty SourceName takes priority over any name taken from the source object.
            If Not m_strSourceName Is Nothing AndAlso _
               m_strSourceName.Length <> 0 Then
                Return m_strSourceName
            End If

            If TypeOf m_obDataSource Is DataSet Then
                Return CType(m_obDataSource, DataSet).DataSetName
            End If

            If TypeOf m_obDataSource Is DataView Then
                Return CType(m_obDataSource, DataView).Table.TableName
            End If

            ' Tables, readers and XmlDocument sources get an empty name here unless SourceName is
            ' set.
            Return ""
        End Function

        '''' <summary>
        ''''		Generates xml data from. datasource
        '''' </summary>
        Friend Overridable Function GenerateXmlData() As XmlDocument
            'check the source type, and then generate XML data accordingly
            Dim xmlDoc As XmlDocument = Nothing

            ' Invalid sources stop here, so one branch below always assigns xmlDoc.
            If Not IsValid() Then Throw New ApplicationException("Source data is not valid", Nothing)

            If TypeOf m_obDataSource Is XmlDocument Then
                ' The caller's own XmlDocument instance is returned, because CType does not copy
                ' it.
                xmlDoc = CType(m_obDataSource, XmlDocument)
            ElseIf TypeOf m_obDataSource Is DataSet Then
                xmlDoc = ProcessDataSet(CType(m_obDataSource, DataSet))
            ElseIf TypeOf m_obDataSource Is DataTable Then
                xmlDoc = ProcessDataTable(CType(m_obDataSource, DataTable))
            ElseIf TypeOf m_obDataSource Is DataView Then
                xmlDoc = ProcessDataView(CType(m_obDataSource, DataView))
            ElseIf TypeOf m_obDataSource Is IDataReader Then
                ' Conversion reads and closes the reader, so a later call gets a reader that has
                ' already been closed.
                xmlDoc = ProcessDataReader(CType(m_obDataSource, IDataReader))
            End If

            Return xmlDoc

        End Function
        '''' <summary>
        ''''		Processes dataset
        '''' </summary>
        '''<param name="ds"></param>
        Friend Overridable Function ProcessDataSet(ByVal ds As DataSet) As XmlDocument
            Dim tableCount As Integer = ds.Tables.Count
            ' DataSets can contain one or more tables.

            If m_bUseEachRowAsSet AndAlso tableCount <> 1 Then
                ' With UseEachRowAsSet on, exactly one table is accepted. A DataSet with 0 tables,
                ' or with 2 or more, fails here.
                Throw New ApplicationException("Invalid count of data table in dataset", Nothing)
            End If

            If tableCount > 1 AndAlso m_bUseEachRowAsSet Then
                Return ProcessDataTables(ds.Tables)
            Else
                ' Only the first table is converted, and the others are ignored. An empty DataSet
                ' with UseEachRowAsSet off throws on Tables(0).
                Return ProcessDataTable(ds.Tables(0))
            End If
        End Function
        '''' <summary>
        ''''		Processes datatable
        '''' </summary>
        '''<param name="obTable"></param>
        Friend Overridable Function ProcessDataTable(ByVal obTable As DataTable) As XmlDocument
            'generate data according to data table and settings specified
            Dim xmlDoc As XmlDocument = Nothing

            ' By default the whole table becomes one island. With UseEachRowAsSet on, each row
            ' becomes its own island.
            If m_bUseEachRowAsSet = False Then
                'if each row of data table is not to be treated as separate set
                'Then pass it on to be processed as data island
                Return ProcessDataTableAsIsland(obTable)
            Else
                'Each row of data table represents separate set
                Dim rowCount As Integer
                Dim colCount As Integer

                'Process each row of data table
                'Use each column for creating field node
                'use first column as island legend (set)
                'use following columns as fields

                xmlDoc = CreateXmlDocument()
                Dim parentNode As XmlNode = xmlDoc.DocumentElement

                Dim strTableName = obTable.TableName
                ' It represents number of columns in a table
                colCount = obTable.Columns.Count
                rowCount = 0

                Dim obRows As DataRowCollection = obTable.Rows
                Dim obRow As DataRow
                Dim strFieldLegend As String

                Dim isLabelNode As XmlNode
                Dim col As Integer

                Dim obData As Object
                Dim bAddNodeForData As Boolean
                Dim strDataLegend As String
                Dim dataNode As XmlNode

                For Each obRow In obRows
                    ' The limit is checked before each row is read, so MaxRecordsToProcess counts
                    ' rows from the top of the table.
                    If (m_nMaxRows <> -1 AndAlso rowCount >= m_nMaxRows) Then
                        Exit For
                    End If

                    ' This is reset per row so a row never reuses the previous row's legend.
                    strFieldLegend = ""
                    'this is used as islandlegend

                    If m_bUseFirstColumnAsLegend Then
                        Try
                            ' A DBNull cell gives an empty legend. A table with no columns throws
                            ' here, and the error is traced and rethrown with the original as the
                            ' inner exception.
                            strFieldLegend = obRow(0).ToString()
                        Catch innerEx As Exception
                            Trace.WriteLine(innerEx.Message)
                            Throw New ApplicationException("Could not get value from first column", innerEx)
                        End Try
                    End If

                    'add label node
                    isLabelNode = AddDataIslandNode(m_bUseFirstColumnAsLegend, strFieldLegend, parentNode)

                    'process remaining columns in order categories and values
                    For col = 1 To colCount - 1
                        ' Columns start at 1, so column 0 never produces a value, even when it is
                        ' not used as the legend.
                        bAddNodeForData = False
                        obData = obRow(col)

                        ' Only Short, Integer, Long, Single, Double and Decimal cells become
                        ' values. Strings, dates, Byte and DBNull cells are skipped without a
                        ' node.
                        If TypeOf obData Is Short OrElse TypeOf obData Is Integer OrElse TypeOf obData Is Long Then
                            bAddNodeForData = True
                        ElseIf TypeOf obData Is Single OrElse TypeOf obData Is Double OrElse TypeOf obData Is Decimal Then
                            bAddNodeForData = True
                        End If

                        If bAddNodeForData Then
                            strDataLegend = obTable.Columns(col).ColumnName
                            dataNode = AddDataNode(isLabelNode)
                            ' The category is the column position minus one, so it matches across
                            ' rows. With columns Name, Q1, Q2, Q1 is category 0 and Q2 is 1, even
                            ' if a row skips a cell.
                            AddIslandDataNode("category", strDataLegend, (col - 1).ToString(), dataNode)
                            ' ToString uses the current culture, so 1.5 may be written as "1,5".
                            AddIslandDataNode("value", strDataLegend, obData.ToString(), dataNode)
                            ' Every data node gets the same three children: category, value and an
                            ' empty depth.
                            AddIslandDataNode("depth", "", "", dataNode)
                        End If
                    Next

                    ' Rows that produced no data nodes still count toward MaxRecordsToProcess.
                    rowCount += 1
                Next
            End If
            Return xmlDoc

        End Function
        '''' <summary>
        ''''		Processes datatable as island
        '''' </summary>
        '''<param name="obTable"></param>
        Friend Overridable Function ProcessDataTableAsIsland(ByVal obTable As DataTable) As XmlDocument

            'Each column of the datatable becomes island category
            Dim xmlDoc As XmlDocument = Nothing
            Dim nColumns As Integer
            Dim cat As String

            xmlDoc = CreateXmlDocument()
            Dim parentNode As XmlNode = xmlDoc.DocumentElement

            Dim nIndex As Integer

            nColumns = obTable.Columns.Count
            nIndex = 0
            cat = obTable.TableName
            Dim islNode As XmlNode
            ' One island holds the whole table. It always gets a name attribute from TableName,
            ' even when that name is empty.
            islNode = AddDataIslandNode(True, cat, parentNode)

            Dim rows As DataRowCollection = obTable.Rows
            Dim datarow As DataRow
            'Add repeating data node
            Dim strCatLegend As String
            Dim dataNd As XmlNode

            For Each datarow In rows
                If (m_nMaxRows <> -1 AndAlso nIndex >= m_nMaxRows) Then
                    Exit For
                End If

                ' Only columns 0 and 1 are read, and any further columns are ignored. A table with
                ' rows but fewer than two columns throws on its first row.
                strCatLegend = obTable.Columns(0).ColumnName
                dataNd = AddDataNode(islNode)

                ' With the legend option on, the legend is the first cell and the text is the row
                ' position 0, 1, 2, and so on. With it off, the legend is the column name and the
                ' text is the cell.
                If m_bUseFirstColumnAsLegend Then
                    AddIslandDataNode("category", datarow(0).ToString(), nIndex.ToString(), dataNd)
                Else
                    AddIslandDataNode("category", strCatLegend, datarow(0).ToString(), dataNd)
                End If


                strCatLegend = obTable.Columns(1).ColumnName
                ' Column 1 is written whatever its type, unlike the per-row path, which keeps only
                ' numeric cells. DBNull becomes empty text.
                AddIslandDataNode("value", strCatLegend, datarow(1).ToString(), dataNd)
                AddIslandDataNode("depth", "", "", dataNd)

                nIndex = (nIndex + 1)
            Next

            Return (xmlDoc)
        End Function

        Private Function ProcessDataTables(ByVal obTables As DataTableCollection) As XmlDocument
            Return Nothing
        End Function

        '''' <summary>
        ''''		Processes data view
        '''' </summary>
        '''<param name="obDtView"></param>
        Friend Overridable Function ProcessDataView(ByVal obDtView As DataView) As XmlDocument
            Dim xmlDoc As XmlDocument = Nothing
            Dim rowCount As Integer
            Dim colCount As Integer
            Dim strRowName As String

            ' This uses the same layout as the per-row table path, but it iterates the view, so
            ' the view's sort and row filter decide which rows appear and in what order.
            ' UseEachRowAsSet is not consulted here.
            xmlDoc = CreateXmlDocument()
            Dim parentNode As XmlNode = xmlDoc.DocumentElement

            strRowName = obDtView.Table.TableName

            ' The column count comes from the underlying table. Every view row exposes all of that
            ' table's columns.
            colCount = obDtView.Table.Columns.Count
            rowCount = 0

            Dim drv As DataRowView
            Dim strFieldLegend As String
            Dim isLabelNode As XmlNode
            Dim col As Integer
            Dim bAddNodeForValue As Boolean
            Dim obValue As Object
            Dim strValueLegend As String
            Dim dataNode As XmlNode

            For Each drv In obDtView
                If (m_nMaxRows <> -1 AndAlso rowCount >= m_nMaxRows) Then
                    Exit For
                End If

                strFieldLegend = ""

                If m_bUseFirstColumnAsLegend = True Then
                    Try
                        ' Unlike the table path, a failure reading the first cell is only traced.
                        ' The row is still written, with an empty legend.
                        strFieldLegend = drv(0).ToString
                    Catch innerEx As Exception
                        Trace.WriteLine(innerEx.Message)
                    End Try
                End If

                isLabelNode = AddDataIslandNode(m_bUseFirstColumnAsLegend, strFieldLegend, parentNode)

                'add data nodes
                For col = 1 To colCount - 1
                    bAddNodeForValue = False
                    obValue = drv(col)

                    ' The same numeric-only filter as the table path applies, and categories are
                    ' again the column position minus one.
                    If TypeOf obValue Is Short OrElse TypeOf obValue Is Integer OrElse TypeOf obValue Is Long Then
                        bAddNodeForValue = True
                    ElseIf TypeOf obValue Is Single OrElse TypeOf obValue Is Double OrElse TypeOf obValue Is Decimal Then
                        bAddNodeForValue = True
                    End If

                    If bAddNodeForValue Then
                        strValueLegend = obDtView.Table.Columns(col).ColumnName
                        dataNode = AddDataNode(isLabelNode)
                        AddIslandDataNode("category", strValueLegend, (col - 1).ToString(), dataNode)
                        AddIslandDataNode("value", strValueLegend, obValue.ToString(), dataNode)
                        AddIslandDataNode("depth", "", "", dataNode)
                    End If
                Next

                rowCount += 1
            Next

            Return xmlDoc
        End Function
        '''' <summary>
        ''''		Processes data reader
        '''' </summary>
        '''<param name="dr"></param>
        Friend Overridable Function ProcessDataReader(ByVal dr As IDataReader) As XmlDocument
            Dim xmlDoc As XmlDocument = Nothing

            'create base xml doc
            xmlDoc = CreateXmlDocument()
            Dim parentNode As XmlNode = xmlDoc.DocumentElement

            ' The schema table has one row per column, in ordinal order. Rows 0 and 1 give the
            ' names of the first two columns.
            Dim schemaTable As DataTable = dr.GetSchemaTable()

            Dim nRows As Integer = schemaTable.Rows.Count

            Dim strIslandLegend As String
            Dim nIndex As Integer
            Dim strIslandValue As String
            Dim isLabelNode As XmlNode
            Dim datanode As XmlNode


            ' The island is named from SourceName exactly as set, not from GetSourceName. It gets
            ' a name attribute even when SourceName is Nothing or empty.
            strIslandLegend = m_strSourceName
            isLabelNode = AddDataIslandNode(True, strIslandLegend, parentNode)
            nIndex = 0

            'now add each row of the reader as data
            Try
            While (dr.Read())
                ' This is checked after Read, so when the limit is reached one more row has
                ' already been consumed from the reader.
                If (m_nMaxRows <> -1 AndAlso nIndex >= m_nMaxRows) Then
                    'break out if max number of rows has already been processed
                    Exit While
                End If

                strIslandValue = schemaTable.Rows(0)("ColumnName").ToString()
                datanode = AddDataNode(isLabelNode)

                If m_bUseFirstColumnAsLegend Then
                    ' The legend and text swap exactly as in ProcessDataTableAsIsland.
                    AddIslandDataNode("category", dr(0).ToString(), nIndex.ToString(), datanode)
                Else
                    AddIslandDataNode("category", strIslandValue, dr(0).ToString(), datanode)
                End If

                ' A reader with only one column throws here on its first row.
                strIslandValue = schemaTable.Rows(1)("ColumnName").ToString()
                AddIslandDataNode("value", strIslandValue, dr(1).ToString(), datanode)

                AddIslandDataNode("depth", "", "", datanode)

                nIndex = nIndex + 1
            End While

            ' The reader is closed when the loop finishes or when an exception leaves it.
            Finally
                dr.Close()
            End Try
            ' An empty reader, or a limit of 0, returns Nothing. The table paths instead return a
            ' document with an empty island.
            If nIndex <= 0 Then
                Return Nothing
            End If

            Return xmlDoc
        End Function

        Private Function CreateXmlDocument() As XmlDocument
            Dim xmlDoc As New XmlDocument()
            ' Every converter starts from this template. LoadXml throws if the template text is
            ' not well-formed XML.
            xmlDoc.LoadXml(XmlSchemaConstants.XmlContent)
            Return xmlDoc
        End Function

        Private Function AddDataIslandNode(ByVal bAddLegend As Boolean, ByVal strIslandLegend As String, ByVal parentNode As XmlNode) As XmlNode
            Dim xmlDoc = parentNode.OwnerDocument
            ' Nodes are created from parentNode's own document. AppendChild rejects a node that
            ' belongs to another XmlDocument.
            Dim newNode As XmlNode = xmlDoc.CreateElement(XmlSchemaConstants.IslandTag)

            ' With bAddLegend off the island has no name attribute at all, rather than an empty
            ' one.
            If bAddLegend Then
                'add 'name' attribute
                Dim attr As XmlAttribute = xmlDoc.CreateAttribute(XmlSchemaConstants.IslandNameAttr)
                attr.InnerText = strIslandLegend
                newNode.Attributes.Append(attr)
            End If

            parentNode.AppendChild(newNode)
            Return newNode
        End Function

        Private Function AddDataNode(ByVal parentNode As XmlNode) As XmlNode
            Dim xmlDoc = parentNode.OwnerDocument
            Dim newNode As XmlNode = xmlDoc.CreateElement(XmlSchemaConstants.DataTag)

            parentNode.AppendChild(newNode)
            Return newNode

        End Function


        Private Function AddIslandDataNode(ByVal strLabel As String, ByVal strLegend As String, ByVal strValue As String, ByVal parentNode As XmlNode) As XmlNode
            Dim xmlDoc = parentNode.OwnerDocument

            ' strLabel becomes the element name, so it must be a valid XML name. The callers pass
            ' category, value and depth.
            Dim newElem As XmlElement = xmlDoc.CreateElement(strLabel)

            'add legend attribute
            Dim attr As XmlAttribute = xmlDoc.CreateAttribute(XmlSchemaConstants.IslandlegendAttr)
            ' InnerText escapes markup, so legends and values containing < or & are stored as
            ' plain text.
            attr.InnerText = strLegend
            newElem.Attributes.Append(attr)

            newElem.InnerText = strValue

            parentNode.AppendChild(newElem)
            Return newElem
        End Function

#End Region

    End Class
End Namespace
