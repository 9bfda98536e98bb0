Imports System.Drawing
Imports PELMEVEL.WebScan.Lib
Imports PELMEVEL.WebScan.TemplateManagement

''' <summary>The template XML round trip and OcrFieldMgr's number and currency checks.</summary>
Public Class RuleTests

    <Fact>
    Public Sub TemplateXmlRoundTripKeepsPropertiesRegionsColumnsAndKeyFields()
        Dim doc As New OcrTemplateDocument()
        doc.TemplateDocumentProperties.Document.Name = "Acme invoice"
        Dim fld As New OcrTemplateFieldRegion()
        fld.RegionLocation.From(New Rectangle(300, 60, 180, 30))
        fld.TemplateRegionProperties.Name = "TotalAmount"
        fld.RegionField.Name = "TotalAmount"
        fld.RegionField.FieldDataType = OcrFieldDataType.Currency
        doc.FieldRegions.Add(fld)
        Dim tbl As New OcrTemplateTableRegion()
        tbl.RegionLocation.From(New Rectangle(40, 200, 480, 200))
        tbl.TemplateRegionProperties.Name = "Lines"
        Dim col As New OcrTemplateColumnRegion(True)
        col.RegionField.Name = "LineAmount"
        col.RegionLocation.From(New Rectangle(400, 210, 100, 180))
        tbl.ColumnRegions.Add(col)
        doc.TableRegions.Add(tbl)
        Dim img As New OcrTemplateImageRegion()
        img.RegionLocation.From(New Rectangle(10, 700, 100, 80))
        img.TemplateRegionProperties.Name = "Logo"
        doc.ImageRegions.Add(img)
        Dim key As New OcrTemplateKeyField()
        key.FieldName = "InvoiceNumber"
        key.FieldPriority = 2
        doc.KeyFields.Add(key)

        Dim back As New OcrTemplateDocument()
        back.LoadTemplateData(doc.Save())

        Assert.Equal("Acme invoice", back.TemplateDocumentProperties.Document.Name)
        Dim f As OcrTemplateFieldRegion = CType(back.FieldRegions(0), OcrTemplateFieldRegion)
        Assert.Equal(New Rectangle(300, 60, 180, 30), f.RegionLocation.GetRegionRectangle())
        Assert.Equal("TotalAmount", f.RegionField.Name)
        Assert.Equal(OcrFieldDataType.Currency, f.RegionField.FieldDataType)
        Dim t As OcrTemplateTableRegion = back.TableRegions(0)
        Assert.Equal("Lines", t.TemplateRegionProperties.Name)
        Dim c As OcrTemplateColumnRegion = CType(t.ColumnRegions(0), OcrTemplateColumnRegion)
        Assert.Equal("LineAmount", c.RegionField.Name)
        Assert.True(c.IsAnchor)
        Assert.Equal(New Rectangle(400, 210, 100, 180), c.RegionLocation.GetRegionRectangle())
        Assert.Equal("Logo", back.ImageRegions(0).TemplateRegionProperties.Name)
        Assert.Equal(2S, back.KeyFields("InvoiceNumber").FieldPriority)
        Assert.Equal(doc.Save(), back.Save())
    End Sub

    <Theory>
    <InlineData("1.234,56 EUR", 100, True)>
    <InlineData("12A4", 75, True)>
    <InlineData("12A4", 76, False)>
    <InlineData("-12", 100, True)>
    <InlineData("1-2", 100, False)>
    <InlineData("EURO", 0, False)>
    <InlineData("1O0", 100, True)>
    Public Sub IsNumericCountsDigitsAgainstThePercentage(ByVal sValue As String, ByVal iPerc As Integer, ByVal bExpected As Boolean)
        Assert.Equal(bExpected, OcrFieldMgr.IsNumeric(sValue, iPerc))
    End Sub

    <Theory>
    <InlineData("12,50 EUR", True)>
    <InlineData("€ 1.234,56", True)>
    <InlineData("12,50%", False)>
    <InlineData("1.5", False)>
    <InlineData("100", False)>
    <InlineData("12A,50", False)>
    Public Sub IsCurrencyNeedsTwoDecimalsAfterASeparator(ByVal sValue As String, ByVal bExpected As Boolean)
        Assert.Equal(bExpected, OcrFieldMgr.IsCurrency(sValue, 100))
    End Sub

    <Fact>
    Public Sub CanvasKeepsTheImageItShowsWhenSetAgain()
        Dim box As New PELMEVEL.WebScan.Lib.Controls.ScrollPictureBox(True)
        Dim img As New Bitmap(60, 40)
        box.Image = img
        box.Image = img
        Assert.Equal(New Size(60, 40), box.Image.Size)
    End Sub

    <Fact>
    Public Sub CanvasZoomsInByClickOneCounterStep()
        Dim box As New PELMEVEL.WebScan.Lib.Controls.ScrollPictureBox(True)
        box.Image = New Bitmap(60, 40)
        box.OnZoomIn(box, EventArgs.Empty)
        Assert.Equal(115, box.CurrentZoomValue)
    End Sub

    <Fact>
    Public Sub TemplatePropertiesKeepTheirDates()
        Dim doc As New OcrTemplateDocument()
        doc.TemplateDocumentProperties.CreateDate = New DateTime(2024, 1, 5, 10, 30, 0)
        doc.TemplateDocumentProperties.LastModifiedDate = New DateTime(2024, 2, 6, 11, 0, 0)
        Dim back As New OcrTemplateDocument()
        back.LoadTemplateData(doc.Save())
        Assert.Equal(New DateTime(2024, 1, 5, 10, 30, 0), back.TemplateDocumentProperties.CreateDate)
        Assert.Equal(New DateTime(2024, 2, 6, 11, 0, 0), back.TemplateDocumentProperties.LastModifiedDate)
    End Sub

    <Fact>
    Public Sub TemplateLoadedAgainHoldsOnlyTheNewRegions()
        Dim doc As New OcrTemplateDocument()
        Dim fld As New OcrTemplateFieldRegion()
        fld.TemplateRegionProperties.Name = "TotalAmount"
        doc.FieldRegions.Add(fld)
        Dim key As New OcrTemplateKeyField()
        key.FieldName = "InvoiceNumber"
        doc.KeyFields.Add(key)
        Dim back As New OcrTemplateDocument()
        back.LoadTemplateData(doc.Save())
        back.LoadTemplateData(doc.Save())
        Assert.Equal(1, back.FieldRegions.Count)
        Assert.Equal(1, back.KeyFields.Count)
    End Sub

    <Fact>
    Public Sub RegionRemoveTakesTheGivenRegionOrOneOfItsName()
        Dim regions As New OcrTemplateFieldRegionCollection()
        Dim first As New OcrTemplateFieldRegion(), second As New OcrTemplateFieldRegion(), other As New OcrTemplateFieldRegion()
        first.TemplateRegionProperties.Name = "Total" : second.TemplateRegionProperties.Name = "Total" : other.TemplateRegionProperties.Name = "Total"
        regions.Add(first)
        regions.Add(second)
        regions.Remove(second)
        Assert.Same(first, regions(0))
        regions.Remove(other)
        Assert.Equal(0, regions.Count)
        Dim tables As New OcrTemplateTableRegionCollection()
        Dim table As New OcrTemplateTableRegion(), otherTable As New OcrTemplateTableRegion()
        table.TemplateRegionProperties.Name = "Lines" : otherTable.TemplateRegionProperties.Name = "Lines"
        tables.Add(table)
        tables.Remove(otherTable)
        Assert.Equal(0, tables.Count)
    End Sub
End Class
