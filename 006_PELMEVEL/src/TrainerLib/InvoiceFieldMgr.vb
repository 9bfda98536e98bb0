' Builds, at construction, the catalog of invoice header fields and invoice line-table columns
' from the template field data loaded through OcrLibGlobals. Each data row fills one slot of
' Shared parallel arrays, which are then copied into StringCollections, a TrainerFieldCollection
' of header fields and a TrainerTable of columns. The lookup methods translate between field
' names, display names and positions through these structures, and CleanupField normalizes
' recognized text for a few named fields. Because the arrays are Shared, constructing another
' instance reloads and replaces them for every caller that reads them.
Imports PELMEVEL.Common
Imports PELMEVEL.Lib
Imports PELMEVEL.Engine
Imports PELMEVEL.TemplateManagement
Imports System.Data
Imports System.Collections.Specialized
Imports PELMEVEL.DAL

Namespace TrainerLib

Public Class InvoiceFieldMgr

#Region " Private constant Vars"
    ''' <summary>
    ''' Header and line table names, filled from constants in Initialize.
    ''' </summary>
    Private m_strInvoiceHeaderTable As String
    Private m_strInvoiceLineTable As String
    ''' <summary>
    ''' Fixed positions 12, 25 and 13, exposed read-only; they are not derived from the loaded rows,
    ''' so which field they point at depends on the row order of the template field data.
    ''' </summary>
    Private m_FloatingFieldIndex As Integer = 12
    Private m_PaymentReferenceFieldIndex As Integer = 25
    Private m_StartFieldLineTotalIndex As Integer = 13
#End Region

#Region " Private Vars "
    Private m_InvoiceFields As TrainerFieldCollection
    Private m_InvoiceDisplayNames As StringCollection
    Private m_InvoiceFieldNames As StringCollection
    Private m_InvoiceTableDisplayNames As StringCollection
    Private m_InvoiceTableFieldNames As StringCollection
    Private m_strInvoiceImageDbField As String
    ''' <summary>
    ''' Defaults of 31 and 7 are overwritten by the loaded row counts in Initialize.
    ''' </summary>
    Private m_iInvoiceFieldCount As Integer = 31
    Private m_iInvoiceTableFieldCount As Integer = 7
    Private m_obInvoiceTable As TrainerTable

#End Region

#Region " Shared Vars"
    ''' <summary>
    ''' Parallel arrays: entry i of each one describes the same header field, namely row i of the
    ''' template field view.
    ''' </summary>
    Friend Shared InvoiceDisplayNames As String()
    Friend Shared InvoiceFieldNames As String()
    Friend Shared InvoiceDbFieldNames As String()
    Friend Shared InvoiceDbTableNames As String()
    Friend Shared FieldTypes As OcrFieldType()
    Friend Shared FieldDataTypes As OcrFieldDataType()
    Friend Shared SearchKeyWordFlags As Boolean()
    Friend Shared IconIndices As Integer()
    Friend Shared KeyFieldFlags As Boolean()

    ''' <summary>
    ''' Same pattern for line-table columns: entry i of each array describes row i of the table
    ''' column view.
    ''' </summary>
    Friend Shared InvoiceTableColumnDisplayNames As String()
    Friend Shared InvoiceTableColumnNames As String()
    Friend Shared InvoiceTableDbColumnFieldNames As String()
    Friend Shared InvoiceTableDbTableNames As String()
    Friend Shared TableFieldTypes As OcrFieldType()
    ''' <summary>
    ''' Despite its name, this array holds the data types of the table columns, not of the header
    ''' fields.
    ''' </summary>
    Friend Shared InvoiceFieldDataTypes As OcrFieldDataType()
    Friend Shared TableIconIndices As Integer()
    Friend Shared InvoiceTableAnchorColumns As Boolean()

#End Region


#Region "Methods"
    ''' <summary>
    ''' All loading happens here, so a failure while reading or parsing the data surfaces as an
    ''' exception from the constructor.
    ''' </summary>
    Public Sub New()
        Initialize()
    End Sub
    Private Sub Initialize()
        Dim _obLibGlobals As New OcrLibGlobals(False)
        ' Loading fills the TemplateFieldDS and TemplateTableColumnDS data sets that the two views
        ' below read.
        _obLibGlobals.LoadTemplateField(Nothing, Nothing)
        ' Empty filter, no sort and current rows only, so the view keeps every current row in
        ' table order, and that order fixes each field's index.
        Dim obView As New DataView(_obLibGlobals.TemplateFieldDS, "", Nothing, DataViewRowState.CurrentRows)

        m_strInvoiceHeaderTable = PELMEVEL_INV_TEMP_DOCUMENT_TABLE

        m_strInvoiceLineTable = PELMEVEL_INV_TEMP_DOCUMENT_TABLE_LINE
        m_strInvoiceImageDbField = PELMEVEL_INV_TEMP_FLD_IMAGE
        ' With zero rows, ReDim to -1 yields empty arrays and the loop below does not run.
        m_iInvoiceFieldCount = obView.Count
        ReDim InvoiceDisplayNames(obView.Count - 1)
        ReDim InvoiceFieldNames(obView.Count - 1)
        ReDim InvoiceDbFieldNames(obView.Count - 1)
        ReDim InvoiceDbTableNames(obView.Count - 1)
        ReDim FieldTypes(obView.Count - 1)
        ReDim FieldDataTypes(obView.Count - 1)
        ReDim SearchKeyWordFlags(obView.Count - 1)
        ReDim IconIndices(obView.Count - 1)
        ReDim KeyFieldFlags(obView.Count - 1)

        Dim i As Integer
        For i = 0 To obView.Count - 1
            InvoiceDisplayNames(i) = obView.Item(i).Row(PELMEVEL_INV_TEMP_FLD_COL_DISPLAY_NAME).ToString
            InvoiceFieldNames(i) = obView.Item(i).Row(PELMEVEL_INV_TEMP_FLD_COL_NAME).ToString
            InvoiceDbFieldNames(i) = obView.Item(i).Row(PELMEVEL_INV_TEMP_DB_FLD_NAME).ToString
            InvoiceDbTableNames(i) = obView.Item(i).Row(PELMEVEL_INV_TEMP_DB_TABLE_NAME).ToString
            FieldTypes(i) = OcrFieldType.IndividualField

            ' A data type string that matches none of the cases leaves the entry at the zero value
            ' of OcrFieldDataType.
            Select Case obView.Item(i).Row(PELMEVEL_INV_TEMP_FLD_DATATYPE).ToString
                Case PELMEVEL_INV_FLD_DT_TEXT
                    FieldDataTypes(i) = OcrFieldDataType.Text
                Case PELMEVEL_INV_FLD_DT_DATETIME
                    FieldDataTypes(i) = OcrFieldDataType.DateTime
                Case PELMEVEL_INV_FLD_DT_CURRENCY
                    FieldDataTypes(i) = OcrFieldDataType.Currency
                Case PELMEVEL_INV_FLD_DT_DECIMAL
                    FieldDataTypes(i) = OcrFieldDataType.Decimal
                Case PELMEVEL_INV_FLD_DT_IMAGE
                    FieldDataTypes(i) = OcrFieldDataType.Image
                Case PELMEVEL_INV_FLD_DT_MULTILINE_TEXT
                    FieldDataTypes(i) = OcrFieldDataType.MultiLineText
                Case PELMEVEL_INV_FLD_DT_NUMERIC
                    FieldDataTypes(i) = OcrFieldDataType.Numeric
            End Select

            ' CType to Boolean throws on a DBNull column value, aborting construction.
            SearchKeyWordFlags(i) = CType(obView.Item(i).Row(PELMEVEL_INV_TEMP_FLD_SEARCH_KEYWORD), Boolean)
            ' Integer.Parse throws FormatException on an empty or non-numeric icon value.
            IconIndices(i) = Integer.Parse(obView.Item(i).Row(PELMEVEL_INV_TEMP_FLD_ICON).ToString)
            KeyFieldFlags(i) = CType(obView.Item(i).Row(PELMEVEL_INV_TEMP_FLD_KEY), Boolean)
        Next

        ' Second pass over the table column rows, shaped like the header pass but setting anchor
        ' flags instead of keyword and key flags.
        Dim obTabView As New DataView(_obLibGlobals.TemplateTableColumnDS, "", Nothing, DataViewRowState.CurrentRows)
        m_iInvoiceTableFieldCount = obTabView.Count
        ReDim InvoiceTableColumnDisplayNames(obTabView.Count - 1)
        ReDim InvoiceTableColumnNames(obTabView.Count - 1)
        ReDim InvoiceTableDbColumnFieldNames(obTabView.Count - 1)
        ReDim InvoiceTableDbTableNames(obTabView.Count - 1)
        ReDim TableFieldTypes(obTabView.Count - 1)
        ReDim InvoiceFieldDataTypes(obTabView.Count - 1)
        ReDim TableIconIndices(obTabView.Count - 1)
        ReDim InvoiceTableAnchorColumns(obTabView.Count - 1)

        For i = 0 To obTabView.Count - 1
            InvoiceTableColumnDisplayNames(i) = obTabView.Item(i).Row(PELMEVEL_INV_TEMP_TABLE_COL_DISPLAY_NAME).ToString
            InvoiceTableColumnNames(i) = obTabView.Item(i).Row(PELMEVEL_INV_TEMP_TABLE_COL_NAME).ToString
            InvoiceTableDbColumnFieldNames(i) = obTabView.Item(i).Row(PELMEVEL_INV_TEMP_DB_TABLE_COL_NAME).ToString
            InvoiceTableDbTableNames(i) = obTabView.Item(i).Row(PELMEVEL_INV_TEMP_TABLE_DB_TABLE_NAME).ToString
            ' Every column is typed TableField, whereas every header row above is typed
            ' IndividualField.
            TableFieldTypes(i) = OcrFieldType.TableField

            Select Case obTabView.Item(i).Row(PELMEVEL_INV_TEMP_TABLE_COL_DATATYPE).ToString
                Case PELMEVEL_INV_FLD_DT_TEXT
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.Text
                Case PELMEVEL_INV_FLD_DT_DATETIME
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.DateTime
                Case PELMEVEL_INV_FLD_DT_CURRENCY
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.Currency
                Case PELMEVEL_INV_FLD_DT_DECIMAL
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.Decimal
                Case PELMEVEL_INV_FLD_DT_IMAGE
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.Image
                Case PELMEVEL_INV_FLD_DT_MULTILINE_TEXT
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.MultiLineText
                Case PELMEVEL_INV_FLD_DT_NUMERIC
                    InvoiceFieldDataTypes(i) = OcrFieldDataType.Numeric
            End Select

            TableIconIndices(i) = Integer.Parse(obTabView.Item(i).Row(PELMEVEL_INV_TEMP_TABLE_COL_ICON).ToString)
            InvoiceTableAnchorColumns(i) = CType(obTabView.Item(i).Row(PELMEVEL_INV_TEMP_TABLE_COL_ANCHOR), Boolean)
        Next
        ' The collections keep the array order, so index n in the name collection and index n in
        ' the display collection describe the same field; GetDisplayName and GetDisplayTableName
        ' rely on that pairing.
        m_InvoiceDisplayNames = New StringCollection
        m_InvoiceDisplayNames.AddRange(InvoiceDisplayNames)
        m_InvoiceFieldNames = New StringCollection
        m_InvoiceFieldNames.AddRange(InvoiceFieldNames)
        m_InvoiceTableDisplayNames = New StringCollection
        m_InvoiceTableDisplayNames.AddRange(InvoiceTableColumnDisplayNames)
        m_InvoiceTableFieldNames = New StringCollection
        m_InvoiceTableFieldNames.AddRange(InvoiceTableColumnNames)


        ' One TrainerField per header row; ID and Name both receive the field name, so a lookup by
        ' either finds it.
        m_InvoiceFields = New TrainerFieldCollection
        For i = 0 To m_iInvoiceFieldCount - 1
            Dim trObj As New TrainerField()
            trObj.ID = InvoiceFieldNames(i)
            trObj.DisplayName = InvoiceDisplayNames(i)
            trObj.Name = InvoiceFieldNames(i)
            trObj.DbFieldName = InvoiceDbFieldNames(i)
            trObj.DbTableName = InvoiceDbTableNames(i)
            trObj.FieldType = FieldTypes(i)
            trObj.FieldDataType = FieldDataTypes(i)
            trObj.IconIndex = IconIndices(i)
            ' KeywordIndex receives the Boolean search keyword flag of the row.
            trObj.KeywordIndex = SearchKeyWordFlags(i)
            m_InvoiceFields.Add(trObj)
        Next
        ' The column catalog built here is what TrainerTable.LoadFromDocument searches by name and
        ' what IsAnchorColumn scans.
        m_obInvoiceTable = New TrainerTable
        For i = 0 To m_iInvoiceTableFieldCount - 1
            Dim obColumn As New TrainerColumn
            obColumn.ID = InvoiceTableColumnNames(i)
            obColumn.DisplayName = InvoiceTableColumnDisplayNames(i)
            obColumn.Name = InvoiceTableColumnNames(i)
            obColumn.FieldType = TableFieldTypes(i)
            obColumn.FieldDataType = InvoiceFieldDataTypes(i)
            obColumn.IconIndex = TableIconIndices(i)
            obColumn.DbFieldName = InvoiceTableDbColumnFieldNames(i)
            obColumn.DbTableName = InvoiceTableDbTableNames(i)
            obColumn.IsAnchor = InvoiceTableAnchorColumns(i)
            m_obInvoiceTable.Columns.Add(obColumn)
        Next

    End Sub

#End Region

#Region " Properties "

    Public ReadOnly Property PaymentReferenceFieldIndex() As Integer
        Get
            Return m_PaymentReferenceFieldIndex
        End Get
    End Property
    Public ReadOnly Property FloatingFieldIndex() As Integer
        Get
            Return m_FloatingFieldIndex
        End Get
    End Property
    Friend ReadOnly Property InvoiceFieldCount() As Integer
        Get
            Return m_iInvoiceFieldCount
        End Get
    End Property

    Public ReadOnly Property StartFieldLineTotalIndex() As Integer
        Get
            Return m_StartFieldLineTotalIndex
        End Get
    End Property
    Public ReadOnly Property Fields() As TrainerFieldCollection
        Get
            Return m_InvoiceFields
        End Get
    End Property

    Public ReadOnly Property Table() As TrainerTable
        Get
            Return m_obInvoiceTable
        End Get
    End Property
#End Region

#Region " Functions of the class "
    ''' <summary>
    ''' Linear, case-insensitive search in which the first match wins; an unknown name returns the
    ''' literal "UNKNOWN" rather than Nothing.
    ''' </summary>
    Public Function GetDisplayName(ByVal sFieldName As String) As String
        For nIndex As Integer = 0 To m_InvoiceFieldNames.Count - 1 Step 1
            If String.Compare(sFieldName, m_InvoiceFieldNames(nIndex), True) = 0 Then
                Return m_InvoiceDisplayNames(nIndex)
            End If
        Next
        Return "UNKNOWN"
    End Function

    ''' <summary>
    ''' Reads the Shared array directly, so an index outside 0 to count minus 1 throws
    ''' IndexOutOfRangeException, and the value reflects the most recently constructed instance.
    ''' </summary>
    Public Function GetDisplayName(ByVal idx As Integer) As String
        Return InvoiceDisplayNames(idx)
    End Function

    Public Function GetFieldName(ByVal idx As Integer) As String
        Return InvoiceFieldNames(idx)
    End Function


    ''' <summary>
    ''' Delegates to the field collection built in Initialize.
    ''' </summary>
    Public Function GetFieldIndex(ByVal strFieldName As String) As Integer
        Return m_InvoiceFields.GetFieldIndex(strFieldName)
    End Function


    Friend Function GetInvoiceTableColumnName(ByVal idx As Integer) As String
        Return InvoiceTableColumnNames(idx)
    End Function
    ''' <summary>
    ''' Resolves against the TrainerColumn objects built in Initialize.
    ''' </summary>
    Friend Function GetInvoiceTableColumnIndex(ByVal strColumnName As String) As Integer
        Return m_obInvoiceTable.Columns.GetObjectIndex(strColumnName)
    End Function

    Friend Function GetInvoiceHeaderTable() As String
        Return m_strInvoiceHeaderTable
    End Function

    Friend Function GetInvoiceLineTable() As String
        Return m_strInvoiceLineTable
    End Function

    Friend Function GetInvoiceImageFieldName() As String
        Return m_strInvoiceImageDbField
    End Function

    ' ---------------------------------------------------------------------------
    ' Function name : GetDisplayTableName
    ' Description   : To Get the Table Field Name
    ' Return Type   : String 
    ' Argument      : ByVal sFieldName As String
    ' ---------------------------------------------------------------------------
    Public Function GetDisplayTableName(ByVal sFieldName As String) As String
        ' The loop bound comes from the display collection while the compare uses the name
        ' collection; both were filled from arrays of the same length, so their indices line up.
        For nIndex As Integer = 0 To m_InvoiceTableDisplayNames.Count - 1 Step 1
            If String.Compare(sFieldName, m_InvoiceTableFieldNames(nIndex), True) = 0 Then
                Return m_InvoiceTableDisplayNames(nIndex)
            End If
        Next
        Return "UNKNOWN"
    End Function


    ''' <summary>
    ''' Exact, case-sensitive match against a fixed list covering the header totals and line slots 1
    ''' to 4; anything else, such as a slot 5 line or a differently cased name, returns False. The
    ''' list does not depend on the loaded data.
    ''' </summary>
    Public Function IsFloatingField(ByVal strField As String) As Boolean
        Select Case strField

            ' header fields
            Case "VAT Percentage"
                Return True
            Case "Total Discount"
                Return True
            Case "Total Deposit"
                Return True
            Case "Total VAT"
                Return True
            Case "Total Amount (VAT excl.)"
                Return True
            Case "Total Amount"
                Return True
                ' table fields -line 1
            Case "1: Line VAT Percentage"
                Return True
            Case "1: Line Total VAT"
                Return True
            Case "1: Line Total Amount (VAT excl.)"
                Return True
            Case "1: Line Total Amount"
                Return True
                ' table - line 2
            Case "2: Line VAT Percentage"
                Return True
            Case "2: Line Total VAT"
                Return True
            Case "2: Line Total Amount (VAT excl.)"
                Return True
            Case "2: Line Total Amount"
                Return True
            Case "3: Line VAT Percentage"
                Return True
            Case "3: Line Total VAT"
                Return True
            Case "3: Line Total Amount (VAT excl.)"
                Return True
            Case "3: Line Total Amount"
                Return True

            Case "4: Line VAT Percentage"
                Return True
            Case "4: Line Total VAT"
                Return True
            Case "4: Line Total Amount (VAT excl.)"
                Return True
            Case "4: Line Total Amount"
                Return True
            Case Else
                Return False
        End Select
    End Function
    ' ---------------------------------------------------------------------------
    ' Function name : IsAnchorColumn
    ' Description   : To check whether column is anchor or not 
    ' Return Type   : Boolean
    ' Argument      : ByVal strCol As String
    ' ---------------------------------------------------------------------------
    Public Function IsAnchorColumn(ByVal strCol As String) As Boolean
        ' Compares against the column ID, which Initialize sets to the column name, ignoring case;
        ' an unknown column returns False.
        For Each obTrColumn As TrainerColumn In m_obInvoiceTable.Columns
            If (String.Compare(strCol, obTrColumn.ID, True) = 0) Then
                Return obTrColumn.IsAnchor
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The branch is picked by an exact, case-sensitive match on the field name. In the named
    ''' branches _field must not be Nothing, since its Length or Replace is used right away.
    ''' </summary>
    Friend Function CleanupField(ByVal _name As String, ByVal _field As String) As String
        Dim rgxCleanup As OcrFieldMgr = New OcrFieldMgr
        Select Case _name
            Case "Payment reference"
                Dim strTmp As String = _field
                Dim idx As Integer
                Dim cLast As Char

                ' idx starts at 0, so the scan runs from the first character to the first digit.
                Do While idx < strTmp.Length
                    cLast = strTmp.Chars(idx)
                    If Char.IsDigit(cLast) Then
                        Try
                            ' From the first digit it takes 3 characters, skips one, takes 4,
                            ' skips one and takes 5, joined with slashes: "ref 123 4567 89012" has
                            ' its first digit at 4 and gives "123/4567/89012". If the text is too
                            ' short, Substring throws, the empty Catch swallows it, and _field is
                            ' left as it was.
                            _field = strTmp.Substring(idx, 3) & "/" & strTmp.Substring(idx + 4, 4) & "/" & _
                                        strTmp.Substring(idx + 9, 5)
                        Catch
                        End Try
                        ' Only the first digit is tried; the loop exits whether the reformat
                        ' worked or not.
                        Exit Do
                    End If
                    idx += 1
                Loop
                ' Stars are counted in the original text, and more than one empties the result
                ' even if the reformat above succeeded.
                Dim star As Integer = 0
                For idx = 0 To strTmp.Length - 1
                    If strTmp.Chars(idx) = "*"c Then
                        star += 1
                    End If
                Next
                If star > 1 Then
                    _field = ""
                End If
            Case "Invoice number", "Invoice po number", "order number", "customer number"
                ' Lowercasing comes first, so "Nr." and "NR." are removed too, and the later "o"
                ' to "0" mapping also covers an uppercase O.
                _field = _field.ToLower.Replace("nr.", "")
                _field = _field.Replace("~", "")
                ' Look-alike characters are mapped to letters and digits: "|" and "[" become "l",
                ' and "]" becomes "1".
                _field = _field.Replace("|", "l")
                _field = _field.Replace("[", "l")
                _field = _field.Replace("]", "1")
                _field = _field.Replace(":", "")
                _field = _field.Replace("}", "")
                _field = _field.Replace("{", "")
                ' The pair of character 127 followed by "/" is removed before the lone character
                ' 127, so the pair goes away as a whole.
                _field = _field.Replace(ChrW(127) & "/", "")
                _field = _field.Replace(ChrW(127), "")
                _field = _field.Replace("'", "")
                _field = _field.Replace("?", "")
                _field = _field.Replace(";", "")
                ' Only text that OcrFieldMgr.IsNumeric accepts with argument 60 is kept and has
                ' its separators stripped; any other text becomes an empty string. For example,
                ' "Nr. 12.345" becomes " 12.345" and, if accepted, " 12345"; the space is kept.
                If rgxCleanup.IsNumeric(_field, 60) Then
                    _field = _field.Replace(".", "")
                    _field = _field.Replace(",", "")
                    _field = _field.Replace("o", "0")
                    _field = _field.Replace("?", "0")
                    _field = _field.Replace(ChrW(127), "11")
                    _field = _field.Replace("$", "3")
                    _field = _field.Replace(")", "")
                    _field = _field.Replace("(", "")
                Else
                    _field = ""
                End If
            ' Deposit values get the same symbol cleanup and are emptied unless
            ' OcrFieldMgr.IsCurrency accepts them with argument 100.
            Case "Deposit", "DepositBack"
                _field = _field.Replace("?", "")
                _field = _field.Replace("~", "")
                _field = _field.Replace("|", "l")
                _field = _field.Replace("[", "l")
                _field = _field.Replace(":", "")
                _field = _field.Replace("}", "")
                _field = _field.Replace("{", "")
                _field = _field.Replace(ChrW(127), "")
                _field = _field.Replace("'", "")
                If Not rgxCleanup.IsCurrency(_field, 100) Then
                    _field = ""
                End If
            ' Any other field only loses character 127 and apostrophes.
            Case Else
                _field = _field.Replace(ChrW(127), "")
                _field = _field.Replace("'", "")
        End Select

        Return _field
    End Function

#End Region

End Class

End Namespace
