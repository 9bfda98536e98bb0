' Turns the OCR result of one scanned document into line-item tables, optionally compares invoice
' tables with order tables, and writes the document's output files. ReadyToCreateOutputFile
' classifies the document from its first page and finds column headers on each page by their
' recognized text. It then assigns each later word to a column by its horizontal position and
' folds the words into one list of "column~:~:~text" cells per table row. The rows are added to
' hashtables the caller passes by reference; nothing here clears them, so rows from earlier calls
' stay in them and take part when bCompare is True. RtnInfosList pairs rows by article number for
' the difference report, and the method ends by writing the serialized OCR results, an optional
' archive PDF and CSV, and SharePoint uploads.
Imports PELMEVEL.Engine.OcrLibGlobals
Imports PELMEVEL.OcrResults
Imports System.IO
Imports System.Text
Imports PELMEVEL.Engine.SharePoint
Imports System.Xml.Serialization
Imports PELMEVEL.Engine
Imports System.Drawing.Imaging
Imports PELMEVEL.Image
Imports System.Web


Namespace OrderMatching
    ''' <summary>
    ''' Holds no state of its own: every table built during a call lives in locals or in the
    ''' hashtables the caller passes in.
    ''' </summary>
    Friend Class Matchingforms

        ''' <summary>
        ''' oDoc supplies the output file names and page image paths, and sBatchPath is the folder
        ''' every output file is written to. finishInvoiceInfos and finishOrderInfos receive one
        ''' table per page that yielded rows. mInfos must already hold a value under iNumber,
        ''' oNumber and tAmount before the call.
        ''' </summary>
        Public Sub ReadyToCreateOutputFile(ByRef procResults As OcrEngineDocProcessingResults, _
                                                  ByVal oDoc As PELMEVEL.DocumentLib.Document, _
                                                  ByVal sBatchPath As String, _
                                                  ByVal bDebugMode As Boolean, _
                                                  ByVal CreateIndex As Boolean, ByVal OutputPath As String, ByVal sExportType As String, ByVal IsSharePoint As Boolean, ByVal ExportFileType As Integer, _
                                                  ByRef finishInvoiceInfos As Hashtable, _
                                                  ByRef finishOrderInfos As Hashtable, _
                                                  ByRef bCompare As Boolean, _
                                                  ByRef mInfos As Hashtable)
            Dim DocumentType As String = ""
            Dim sNumlines As Integer = procResults.DocumentPages(0).Lines.Count
            Dim pNum As Integer
            ' procResults must hold at least one page, since page 0 is read without a check. The
            ' type comes only from the first five lines of that page, and only when it has more
            ' than five lines, so a shorter first page always counts as an order. Any lower-cased,
            ' trimmed word containing "factuur" makes it an invoice.
            If sNumlines > 5 Then
                For pNum = 0 To 4
                    Dim wNum As Integer = procResults.DocumentPages(0).Lines(pNum).Words.Count
                    Dim sw As Integer
                    For sw = 0 To wNum - 1
                        Dim value As String = CType(procResults.DocumentPages(0).Lines(pNum).Words(sw), OcrEngineRecognizedObject).RecognizedText.ToLower.Trim
                        If value.Contains("factuur") Then
                            DocumentType = "invoice"
                            ' Pushing both counters past their bounds ends the word loop and the
                            ' line loop at the first hit.
                            sw = 9999
                            pNum = 9999
                        End If
                    Next
                Next
            End If
            If DocumentType = String.Empty Then
                DocumentType = "order"
            End If
            ' Always true after the default above, so table extraction runs for every document.
            If DocumentType <> String.Empty Then
                Dim fPage As OcrEngineDocumentPage = Nothing
                Dim fColumnNames As New List(Of String)
                Dim fWordsList As New List(Of String)
                Dim mList As New List(Of String)
                Dim fKeywordsList As New List(Of String)
                Dim fKeywordsPositionHashTable As New Hashtable
                Dim fLinesWordsList As New Hashtable
                Dim pageNums As New Hashtable
                Dim fLine_key As Integer = -1
                Dim karLine As Integer = -1
                ' fKeywordsList only selects and orders the cells printed in the comparison
                ' report; header detection uses fColumnNames instead.
                fKeywordsList.Add("artikelnr")
                fKeywordsList.Add("omschrijving")
                fKeywordsList.Add("totaal")
                fKeywordsList.Add("artikel nr.")
                fKeywordsList.Add("beschrijving")
                ' Names are lower case and may hold spaces; each space-separated part must equal
                ' one recognized word, so "nettoprijs per doos" needs three adjacent words, while
                ' "btw %" and "btw%" cover a header read as two words or one.
                If DocumentType.Equals("invoice") Then

                    fColumnNames.Add("artikelnr")
                    fColumnNames.Add("omschrijving")
                    fColumnNames.Add("totaal")
                    fColumnNames.Add("alc%")
                    fColumnNames.Add("aantal")
                    fColumnNames.Add("eenheid")
                    fColumnNames.Add("nettoprijs per doos")
                    fColumnNames.Add("btw %")
                    fColumnNames.Add("btw%")
                End If
                If DocumentType.Equals("order") Then
                    fColumnNames.Add("artikel nr.")
                    fColumnNames.Add("beschrijving")
                    fColumnNames.Add("aantal eenheid")
                    fColumnNames.Add("gewicht (kg)")
                End If

                ' Each page is handled on its own: headers are found, rows below the header line
                ' are collected and folded, and the page's rows go in as one table; per-page state
                ' is reset at the end of the loop body.
                For k_pageNum = 0 To procResults.DocumentPages.Count - 1
                    fPage = procResults.DocumentPages(k_pageNum)
                    ''找出column header的位子
                    For i As Integer = 0 To fPage.Lines.Count - 1
                        Dim iWordNum As Integer = fPage.Lines(i).Words.Count
                        Dim ik As Integer
                        For ik = 0 To iWordNum - 1
                            Dim value As String = CType(fPage.Lines(i).Words(ik), OcrEngineRecognizedObject).RecognizedText.ToString.ToLower.Trim
                            For Each s1 As String In fColumnNames
                                ' Each name is compared with as many recognized words, from this
                                ' one on, as it has words; the column starts at this word.
                                Dim sHeading As String = String.Join(" ", Enumerable.Range(ik, Math.Min(s1.Split(" "c).Length, iWordNum - ik)).Select(Function(w) CType(fPage.Lines(i).Words(w), OcrEngineRecognizedObject).RecognizedText.ToString.ToLower.Trim))
                                If s1.Equals(sHeading) Then
                                    value = s1
                                    ' The header's rectangle is stored as X, Y, Width, Height, and
                                    ' only X, index 0, is read later, as the column's left edge.
                                    Dim words_y As Integer() = New Integer(3) {}
                                    words_y(0) = CType(fPage.Lines(i).Words(ik), OcrEngineRecognizedObject).RecognizedRectangle.X
                                    words_y(1) = CType(fPage.Lines(i).Words(ik), OcrEngineRecognizedObject).RecognizedRectangle.Y
                                    words_y(2) = CType(fPage.Lines(i).Words(ik), OcrEngineRecognizedObject).RecognizedRectangle.Width
                                    words_y(3) = CType(fPage.Lines(i).Words(ik), OcrEngineRecognizedObject).RecognizedRectangle.Height
                                    ' Hashtable.Add throws on a duplicate key, so only the first
                                    ' occurrence of a header on a page is kept, and the throw also
                                    ' skips fWordsList.Add, keeping both in step. fWordsList thus
                                    ' lists the page's columns in the order found, which the
                                    ' column bounds below rely on.
                                    Try
                                        fKeywordsPositionHashTable.Add(value, words_y)
                                        fWordsList.Add(value)
                                    Catch
                                    End Try
                                    If fLine_key = -1 OrElse i - (fLine_key) < 2 Then
                                        fLine_key = i
                                    End If
                                End If
                            Next
                        Next

                    Next
                    pageNums.Add(k_pageNum, fWordsList)
                    Dim LineWehavewordsHashtable As New Hashtable

                    Dim tmp_list As New List(Of String)

                    ' karLine tracks the last line that received a word; starting it at the header
                    ' line makes the first data word open a new row list.
                    karLine = fLine_key
                    Dim k As Integer
                    ' Only lines below the header are scanned; on a page without any header
                    ' fLine_key is -1 and every line is scanned, but fWordsList is empty, so no
                    ' word is assigned.
                    For k = fLine_key + 1 To fPage.Lines.Count - 1
                        For numWords = 0 To fPage.Lines(k).Words.Count - 1
                            Dim word_min_x As Integer = CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedRectangle.X
                            Dim word_max_x As Integer = CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedRectangle.X + CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedRectangle.Width
                            '设置值
                            Dim word_in_Hashtable_min_x As Integer = 0
                            Dim word_in_Hashtable_max_x As Integer = 0
                            For Each col_name As String In fWordsList
                                Dim pos_Num As Integer = GetPostionInArray(col_name, fWordsList)
                                ' A column other than the last spans from its header's X to the X
                                ' of the next header in fWordsList. Example: headers at X 100 and
                                ' 300; a word at X 97 with width 50 starts within 5 of 100 and
                                ' ends at 147, before 300, so it goes to the first column.
                                If pos_Num <> fWordsList.Count - 1 Then
                                    Dim postion_array As Integer() = CType(fKeywordsPositionHashTable(col_name), Integer())
                                    Dim postion_array_next As Integer() = CType(fKeywordsPositionHashTable(fWordsList.Item(pos_Num + 1)), Integer())
                                    Try
                                        word_in_Hashtable_min_x = postion_array(0)
                                        word_in_Hashtable_max_x = postion_array_next(0)
                                    Catch
                                        word_in_Hashtable_min_x = 0
                                        word_in_Hashtable_max_x = 0
                                    End Try
                                    ' An X of 0, and a lookup that failed above, count as no
                                    ' position, so that column takes no words.
                                    If word_in_Hashtable_min_x <> 0 AndAlso word_in_Hashtable_max_x <> 0 Then
                                        If ((Math.Abs(word_min_x - word_in_Hashtable_min_x) / 1) <= 5 OrElse word_in_Hashtable_min_x <= word_min_x) AndAlso word_min_x < word_in_Hashtable_max_x AndAlso word_max_x < word_in_Hashtable_max_x Then
                                            ' A hit on the same line as the previous hit joins the
                                            ' current mList, and the first hit on a new line
                                            ' starts a fresh list. The list is stored by reference
                                            ' on that first hit, so words added to mList later on
                                            ' the same line appear in the stored entry too.
                                            If karLine = k Then
                                                mList.Add(col_name + "~:~:~" + CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedText)
                                            Else
                                                mList = New List(Of String)
                                                mList.Add(col_name + "~:~:~" + CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedText)
                                            End If
                                            If karLine <> k Then
                                                If LineWehavewordsHashtable(k) Is Nothing Then
                                                    LineWehavewordsHashtable.Add(k, mList)
                                                End If
                                            End If
                                            karLine = k
                                        End If
                                    End If
                                Else
                                    Dim postion_array As Integer() = CType(fKeywordsPositionHashTable(col_name), Integer())
                                    Try
                                        word_in_Hashtable_min_x = postion_array(0)
                                    Catch
                                        word_in_Hashtable_min_x = 0
                                    End Try
                                    If word_in_Hashtable_min_x <> 0 Then
                                        ' The last column is open to the right: it takes a word
                                        ' that straddles its header's left edge or starts at or
                                        ' right of it.
                                        If (word_min_x <= word_in_Hashtable_min_x AndAlso word_max_x > word_in_Hashtable_min_x) OrElse word_min_x >= word_in_Hashtable_min_x Then
                                            If karLine = k Then
                                                mList.Add(col_name + "~:~:~" + CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedText)
                                            Else
                                                mList = New List(Of String)
                                                mList.Add(col_name + "~:~:~" + CType(fPage.Lines(k).Words(numWords), OcrEngineRecognizedObject).RecognizedText)
                                            End If
                                            '檢查是否有一整行的word的加入
                                            If karLine <> k Then
                                                If LineWehavewordsHashtable(k) Is Nothing Then
                                                    LineWehavewordsHashtable.Add(k, mList)
                                                End If
                                            End If
                                            karLine = k
                                        End If
                                    End If
                                End If
                            Next
                        Next
                    Next
                    Dim withoutSameRowHashtable As New Hashtable
                    Dim fLineHashtableForLK As New List(Of String)
                    Dim effective_lines As New List(Of String)
                    Dim withoutSameRowList As New List(Of String)
                    Dim sp_words() As String = {"~:~:~"}
                    Dim current_data() As String = Nothing
                    Dim compared_data() As String = Nothing
                    ' Walks row lines from the last filled line up to the first line under the
                    ' header and, within a line, from its last cell to its first. Adjacent cells
                    ' of one column merge into the earlier cell, so a multi-word cell becomes one
                    ' entry, and kept cells are collected in reverse order. Example:
                    ' [omschrijving~:~:~Rode, omschrijving~:~:~wijn, totaal~:~:~12,50] yields
                    ' [totaal~:~:~12,50, omschrijving~:~:~Rode wijn].
                    For j = karLine To fLine_key + 1 Step -1
                        If LineWehavewordsHashtable(j) IsNot Nothing Then
                            fLineHashtableForLK = CType(LineWehavewordsHashtable(j), List(Of String))
                            For i = fLineHashtableForLK.Count - 1 To 0 Step -1
                                current_data = fLineHashtableForLK(i).ToString.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)
                                ' For the first cell the index i - 1 is -1 and the lookup throws,
                                ' which is how compared_data becomes Nothing and that cell is kept
                                ' as is.
                                Try
                                    compared_data = fLineHashtableForLK(i - 1).ToString.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)
                                Catch
                                    compared_data = Nothing
                                End Try
                                If compared_data IsNot Nothing Then
                                    If current_data(0).Equals(compared_data(0)) Then
                                        fLineHashtableForLK.Item(i - 1) = compared_data(0) + "~:~:~" + compared_data(1) + " " + (current_data(1))
                                    Else
                                        withoutSameRowList.Add(current_data(0) + "~:~:~" + current_data(1))
                                    End If
                                End If
                                If compared_data Is Nothing Then
                                    withoutSameRowList.Add(current_data(0) + "~:~:~" + current_data(1))
                                End If
                            Next
                        End If
                        '將沒有重複的單字一行一行的加入
                        withoutSameRowHashtable.Add(j, withoutSameRowList)
                        ' A fresh list per line is needed because the previous one now belongs to
                        ' withoutSameRowHashtable; lines in the range without cells still get an
                        ' empty list there.
                        withoutSameRowList = New List(Of String)
                    Next
                    ''將資料一行一行的加入
                    Dim added_data As String()
                    Dim addedColumnList As New Hashtable
                    Dim data As Hashtable
                    Dim iLine As Integer
                    ' Bottom-up pass that folds a line holding exactly one cell into the line
                    ' above: each cell there whose whole string contains that cell's column name
                    ' gets its text appended, and the single-cell line is dropped. Visiting lines
                    ' bottom-up lets a run of single-cell lines fold step by step into the first
                    ' multi-cell line above. Lines with zero or several cells go to
                    ' addedColumnList.
                    For iLine = karLine To fLine_key + 1 Step -1
                        effective_lines = CType(withoutSameRowHashtable.Item(iLine), List(Of String))
                        If effective_lines.Count = 1 Then
                            current_data = effective_lines(0).ToString.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)
                            ' For the first row line, iLine - 1 is the header line, which has no
                            ' entry, so a single cell there is dropped without being folded.
                            Dim compare_data As List(Of String) = CType(withoutSameRowHashtable.Item(iLine - 1), List(Of String))
                            If compare_data IsNot Nothing Then
                                Dim kk As Integer
                                For kk = 0 To compare_data.Count - 1
                                    Dim s As String = compare_data(kk)
                                    If s.ToString.ToLower.Contains(current_data(0).ToString.ToLower) Then
                                        added_data = CType(withoutSameRowHashtable.Item(iLine - 1), List(Of String))(kk).ToString.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)
                                        compare_data(kk) = added_data(0) + "~:~:~" + added_data(1) + " " + (current_data(1))
                                    End If
                                Next
                            End If
                        Else
                            addedColumnList.Add(iLine, effective_lines)
                        End If
                    Next

                    data = New Hashtable

                    ' Whatever the type, data receives the remaining lines in top-down order,
                    ' keyed by line index, skipping lines left without cells.
                    If DocumentType.Equals("invoice") Then
                        Dim i As Integer
                        For i = fLine_key + 1 To karLine Step 1
                            effective_lines = CType(addedColumnList.Item(i), List(Of String))
                            If effective_lines IsNot Nothing Then
                                If effective_lines.Count <> 0 Then
                                    data.Add(i, effective_lines)
                                End If
                            End If
                        Next
                    ElseIf DocumentType.Equals("order") Then
                        Dim i As Integer
                        For i = fLine_key + 1 To karLine Step 1
                            effective_lines = CType(addedColumnList.Item(i), List(Of String))
                            If effective_lines IsNot Nothing Then
                                If effective_lines.Count <> 0 Then
                                    data.Add(i, effective_lines)
                                End If
                            End If
                        Next
                    End If
                    ' A page adds a table only when it yielded rows; the key is the type name plus
                    ' the table count before adding, giving invoice0, invoice1 and so on across
                    ' pages and across calls that reuse the hashtables.
                    If data.Count <> 0 Then
                        Select Case DocumentType
                            Case "invoice"
                                finishInvoiceInfos.Add("invoice" + finishInvoiceInfos.Count.ToString, data)
                            Case "order"
                                finishOrderInfos.Add("order" + finishOrderInfos.Count.ToString, data)
                        End Select
                    End If

                    ''scond page
                    LineWehavewordsHashtable = New Hashtable
                    ' Clearing the per-page state lets the next page find its own header; karLine
                    ' is reset at the top of the next iteration instead.
                    fLine_key = -1
                    fKeywordsPositionHashTable = New Hashtable
                    data = New Hashtable
                    fWordsList = New List(Of String)
                    mList = New List(Of String)
                Next
                ' Equals is called on the stored value, so each key must be present; only empty
                ' values are filled from the recognized fields, so the first non-empty value seen
                ' is kept.
                If mInfos(("iNumber")).Equals(String.Empty) Then
                    mInfos(("iNumber")) = (procResults.Fields.FindValue("invoice number"))
                End If
                If mInfos(("oNumber")).Equals(String.Empty) Then
                    mInfos(("oNumber")) = (procResults.Fields.FindValue("order number"))
                End If
                If mInfos(("tAmount")).Equals(String.Empty) Then
                    mInfos(("tAmount")) = (procResults.Fields.FindValue("total amount "))
                End If
                ' The report is written only when the caller sets bCompare, and the flag is
                ' cleared afterwards, so a later call writes it again only if the caller sets it
                ' once more.
                If bCompare = True Then
                    Dim sp_words() As String = {"~:~:~"}

                    ' The "ordermatching _" prefix keeps this report from overwriting the
                    ' document's own XML written further down.
                    Dim ss As StreamWriter = New StreamWriter(sBatchPath + "/" + "ordermatching _" + oDoc.DocumentName + ".xml")
                    ''*********************创建xml文件***********************
                    Dim x As New XmlSerializer(GetType(System.String))
                    Dim content As String = vbCrLf
                    content += vbCrLf + "Invoice Number : " + mInfos(("iNumber")).ToString
                    content += vbCrLf + "Order Number : " + mInfos(("oNumber")).ToString
                    content += vbCrLf + "Total Amount : " + mInfos(("tAmount")).ToString + vbCrLf
                    ' RtnInfosList reports rows of its first argument, so swapping the arguments
                    ' gives the order-only rows, and the third call lists invoice rows whose
                    ' article number also occurs among the orders.
                    Dim invoiceDifTO As Hashtable = RtnInfosList(finishInvoiceInfos, finishOrderInfos, False)
                    Dim OrderDifTO As Hashtable = RtnInfosList(finishOrderInfos, finishInvoiceInfos, False)
                    Dim SameHashT As Hashtable = RtnInfosList(finishInvoiceInfos, finishOrderInfos, True)
                    If invoiceDifTO.Count = 0 AndAlso OrderDifTO.Count = 0 Then
                        content += "there is nothing differences." + vbCrLf
                    Else
                        If invoiceDifTO.Count <> 0 Then
                            content += vbCrLf + "Invoice has but Order don't: " + vbCrLf + vbCrLf
                            ' The result tables are keyed 1 to Count without gaps, so indexing by
                            ' i reaches every row.
                            For i = 1 To invoiceDifTO.Count
                                content += i.ToString + vbCrLf
                                Dim difRowLists As New List(Of String)
                                difRowLists = CType(invoiceDifTO.Item(i), List(Of String))
                                ' Cells are grouped by fKeywordsList order: a cell is printed once
                                ' for each keyword its whole string contains, and cells containing
                                ' none, such as aantal, are left out.
                                For Each col_name In fKeywordsList
                                    For Each s In difRowLists
                                        If s.Contains(col_name) Then
                                            content += s.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(0) + "  :  " + s.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(1) + " "
                                            content += vbCrLf
                                        End If
                                    Next
                                Next
                            Next
                        End If
                        If OrderDifTO.Count <> 0 Then
                            content += " " + vbCrLf + "Order has but Invoice don't: " + vbCrLf + vbCrLf
                            For i = 1 To OrderDifTO.Count
                                content += i.ToString + vbCrLf
                                Dim difRowLists As New List(Of String)
                                difRowLists = CType(OrderDifTO.Item(i), List(Of String))
                                For Each col_name In fKeywordsList
                                    For Each s In difRowLists
                                        If s.Contains(col_name) Then
                                            content += s.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(0) + "  :  " + s.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(1) + " "
                                            content += vbCrLf
                                        End If
                                    Next
                                Next
                            Next
                        End If
                        If SameHashT.Count <> 0 Then
                            content += " " + vbCrLf + "the same infos: " + vbCrLf + vbCrLf
                            For i = 1 To SameHashT.Count
                                content += i.ToString + vbCrLf
                                Dim difRowLists As New List(Of String)
                                difRowLists = CType(SameHashT.Item(i), List(Of String))
                                For Each col_name In fKeywordsList
                                    For Each s In difRowLists
                                        If s.Contains(col_name) Then
                                            content += s.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(0) + "  :  " + s.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(1) + " "
                                            content += vbCrLf
                                        End If
                                    Next
                                Next
                            Next
                        End If
                    End If
                    x.Serialize(ss, content)
                    ss.Close()
                    bCompare = False
                End If

            End If

            ' Combines the page image paths of oDoc with the recognized pages of procResults into
            ' one PDF named after the document, using the license key from OcrLibGlobals.
            If CreateIndex Then
                Dim iAryList As New ArrayList
                For Each dPage As PELMEVEL.DocumentLib.DocumentPage In oDoc.DocumentPages
                    iAryList.Add(dPage.ImageFilePath)
                Next
                Dim iEngine As New ImageEngine(g_sLicenseKey)
                iEngine.CreateArchivePDF(iAryList, procResults.DocumentPages, sBatchPath & "/" & oDoc.DocumentName & ".pdf")
                iEngine.Dispose()
            End If

            ' Creates a StreamWriter to write with. Creates a new file. 
            Dim xmlWriter As StreamWriter = New StreamWriter(sBatchPath & "/" & oDoc.DocumentName & ".xml")
            ''*********************创建xml文件***********************
            Dim x1 As New XmlSerializer(GetType(OcrEngineDocProcessingResults))
            x1.Serialize(xmlWriter, procResults)
            xmlWriter.Close()

            ' The CSV step reads back the XML just written, so it must stay after that writer is
            ' closed.
            If sExportType = "CSV" Then
                Dim xmlDS1 As New DataSet
                xmlDS1.ReadXml(sBatchPath & "/" & oDoc.DocumentName & ".xml")
                DataSetToCSV(xmlDS1, sBatchPath & "/" & oDoc.DocumentName & ".xml", sBatchPath & "/" & oDoc.DocumentName & ".csv")
            End If

            ''************************创建完成***********************************
            If IsSharePoint = True Then
                ' OutputPath carries the SharePoint settings as '#'-separated parts; at least five
                ' are needed, and they are passed in the order 0, 1, 4, 2, 3.
                Dim SP_Info() As String = OutputPath.Split("#"c)
                Dim spStuff As New SharePointEngine
                ' Without an archive PDF, the page file is uploaded as .tif when ExportFileType is
                ' 0 and as .pdf otherwise, followed by the XML; with CreateIndex only the PDF is
                ' uploaded.
                If CreateIndex = False Then
                    If ExportFileType = 0 Then
                        spStuff.UploadFile(SP_Info(0), SP_Info(1), SP_Info(4), SP_Info(2), SP_Info(3), sBatchPath + "/" & oDoc.DocumentName & ".tif", Nothing)
                    Else
                        spStuff.UploadFile(SP_Info(0), SP_Info(1), SP_Info(4), SP_Info(2), SP_Info(3), sBatchPath + "/" & oDoc.DocumentName & ".pdf", Nothing)
                    End If
                    spStuff.UploadFile(SP_Info(0), SP_Info(1), SP_Info(4), SP_Info(2), SP_Info(3), sBatchPath + "/" & oDoc.DocumentName & ".xml", Nothing)
                Else
                    spStuff.UploadFile(SP_Info(0), SP_Info(1), SP_Info(4), SP_Info(2), SP_Info(3), sBatchPath + "/" & oDoc.DocumentName & ".pdf", Nothing)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Pairs rows of two sets of page tables by article number, the text of a cell whose string
        ''' contains "artikel". Returns, keyed from 1, the first-set rows whose number matches no
        ''' second-set row, or, with withSameInfo, the first-set rows that do match.
        ''' </summary>
        Private Function RtnInfosList(ByVal finishInvoiceInfos As Hashtable, ByVal finishOrderInfos As Hashtable, ByVal withSameInfo As Boolean) As Hashtable
            Dim sp_words() As String = {"~:~:~"}
            Dim mList As New List(Of String)
            Dim mList2 As New List(Of String)
            Dim InvoiceToOrderHT As New Hashtable
            Dim OrderToInvoiceHT As New Hashtable
            Dim SameHT As New Hashtable
            Dim count_item As Integer = 1
            Dim count_item1 As Integer = 1
            Dim count_item2 As Integer = 1
            mList.Add("artikel")
            Dim iarticelnr As String = String.Empty
            Dim oarticelnr As String = String.Empty
            Dim lastarticelnr As String = String.Empty
            ' For each first-set row, every second-set row is visited. oarticelnr is cleared after
            ' a mismatch so the next row's number is read; after a match it stays set, so the pair
            ' stays equal to the end of the scan.
            For Each iHashtable As Hashtable In finishInvoiceInfos.Values
                For Each iList As List(Of String) In iHashtable.Values
                    For Each oHashtable As Hashtable In finishOrderInfos.Values
                        For Each oList As List(Of String) In oHashtable.Values
                            ' An entry counts when its whole "column~:~:~text" string contains the
                            ' name, so invoice lines give their key through "artikelnr" and order
                            ' lines through "artikel nr.". Keys are compared with case-sensitive
                            ' equality.
                            For Each s1 As String In mList
                                ' When several cells of a row contain "artikel", the last one
                                ' wins, as the loop does not stop at a hit. A cell with no text
                                ' after the separator splits into one part, and the failed index
                                ' leaves the key empty.
                                If iarticelnr.Equals(String.Empty) Then
                                    For Each s2 As String In iList
                                        If s2.Contains(s1) Then
                                            Try
                                                iarticelnr = s2.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(1)
                                            Catch
                                                iarticelnr = String.Empty
                                            End Try
                                        End If
                                    Next
                                End If
                                If oarticelnr.Equals(String.Empty) Then
                                    For Each s3 As String In oList
                                        If s3.Contains(s1) Then
                                            Try
                                                oarticelnr = s3.Split(sp_words, StringSplitOptions.RemoveEmptyEntries)(1)
                                            Catch
                                                oarticelnr = String.Empty
                                            End Try
                                        End If
                                    Next
                                End If
                                If Not iarticelnr.Equals(oarticelnr) Then
                                    oarticelnr = String.Empty
                                Else
                                    ' lastarticelnr stops a matched row from being added again on
                                    ' later second-set rows, and skips a row whose number equals
                                    ' the one added just before.
                                    If Not lastarticelnr.Equals(iarticelnr) Then
                                        SameHT.Add(count_item, iList)
                                        count_item += 1
                                        lastarticelnr = iarticelnr
                                    End If
                                End If
                                mList2 = oList
                            Next
                        Next
                    Next
                    ' A first-set row whose number matched nothing has oarticelnr cleared by its
                    ' last mismatch, so it goes to InvoiceToOrderHT. Keys are read only inside the
                    ' innermost loop, so when the second set has no rows no key is read and no row
                    ' is reported.
                    If Not iarticelnr.Equals(oarticelnr) Then
                        If iarticelnr.Equals(String.Empty) Then
                            OrderToInvoiceHT.Add(count_item2, mList2)
                            count_item2 += 1
                        ElseIf oarticelnr.Equals(String.Empty) Then
                            InvoiceToOrderHT.Add(count_item1, iList)
                            count_item1 += 1
                        End If
                    End If
                    ' Both keys are cleared so the next first-set row's number is read afresh.
                    oarticelnr = String.Empty
                    iarticelnr = String.Empty
                Next
            Next
            If withSameInfo = True Then
                Return SameHT
            Else
                Return InvoiceToOrderHT
            End If
        End Function

        Private Sub DataSetToCSV(ByVal xmlDS As System.Data.DataSet, ByVal p As String, ByVal p_3 As String)
            Throw New Exception("Not Implemented.")
        End Sub

        ''' <summary>
        ''' Reduces recognized text to a number string scaled by PAN and formatted with two
        ''' decimals.
        ''' </summary>
        Private Shared Function OnlyGetNum(ByVal guessNum As String, ByVal PAN As Integer) As String
            Dim rtnnum As String = ""
            For i As Integer = 0 To guessNum.Length - 1
                ' Keeps digits and '.', turns ',' into '.', and drops every other character; for
                ' example "EUR 12,50" becomes "12.50".
                Dim icode As Integer = CType(ASCIIEncoding.ASCII.GetBytes(guessNum)(i), Integer)
                If (icode >= 48 AndAlso icode <= 57) OrElse icode = 46 Then
                    rtnnum = rtnnum & guessNum(i)
                ElseIf icode = 44 Then
                    rtnnum = rtnnum & "."
                End If
            Next
            ' Parsing and ToString follow the current culture. Any exception, such as parsing an
            ' empty string or a Substring on a result shorter than three characters, is swallowed
            ' and the text as it stood at that point is returned.
            Try
                Dim num As Decimal = Convert.ToDecimal(rtnnum)
                num = PAN * num
                rtnnum = num.ToString
                ' Only '.' is looked for: if none sits third or second from the end, a point goes
                ' before the last two characters, reading the value as cents. Example: "1250" with
                ' PAN 1 becomes "12.50", while "25.00" is left alone.
                If Not rtnnum.Substring(rtnnum.Length - 3, 1).Equals(".") AndAlso Not rtnnum.Substring(rtnnum.Length - 2, 1).Equals(".") Then
                    rtnnum = rtnnum.Substring(0, rtnnum.Length - 2) & "." & rtnnum.Substring(rtnnum.Length - 2)
                End If
                ' A leading zero turns every '0' in the text into the letter 'O', so "0.50"
                ' becomes "O.5O".
                If rtnnum.IndexOf("0") = 0 Then
                    rtnnum = rtnnum.Replace("0", "O")
                End If
                ' Replace changes each '.', so every point, not just the leading one, gets an 'O'
                ' before it.
                If rtnnum.IndexOf(".") = 0 Then
                    rtnnum = rtnnum.Replace(".", "O.")
                End If
            Catch

            End Try
            Return rtnnum
        End Function

        ''' <summary>
        ''' Returns the index of the last entry equal to keyword after trimming and lower-casing
        ''' both, or -1 when none matches. In the column loop the names come from fWordsList itself
        ''' and are unique there, so the result is the name's own index.
        ''' </summary>
        Private Shared Function GetPostionInArray(ByVal keyword As String, ByVal fromArray As List(Of String)) As Integer
            Dim iAry() As String = fromArray.ToArray
            Dim k As Integer = -1
            For i As Integer = 0 To iAry.Length - 1
                If keyword.ToLower.Trim.Equals((iAry(i).ToLower.Trim.ToString)) Then
                    k = i
                End If
            Next
            Return k
        End Function
    End Class

End Namespace
