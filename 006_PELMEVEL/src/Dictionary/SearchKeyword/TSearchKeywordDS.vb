' Loads search-keyword definitions into the typed dataset tSearchDS, either by reading an XML file
' or by copying rows from an untyped DataTable. It then builds Collection from a typed keyword
' table. One overload of FillDictionary keeps only rows whose DocType and Language match the given
' values or "All"; the other keeps every row. A constructor only fills the dataset, so
' FillDictionary must run before Collection holds anything. Each FillDictionary call replaces
' Collection rather than adding to it.
Imports PELMEVEL
Imports System.ComponentModel
Imports Dictionary.SearchKeyword

Namespace Global.Dictionary.SearchKeyword
Public Class TSearchKeywordDS
    Inherits System.ComponentModel.Component

    ''' <summary>
    ''' InitializeComponent creates this and sets its name and schema mode. The DataTable
    ''' constructor later replaces it with a fresh instance that does not receive those settings.
    ''' </summary>
    Public tSearchDS As PELMEVEL.Engine.DocEngine.DB.TSearchKeyword
    ''' <summary>
    ''' Stays Nothing until a FillDictionary overload runs.
    ''' </summary>
    Public Collection As Dictionary_SearchKeyword

#Region "Component Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the component designer
    'It can be modified using the component designer.  Do not modify it
    'using the code editor.
    Private components As System.ComponentModel.IContainer

    Private Sub InitializeComponent()
        Me.tSearchDS = New PELMEVEL.Engine.DocEngine.DB.TSearchKeyword
        CType(Me.tSearchDS, System.ComponentModel.ISupportInitialize).BeginInit()
        '
        'tSearchDS
        '
        Me.tSearchDS.DataSetName = "Dictionary"
        Me.tSearchDS.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        CType(Me.tSearchDS, System.ComponentModel.ISupportInitialize).EndInit()

    End Sub

#End Region

    ''' <summary>
    ''' Designer initialization must come first, because ReadXml needs tSearchDS to exist. Errors
    ''' from ReadXml are not caught here, so they reach the caller.
    ''' </summary>
    Public Sub New(ByVal sXmlFile As String)
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        tSearchDS.ReadXml(sXmlFile)
    End Sub

    ''' <summary>
    ''' Maps each source row column by column into a new typed row, using the DbUtil converters. A
    ''' row that throws, for example because a named column is missing from dtFile, is written to
    ''' Trace and skipped. The dataset can therefore end up with fewer rows than dtFile without any
    ''' error reaching the caller.
    ''' </summary>
    Public Sub New(ByVal dtFile As System.Data.DataTable)
        MyBase.New()

        'This call is required by the Component Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim sdb As New PELMEVEL.Util.DbUtil

        ' Replaces the instance that InitializeComponent just built, so the dataset starts empty.
        tSearchDS = New PELMEVEL.Engine.DocEngine.DB.TSearchKeyword
        Dim oSearchNewRow As PELMEVEL.Engine.DocEngine.DB.TSearchKeyword.TSearchKeywordRow
        For Each ObjRow As System.Data.DataRow In dtFile.Rows
            Try
                oSearchNewRow = tSearchDS._TSearchKeyword.NewTSearchKeywordRow
                oSearchNewRow.Language = sdb.GetValueString(ObjRow.Item("Language"))
                oSearchNewRow.DocType = sdb.GetValueString(ObjRow.Item("DocType"))
                oSearchNewRow.FieldName = sdb.GetValueString(ObjRow.Item("FieldName"))
                oSearchNewRow.Format = sdb.GetValueString(ObjRow.Item("Format"))
                oSearchNewRow.Type = sdb.GetValueInt(ObjRow.Item("Type"))
                oSearchNewRow.Length = sdb.GetValueInt(ObjRow.Item("Length"))
                oSearchNewRow.IsNumeric = sdb.GetValueBoolean(ObjRow.Item("IsNumeric"))
                oSearchNewRow.Words = sdb.GetValueInt(ObjRow.Item("Words"))
                oSearchNewRow.Sort = sdb.GetValueString(ObjRow.Item("Sort"))
                tSearchDS._TSearchKeyword.Rows.Add(oSearchNewRow)
            Catch ex As Exception
                Trace.WriteLine(ex.Message, "Error")
            End Try
        Next
    End Sub


    ''' <summary>
    ''' Registers with the container so the component is disposed along with it; no keyword data is
    ''' loaded.
    ''' </summary>
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New()

        'Required for Windows.Forms Class Composition Designer support
        container.Add(Me)

        'This call is required by the Component Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Appends a copy of each source row's value array to target, so the new rows do not share an
    ''' array with the source. The target's table must accept the source's column layout.
    ''' </summary>
    Public Overloads Shared Sub CopyRows(ByVal source As System.Data.DataRowCollection, ByVal target As System.Data.DataRowCollection)
        If source Is Nothing Then
            Throw New ArgumentNullException("source")
        End If
        If target Is Nothing Then
            Throw New ArgumentNullException("target")
        End If

        For Each dr As System.Data.DataRow In source
            target.Add(CType(dr.ItemArray.Clone(), Object()))
        Next
    End Sub


    ''' <summary>
    ''' Keeps a row when its DocType is "All" or sDocType and its Language is "All" or sLanguage,
    ''' compared case-insensitively. For example, with "Invoice"/"EN", a row with DocType "all" and
    ''' Language "en" is kept, while a row with DocType "Order" is skipped. Field names are stored
    ''' lowercased.
    ''' </summary>
    Public Sub FillDictionary(ByVal sDocType As String, ByVal sLanguage As String, _
                                      ByVal table As PELMEVEL.Engine.DocEngine.DB.TSearchKeyword.TSearchKeywordDataTable)
        Me.Collection = New Dictionary_SearchKeyword
        Dim alDoctypes As New System.Collections.ArrayList
        alDoctypes.Add("All")
        alDoctypes.Add(sDocType)

        Dim alLanguages As New System.Collections.ArrayList
        alLanguages.Add("All")
        alLanguages.Add(sLanguage)

        Dim oSearchKeywordRow As PELMEVEL.Engine.DocEngine.DB.TSearchKeyword.TSearchKeywordRow
        For Each oSearchKeywordRow In table
            ' Rows missing either value are skipped before the list checks call ToLower on them.
            If Not oSearchKeywordRow.DocType Is Nothing _
                AndAlso Not oSearchKeywordRow.Language Is Nothing Then
                If HasDocType(alDoctypes, oSearchKeywordRow.DocType) _
                    AndAlso HasLanguage(alLanguages, oSearchKeywordRow.Language) Then
                    Me.Collection.Add(oSearchKeywordRow.Length, _
                                      oSearchKeywordRow.Type, _
                                      oSearchKeywordRow.Words, oSearchKeywordRow.FieldName.ToLower, _
                                        oSearchKeywordRow.Format, oSearchKeywordRow.IsNumeric)
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Adds every row with no filtering, still lowercasing FieldName.
    ''' </summary>
    Public Sub FillDictionary(ByVal table As PELMEVEL.Engine.DocEngine.DB.TSearchKeyword.TSearchKeywordDataTable)
        Me.Collection = New Dictionary_SearchKeyword

        Dim oSearchKeywordRow As PELMEVEL.Engine.DocEngine.DB.TSearchKeyword.TSearchKeywordRow
        For Each oSearchKeywordRow In table

            Me.Collection.Add(oSearchKeywordRow.Length, _
                              oSearchKeywordRow.Type, _
                              oSearchKeywordRow.Words, oSearchKeywordRow.FieldName.ToLower, _
                                oSearchKeywordRow.Format, oSearchKeywordRow.IsNumeric)
        Next
    End Sub
    ''' <summary>
    ''' Case-insensitive membership test done by lowercasing both sides. HasDocType below works the
    ''' same way.
    ''' </summary>
    Private Function HasLanguage(ByVal sLangList As ArrayList, ByVal sFndLang As String) As Boolean
        Dim OneLang As String
        For Each OneLang In sLangList
            If OneLang.ToLower = sFndLang.ToLower Then
                Return True
            End If
        Next
        Return False
    End Function
    Private Function HasDocType(ByVal sDocTypeList As ArrayList, ByVal sFndDocType As String) As Boolean
        Dim OneDocType As String
        For Each OneDocType In sDocTypeList
            If OneDocType.ToLower = sFndDocType.ToLower Then
                Return True
            End If
        Next
        Return False
    End Function
    
End Class
End Namespace
