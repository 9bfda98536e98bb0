Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.IO
Imports PELMEVEL.OcrResults
Imports PELMEVEL.TrainerLib
Imports PELMEVEL.Wrapper
Imports Xunit

' Document typing and field search. As the host does it: the candidate document types (select;keywords!not;select)
' answer DocumentUtil's event, the fields of a type ("type.Field=keyword") and their keywords the engine's keyword event.
Public Class DocumentTests

    Private Shared Function NewEngine(ByVal types As String(), ByVal fields As String()) As PELMEVEL.Lib.OcrEngine
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        Dim docTypes As New List(Of DocumentType)
        For Each t As String In types
            Dim p As String() = t.Split("="c)
            docTypes.Add(New DocumentType With {.DocumentTypeId = p(0), .SelectKeywords = p(1).Split("!"c)(0),
                         .NotSelectKeywords = If(p(1).Contains("!"), p(1).Split("!"c)(1), ""), .TemplateXmlFile = ""})
        Next
        AddHandler engine.DocumentUtil.OcrLibDocument,
            Sub(s, e)
                If e.ReadAll Then
                    docTypes.ForEach(Sub(d) e.DocumentTypes.Add(d))
                Else
                    e.DocumentType = docTypes.First(Function(d) d.DocumentTypeId.Equals(e.DocumentType.DocumentTypeId))
                End If
            End Sub
        Dim keywordFields As DataTable = New PELMEVEL.Engine.DocEngine.DB.TKeyword().Tables(0)
        Dim keywords As DataTable = New PELMEVEL.Engine.DocEngine.DB.TSearchKeyword().Tables(0)
        For Each f As String In fields
            Dim sType As String = f.Split("."c)(0), sField As String = f.Split("."c, "="c)(1), sKeyword As String = f.Split("="c)(1)
            Dim r As DataRow = keywordFields.NewRow()
            r("Id") = keywordFields.Rows.Count + 1 : r("SeqNumber") = keywordFields.Rows.Count + 1
            r("DocType") = sType : r("FieldName") = sField : r("IsHaveMultiValue") = False
            keywordFields.Rows.Add(r)
            Dim k As DataRow = keywords.NewRow()
            k("DocType") = sType : k("Language") = "All" : k("FieldName") = sField : k("Format") = sKeyword
            k("Type") = 4 : k("Length") = sKeyword.Length : k("Words") = 1 : k("IsNumeric") = False
            keywords.Rows.Add(k)
        Next
        AddHandler engine.OcrLibSearchKeyword, Sub(s, e)
                                                   e.KeywordDS = keywordFields
                                                   e.SearchKeywordDS = keywords
                                               End Sub
        Return engine
    End Function

    ' The document type of the pages as the image run finds it for the type id asked ("" when none fits), its
    ' DocumentTypeId result field beside.
    Private Shared Function FindType(ByVal engine As PELMEVEL.Lib.OcrEngine, ByVal pages As OcrEngineDocumentPageCollection, ByRef sField As String, Optional ByVal sAsked As String = "") As String
        Dim typeId As Object = sAsked, sTemplate As String = ""
        Dim results As New OcrEngineProcessingResults
        Dim bFound As Boolean = engine.DocumentUtil.FindDocumentTemplate(New PELMEVEL.Engine.OcrLibGlobals(False), pages, typeId, sTemplate, results)
        sField = CType(results.Fields.Find("DocumentTypeId"), OcrEngineResultField).Value
        Return If(bFound, typeId.ToString(), "")
    End Function

    Private Shared Function FieldValue(ByVal results As OcrEngineDocProcessingResults, ByVal sName As String) As String
        Return CType(results.Fields.Find(sName), OcrEngineResultField).Value.Trim()
    End Function

    <Fact>
    Public Sub DocumentImageIsTypedAndItsFieldsFound()
        Dim lines As String() = {"SERVICE CONTRACT", "Contract number C-2024-117", "", "Parties", "Bakkerij De Molen BV",
                                 "Hoofdstraat 12 Utrecht", "", "", "Subject", "Cleaning of the shop floor", "", "", "Signed in Utrecht"}
        Dim sFile As String = DrawPage(Path.Combine(Path.GetTempPath(), "engine-doc-" & Guid.NewGuid().ToString("N") & ".tif"), New Size(1700, 1000), 200,
                                       "DejaVu Sans", 30, New Point(120, 90), 50, lines)
        Dim engine = NewEngine({"invoice=invoice;vat", "contract=contract;parties!invoice"},
                               {"contract.Parties=parties", "contract.Subject=subject"})

        ' The image run stops at the engine's licence check; the same steps follow on the recognised pages.
        Assert.Throws(Of OcrEngineNotInitializedException)(Function() engine.ProcessDocumentPages("", sFile))
        Dim pages = engine.CreateFRDigitalDocument(Defines.OcrTextType.Normal, Defines.DocumentLanguage.English, sFile)
        Dim sField As String = Nothing
        Assert.Equal("contract", FindType(engine, pages, sField))
        Assert.Equal("contract", sField)

        Dim results = engine.ProcessDocument(pages, "contract", sFile, False, False, False, New ArrayList, "", False)
        Dim parties As String() = FieldValue(results, "Parties").Split({vbLf}, StringSplitOptions.None).Select(Function(l) l.Trim()).ToArray()
        Assert.Equal({"Bakkerij De Molen BV", "Hoofdstraat 12 Utrecht"}, parties)
        Assert.Equal("Cleaning of the shop floor", FieldValue(results, "Subject"))
    End Sub

    ' Typing: a not-select keyword rules a type out and the next type in order is taken; every select keyword must be
    ' on some page (on any of them); where none fits, no type and an empty field; with a lone candidate the type id
    ' asked is taken unseen.
    <Fact>
    Public Sub TypingRules()
        Dim engine = NewEngine({"offer=offer!order", "order=order;delivery", "memo=memo"}, {})
        Dim sField As String = Nothing
        Assert.Equal("order", FindType(engine, engine.CreateTxtDocumentCollection("Offer and order" & vbLf & "delivery address"), sField))
        Assert.Equal("order", FindType(engine, engine.CreateTxtDocumentCollection("order" & vbFormFeed & "delivery"), sField))
        Assert.Equal("", FindType(engine, engine.CreateTxtDocumentCollection("order only" & vbLf & "Thank you"), sField))
        Assert.Equal("", sField)
        Dim lone = NewEngine({"memo=memo"}, {})
        Assert.Equal("memo", FindType(lone, lone.CreateTxtDocumentCollection("Quarterly report"), sField, "memo"))
        Assert.Equal("memo", sField)
    End Sub

    ' Typing reads words as OCR gives them: "|" for "l" is forgiven, and a keyword holding the letter n is found as written.
    <Fact>
    Public Sub TypingKeywordsAreFoundAsOcrReadsThem()
        Dim engine = NewEngine({"letter=letter", "loan=loan"}, {})
        Dim sField As String = Nothing
        Assert.Equal("letter", FindType(engine, engine.CreateTxtDocumentCollection("Your |etter of May"), sField))
        Assert.Equal("loan", FindType(engine, engine.CreateTxtDocumentCollection("Loan agreement"), sField))
    End Sub

    ' Field search: the fields are searched in their order, each taking the first block under its keyword; a field
    ' whose keyword stands above the previous field's keyword stays empty; a block ends at a wide vertical gap.
    <Fact>
    Public Sub FieldSearchRules()
        Dim engine = NewEngine({}, {"memo.Recipient=recipient", "memo.Topic=topic", "memo.Sender=sender"})
        Dim pages = engine.CreateTxtDocumentCollection(String.Join(vbLf, {"Sender", "J. de Vries", "", "", "", "Recipient",
                                                       "Board", "Staff", "", "", "", "Topic", "Budget 2025", "", "", "", "Recipient", "Others"}))
        Dim results = engine.ProcessDocument(pages, "memo", "", False, False, False, New ArrayList, "", False)
        Assert.Equal("Board" & vbLf & "Staff", FieldValue(results, "Recipient"))
        Assert.Equal("Budget 2025", FieldValue(results, "Topic"))
        Assert.Equal("", FieldValue(results, "Sender"))
    End Sub

    ' After a document template's fields are added, the empty ones take the words of their zone, line by line; a
    ' field that came with a value keeps it.
    <Fact>
    Public Sub TemplateZonesFillOnlyTheFieldsLeftEmpty()
        Dim engine As New PELMEVEL.Lib.OcrEngine("ANY-KEY", AppDomain.CurrentDomain.BaseDirectory)
        Dim pages = engine.CreateTxtDocumentCollection(String.Join(vbLf, {"Reference R-17", "Parties Jansen BV", "and De Molen"}))
        Dim results As New OcrEngineDocProcessingResults
        Dim fieldMgr As New PELMEVEL.Lib.OcrFieldMgr()
        fieldMgr.AddDocResultField("Reference", 0, OcrEngineResultFieldDataType.dtString, "R-17", New Rectangle(100, 20, 100, 20), False, 0, results)
        fieldMgr.AddDocResultField("Parties", 0, OcrEngineResultFieldDataType.dtString, "", New Rectangle(0, 35, 400, 40), False, 0, results)
        GetType(PELMEVEL.Lib.OcrEngine).GetMethod("FindDocMissingFields", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(engine, New Object() {Defines.DocumentLanguage.Dutch, pages, results})
        Assert.Equal("R-17", CType(results.Fields.Find("Reference"), OcrEngineResultField).Value)
        Assert.Equal("Parties Jansen BV and De Molen", CType(results.Fields.Find("Parties"), OcrEngineResultField).Value.Trim())
    End Sub

End Class
