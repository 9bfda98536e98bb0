Imports System.Text

Namespace Web.Rendering
    ''' <summary>
    ''' Describes one output column for TableRenderer. Cell text comes from FieldTransform when set,
    ''' otherwise from FieldName and FieldMask. A link is added from UrlTransform, or from
    ''' UrlFieldName and UrlFieldMask. Masks are String.Format patterns whose {0} receives the
    ''' encoded value.
    ''' </summary>
    Public Class TableColumn
        Public Caption As String
        Public FieldName As String
        Public FieldMask As String
        Public FieldTransform As TransformText
        Public UrlFieldName As String
        Public UrlFieldMask As String
        Public UrlTransform As TransformText
        Public MinWidth As UInteger
        Public MaxWidth As UInteger
        Public Width As UInteger
        ' no-no
        Protected Sub New(ByVal caption As String)
            ' Every string starts empty rather than Nothing, and WriteTableRow compares these with
            ' "" to choose a branch. The two transforms stay Nothing, so the name-and-mask
            ' branches are used unless a transform is given.
            Me.Caption = caption
            Me.FieldName = ""
            Me.FieldMask = ""
            Me.UrlFieldName = ""
            Me.UrlFieldMask = ""
            Me.MinWidth = 0
            Me.MaxWidth = 0
            Me.Width = 0
        End Sub

        ' static
        Public Sub New(ByVal caption As String, ByVal fieldName As String)
            Me.New(caption)
            Me.FieldName = fieldName
        End Sub
        ' plain formatting column
        Public Sub New(ByVal caption As String, ByVal fieldName As String, ByVal fieldMask As String)
            Me.New(caption, fieldName)
            Me.FieldMask = fieldMask
        End Sub
        ' clickable column
        Public Sub New(ByVal caption As String, ByVal fieldName As String, ByVal urlFieldName As String, ByVal urlFieldMask As String)
            Me.New(caption, fieldName)
            ' With four strings, the third and fourth are the URL field and URL mask, not a
            ' display mask; the five-string form puts the display mask third.
            Me.UrlFieldMask = urlFieldMask
            Me.UrlFieldName = urlFieldName
        End Sub
        ' clickable column with formatting
        Public Sub New(ByVal caption As String, ByVal fieldName As String, ByVal fieldMask As String, ByVal urlFieldName As String, ByVal urlFieldMask As String)
            Me.New(caption, fieldName, urlFieldName, urlFieldMask)
            Me.FieldMask = fieldMask
        End Sub

        ' dynamic
        Public Sub New(ByVal caption As String, ByVal fieldTransform As TransformText)
            Me.New(caption)
            ' FieldTransform takes precedence over FieldName and FieldMask, which stay empty here.
            Me.FieldTransform = fieldTransform
        End Sub

        ' clickable dynamic
        Public Sub New(ByVal caption As String, ByVal fieldTransform As TransformText, ByVal urlTransform As TransformText)
            Me.New(caption, fieldTransform)
            Me.UrlTransform = urlTransform
        End Sub
    End Class

    ''' <summary>
    ''' CollectionBase-backed list of columns; Add returns the same column so a call can both add it
    ''' and keep the reference.
    ''' </summary>
    Public Class TableColumns
        Inherits CollectionBase

        Public Function Add(ByVal column As TableColumn) As TableColumn
            MyBase.List.Add(column)
            Return (column)
        End Function
    End Class

    ''' <summary>
    ''' Renders rows as an HTML table through the page's HtmlRenderer, one cell per entry in Columns
    ''' in the order added. Columns must be filled before Render, or the header and every row come
    ''' out with no cells.
    ''' </summary>
    Public Class TableRenderer
        Private mColumns As TableColumns
        Private page As PELMEVELWebPage
        Public Sub New(ByVal _page As PELMEVELWebPage)
            page = _page
            mColumns = New TableColumns
        End Sub

        Public Sub Render(ByVal writer As System.IO.TextWriter, ByVal reader As IDataReader)
            writer.Write(Render(reader))
        End Sub

        Public Function Render(ByVal table As DataTable, ByVal firstRow As Integer, ByVal maxCount As Integer) As String
            Dim sb As New StringBuilder
            ' Example: 25 rows, firstRow 20 and maxCount 10 give min(10, max(0, 5)) = 5, so the
            ' remark reads "Showing 5 elements of 25 starting at row 21". firstRow is zero-based
            ' but shown one-based, and a firstRow past the end shows 0.
            sb.AppendFormat(page.HtmlRenderer.WriteRemark(String.Format("Showing {0} elements of {2} starting at row {1}", Math.Min(maxCount, Math.Max(0, table.Rows.Count - firstRow)), firstRow + 1, table.Rows.Count)))
            WriteTableHeader(sb)

            ' Stops after maxCount rows or at the end of the table, whichever comes first;
            ' firstRow and maxCount are ByVal copies, so the caller's values are unchanged.
            While maxCount > 0 AndAlso firstRow < table.Rows.Count
                maxCount -= 1
                WriteTableRow(sb, AddressOf GetValueFromDataRow, table.Rows(firstRow))
                firstRow += 1
            End While
            sb.Append(page.HtmlRenderer.EndTable)
            Return sb.ToString
        End Function

        Public Function Render(ByVal table As DataTable) As String
            Dim sb As New StringBuilder
            WriteTableHeader(sb)
            For Each rw As DataRow In table.Rows
                WriteTableRow(sb, AddressOf GetValueFromDataRow, rw)
            Next
            sb.Append(page.HtmlRenderer.EndTable)
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Reads the reader forward to its end and leaves it open; closing it is up to the caller.
        ''' </summary>
        Public Function Render(ByVal reader As IDataReader) As String
            Dim sb As New StringBuilder
            WriteTableHeader(sb)
            While reader.Read()
                WriteTableRow(sb, AddressOf GetValueFromDataReader, reader)
            End While
            sb.Append(page.HtmlRenderer.EndTable)
            Return sb.ToString
        End Function

        ''' <summary>
        ''' Convenience for the name/value overload; Columns is not used there, so the new renderer
        ''' needs none.
        ''' </summary>
        Public Shared Function Render(ByVal page As PELMEVELWebPage, ByVal coll As Collections.Specialized.NameValueCollection, ByVal fieldName As String, ByVal valueName As String) As String
            Dim renderer As New TableRenderer(page)
            Return (renderer.Render(coll, fieldName, valueName))
        End Function

        ''' <summary>
        ''' Builds a two-column table of keys and values, both HTML-encoded. For a key with several
        ''' values, NameValueCollection.Item returns them joined by commas. fieldName and valueName
        ''' serve as header captions and are inserted without encoding.
        ''' </summary>
        Public Function Render(ByVal coll As Collections.Specialized.NameValueCollection, ByVal fieldName As String, ByVal valueName As String) As String
            Dim sb As New StringBuilder
            sb.Append(page.HtmlRenderer.BeginTable)
            sb.Append(page.HtmlRenderer.BeginTableHeader)
            sb.Append(page.HtmlRenderer.WriteTableHeader(fieldName))
            sb.Append(page.HtmlRenderer.WriteTableHeader(valueName))
            sb.Append(page.HtmlRenderer.EndTableHeader)
            For Each key As String In coll
                sb.Append(page.HtmlRenderer.BeginTableRow)
                sb.Append(page.HtmlRenderer.WriteTableCell(System.Web.HttpUtility.HtmlEncode(key)))
                sb.Append(page.HtmlRenderer.WriteTableCell(System.Web.HttpUtility.HtmlEncode(coll.Item(key))))
                sb.Append(page.HtmlRenderer.EndTableRow)
            Next
            sb.Append(page.HtmlRenderer.EndTable)
            Return (sb.ToString)
        End Function

        Public ReadOnly Property Columns() As TableColumns
            Get
                Return mColumns
            End Get
        End Property

        ''' <summary>
        ''' Opens the table and writes one header cell per column caption, without encoding the
        ''' captions. Callers append EndTable after the rows.
        ''' </summary>
        Private Sub WriteTableHeader(ByVal builder As StringBuilder)
            builder.Append(page.HtmlRenderer.BeginTable)
            builder.Append(page.HtmlRenderer.BeginTableHeader)
            For Each column As TableColumn In mColumns
                builder.Append(page.HtmlRenderer.WriteTableHeader(column.Caption))
            Next
            builder.Append(page.HtmlRenderer.EndTableHeader)
        End Sub

        ''' <summary>
        ''' Builds one row; getValue reads a named value from row, so the same code serves DataRow
        ''' and IDataReader. The text branches run in order: FieldTransform output as returned, then
        ''' FieldMask alone when FieldName is empty, then the HTML-encoded value, then the encoded
        ''' value placed into FieldMask. For example, mask "{0} kg" and value 5 give "5 kg".
        ''' </summary>
        Private Sub WriteTableRow(ByVal builder As StringBuilder, ByVal getValue As GetValueFromObject, ByVal row As Object)
            Dim text As String
            Dim url As String
            builder.Append(page.HtmlRenderer.BeginTableRow)
            For Each column As TableColumn In mColumns
                ' Reset for each column so a link from the previous column is not reused.
                url = Nothing
                If column.FieldTransform IsNot Nothing Then
                    ' transform text
                    text = column.FieldTransform.Invoke(row, getValue)
                ElseIf column.FieldName = "" Then
                    ' no property - use just mask
                    text = column.FieldMask
                ElseIf column.FieldMask = "" Then
                    ' no mask - use only property
                    text = System.Web.HttpUtility.HtmlEncode(getValue.Invoke(row, column.FieldName).ToString)
                Else
                    ' mask and property
                    text = String.Format(column.FieldMask, System.Web.HttpUtility.HtmlEncode(getValue.Invoke(row, column.FieldName).ToString))
                End If

                ' The link branches run in order: UrlTransform, then the attribute-encoded URL
                ' value, then that value placed into UrlFieldMask. Without a mask, a DBNull value
                ' becomes an empty string and yields no link.
                If column.UrlFieldName <> "" OrElse column.UrlTransform IsNot Nothing Then
                    If column.UrlTransform IsNot Nothing Then
                        ' transform URL
                        url = column.UrlTransform.Invoke(row, getValue)
                    ElseIf column.UrlFieldMask = "" Then
                        ' no mask - use only property
                        url = System.Web.HttpUtility.HtmlAttributeEncode(getValue.Invoke(row, column.UrlFieldName).ToString)
                    Else
                        ' mask and property
                        url = String.Format(column.UrlFieldMask, System.Web.HttpUtility.HtmlAttributeEncode(getValue.Invoke(row, column.UrlFieldName).ToString))
                    End If
                End If

                ' Only a non-empty URL wraps the text in an anchor; otherwise the plain text is
                ' written.
                If url IsNot Nothing AndAlso url.Length > 0 Then
                    builder.Append(page.HtmlRenderer.WriteTableCell(String.Format("<a href=""{0}"">{1}</a>", url, text)))
                Else
                    builder.Append(page.HtmlRenderer.WriteTableCell(text))
                End If
            Next
            builder.Append(page.HtmlRenderer.EndTableRow)
        End Sub
        ''' <summary>
        ''' Casts to DataRow; an unknown column name makes DataRow.Item throw ArgumentException.
        ''' </summary>
        Private Function GetValueFromDataRow(ByVal row As Object, ByVal name As String) As Object
            Return CType(row, DataRow).Item(name)
        End Function
        Private Function GetValueFromDataReader(ByVal row As Object, ByVal name As String) As Object
            Return CType(row, IDataReader).Item(name)
        End Function
    End Class
End Namespace
