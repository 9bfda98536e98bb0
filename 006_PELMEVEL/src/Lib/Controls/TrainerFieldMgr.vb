' Keeps the trainer's working state for template regions: four region collections (tables,
' columns, fields, images), the table being marked, an icon image list, and a FieldDataTypeNames
' lookup that maps each OcrFieldDataType to a display string and an icon index. The Load methods
' copy regions out of an OcrTemplateDocument, either into a caller's collection or into these
' current collections. ClearCurrentMarkedRegions empties the four collections so a new document
' can be loaded without mixing in earlier regions. FieldDataTypeNames fills its table once in its
' constructor and only reads it afterwards.
Namespace [Lib].Controls
    Public Class TrainerFieldMgr
        Private m_collCurrMarkedColumns As TemplateManagement.OcrTemplateColumnRegionCollection
        Private m_collCurrMarkedTables As TemplateManagement.OcrTemplateTableRegionCollection
        Private m_collCurrMarkedFields As TemplateManagement.OcrTemplateFieldRegionCollection
        Private m_collCurrMarkedImages As TemplateManagement.OcrTemplateImageRegionCollection
        Private m_obFieldDataTypeNames As FieldDataTypeNames
        Private m_obTemplateFieldsMgr As TemplateManagement.OcrTemplateFieldsMgr
        Private m_obFieldIconImageList As ImageList

        ''' <summary>
        ''' Friend, so code in the same assembly can replace it directly as well as through
        ''' CurrentMarkedTable. It starts as an empty table rather than Nothing, but the setter
        ''' accepts Nothing. ClearCurrentMarkedRegions leaves it as it is.
        ''' </summary>
        Friend m_obCurMarkedTable As New TemplateManagement.OcrTemplateTable

        ''' <summary>
        ''' Every collection and helper is created here, so the read-only properties below never
        ''' return Nothing; only FieldIconImageList stays Nothing until it is assigned.
        ''' </summary>
        Public Sub New()
            m_obTemplateFieldsMgr = New TemplateManagement.OcrTemplateFieldsMgr()
            m_obFieldDataTypeNames = New FieldDataTypeNames()
            m_collCurrMarkedColumns = New TemplateManagement.OcrTemplateColumnRegionCollection()
            m_collCurrMarkedTables = New TemplateManagement.OcrTemplateTableRegionCollection()
            m_collCurrMarkedFields = New TemplateManagement.OcrTemplateFieldRegionCollection()
            m_collCurrMarkedImages = New TemplateManagement.OcrTemplateImageRegionCollection()
        End Sub

        Public ReadOnly Property TemplateFieldsMgr() As TemplateManagement.OcrTemplateFieldsMgr
            Get
                Return m_obTemplateFieldsMgr
            End Get
        End Property

        Public Property FieldIconImageList() As ImageList
            Get
                Return m_obFieldIconImageList
            End Get
            Set(ByVal Value As ImageList)
                m_obFieldIconImageList = Value
            End Set
        End Property

        Public ReadOnly Property DataTypeNames() As FieldDataTypeNames
            Get
                Return m_obFieldDataTypeNames
            End Get
        End Property

        Public ReadOnly Property CurrentMarkedColumns() As TemplateManagement.OcrTemplateColumnRegionCollection
            Get
                Return m_collCurrMarkedColumns
            End Get
        End Property

        Public ReadOnly Property CurrentMarkedFields() As TemplateManagement.OcrTemplateFieldRegionCollection
            Get
                Return m_collCurrMarkedFields
            End Get
        End Property

        Public ReadOnly Property CurrentMarkedTables() As TemplateManagement.OcrTemplateTableRegionCollection
            Get
                Return m_collCurrMarkedTables
            End Get
        End Property

        Public ReadOnly Property CurrentMarkedImages() As TemplateManagement.OcrTemplateImageRegionCollection
            Get
                Return m_collCurrMarkedImages
            End Get
        End Property

        Public Property CurrentMarkedTable() As TemplateManagement.OcrTemplateTable
            Get
                Return m_obCurMarkedTable
            End Get
            Set(ByVal Value As TemplateManagement.OcrTemplateTable)
                m_obCurMarkedTable = Value
            End Set
        End Property

        ''' <summary>
        ''' Only the four region collections are emptied; the marked table, the icon list and the
        ''' data type names keep their values.
        ''' </summary>
        Public Sub ClearCurrentMarkedRegions()
            m_collCurrMarkedTables.Clear()
            m_collCurrMarkedColumns.Clear()
            m_collCurrMarkedFields.Clear()
            m_collCurrMarkedImages.Clear()
        End Sub

        ''' <summary>
        ''' Appends each field region of obDoc to obFields without clearing it first, so a second
        ''' call adds the same regions again. A Nothing document does nothing, but obFields must not
        ''' be Nothing whenever obDoc is set.
        ''' </summary>
        Public Sub LoadTemplateFieldsFromDocument(ByVal obFields As TemplateManagement.OcrTemplateFieldRegionCollection, _
        ByVal obDoc As TemplateManagement.OcrTemplateDocument)
            If obDoc Is Nothing Then
                Return
            End If
            For Each objRgn As TemplateManagement.OcrTemplateFieldRegion In obDoc.FieldRegions
                obFields.Add(objRgn)
            Next
        End Sub

        ''' <summary>
        ''' Works like the overload above but appends to the current marked fields; to hold only
        ''' this document's fields, call ClearCurrentMarkedRegions first.
        ''' </summary>
        Public Sub LoadTemplateFieldsFromDocument(ByVal obDoc As TemplateManagement.OcrTemplateDocument)
            If obDoc Is Nothing Then
                Return
            End If
            For Each objRgn As TemplateManagement.OcrTemplateFieldRegion In obDoc.FieldRegions
                Me.m_collCurrMarkedFields.Add(objRgn)
            Next
        End Sub

        ''' <summary>
        ''' Copies table regions only; unlike the one-argument overload, it does not collect their
        ''' column regions.
        ''' </summary>
        Public Sub LoadTemplateTablesFromDocument(ByVal obTables As TemplateManagement.OcrTemplateTableRegionCollection, _
        ByVal obDoc As TemplateManagement.OcrTemplateDocument)
            If obDoc Is Nothing Then
                Return
            End If
            For Each objRgn As TemplateManagement.OcrTemplateTableRegion In obDoc.TableRegions
                obTables.Add(objRgn)
            Next
        End Sub

        ''' <summary>
        ''' Adds each table region and then flattens its column regions into the single column
        ''' collection, in table order. For example, a document with tables of 2 and 3 columns
        ''' yields 2 tables and 5 columns.
        ''' </summary>
        Public Sub LoadTemplateTablesFromDocument(ByVal obDoc As TemplateManagement.OcrTemplateDocument)
            If obDoc Is Nothing Then
                Return
            End If
            For Each objTable As TemplateManagement.OcrTemplateTableRegion In obDoc.TableRegions
                Me.m_collCurrMarkedTables.Add(objTable)
                For Each objColumn As TemplateManagement.OcrTemplateColumnRegion In objTable.ColumnRegions
                    Me.m_collCurrMarkedColumns.Add(objColumn)
                Next
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Two-way mapping between OcrFieldDataType values and display strings taken from Strings, plus
    ''' a fixed icon index for each type.
    ''' </summary>
    Public Class FieldDataTypeNames
        Private m_FieldDataTypeNames As Hashtable

        Public Sub New()
            Intialize()
        End Sub

        Public ReadOnly Property DataTypeNames() As Hashtable
            Get
                Return m_FieldDataTypeNames
            End Get
        End Property

        ''' <summary>
        ''' Seven entries, one per type. Hashtable.Add throws on a duplicate key, so each type may
        ''' appear only once.
        ''' </summary>
        Private Sub Intialize()
            m_FieldDataTypeNames = New Hashtable()
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.Text, Strings.DataTypeTextString)
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.DateTime, Strings.DataTypeDateString)
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.Currency, Strings.DataTypeCurrencyString)
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.Decimal, Strings.DataTypeDecimalString)
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.Numeric, Strings.DataTypeNumericString)
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.MultiLineText, Strings.DataTypeMultilineTextString)
            m_FieldDataTypeNames.Add(TemplateManagement.OcrFieldDataType.Image, Strings.DataTypeImageString)
        End Sub

        ''' <summary>
        ''' Reverse lookup by a linear scan of the values, compared ignoring case. A name that
        ''' matches no display string throws ArgumentException rather than returning a default.
        ''' Hashtable enumeration order is unspecified, so if two display strings matched ignoring
        ''' case, the type returned would depend on that order.
        ''' </summary>
        Public Function GetDataType(ByVal strName As String) As TemplateManagement.OcrFieldDataType
            Dim de As IDictionaryEnumerator = m_FieldDataTypeNames.GetEnumerator()
            While (de.MoveNext())
                If String.Compare(strName, de.Value.ToString, True) = 0 Then
                    Return CType(de.Key, TemplateManagement.OcrFieldDataType)
                End If
            End While
            Throw New ArgumentException("Invalid name specified", "Name")
        End Function

        Public Function GetDataTypeName(ByVal dataType As TemplateManagement.OcrFieldDataType) As String
            ' Item returns Nothing for a missing key instead of throwing, and the check below
            ' turns that into String.Empty.
            Dim obStr As Object = m_FieldDataTypeNames.Item(dataType)
            If Not (obStr Is Nothing) Then
                Return CStr(obStr)
            Else
                Return String.Empty
            End If
        End Function

        ''' <summary>
        ''' Decimal and Numeric share index 7, and any type without its own case falls back to 3,
        ''' the same index as Text.
        ''' </summary>
        Public Function GetImageIndex(ByVal obDataType As TemplateManagement.OcrFieldDataType) As Integer
            Select Case obDataType

                Case TemplateManagement.OcrFieldDataType.Text
                    Return 3
                Case TemplateManagement.OcrFieldDataType.MultiLineText
                    Return 4
                Case TemplateManagement.OcrFieldDataType.DateTime
                    Return 6
                Case TemplateManagement.OcrFieldDataType.Currency
                    Return 5
                Case TemplateManagement.OcrFieldDataType.Numeric, TemplateManagement.OcrFieldDataType.Decimal
                    Return 7
                Case TemplateManagement.OcrFieldDataType.Image
                    Return 8
                Case Else
                    Return 3
            End Select
        End Function
    End Class

End Namespace
