Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>006's template trainer (Host verb engtrain): TemplatePanel beside the canvas, a field and a table marked,
''' the template saved and its group and document added to the catalogue.</summary>
Public Class TemplateTrainerTests

    <Fact>
    Public Sub MarkedFieldAndTableAreSavedInTemplateAndCatalogue()
        Dim dir = Path.Combine(Path.GetTempPath(), "ui-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim image = Path.Combine(dir, "invoice.png"), template = Path.Combine(dir, "acme.xml")
        Using bmp As New Bitmap(800, 600), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.DrawString("INVOICE 2024-117", New Font(FontFamily.GenericSansSerif, 20), Brushes.Black, 300, 60)
            bmp.Save(image, Imaging.ImageFormat.Png)
        End Using
        Dim output = HostRun.Run("engtrain", """" & image & """", "invoice", """" & template & """", "0")
        Assert.Contains("field marked: Invoice number {X=300,Y=60,Width=180,Height=30}", output)
        Assert.Contains("message: FailedToCoordinates", output)   ' the reference points need the engine, whose licence check refuses
        Assert.Contains("panel: Templates(invoice(acme)); Fields(Invoice number) Tables(Lines(Article no.)) Images", output)
        Assert.Contains("fields InvoiceNumber Text {X=300,Y=60,Width=180,Height=30}; tables Lines {X=40,Y=200,Width=480,Height=200} columns ArticleNumber Text {X=400,Y=210,Width=100,Height=180}", output)
        Dim catalogue As New Xml.XmlDocument()
        catalogue.Load(Path.Combine(dir, "catalogue.xml"))
        Assert.Equal(template, catalogue.SelectSingleNode("ocrtemplate/group[name='invoice']/documents/document[name='acme']/templatefile").InnerText)
    End Sub

    ' The reference points cannot be calculated (the engine's licence check refuses): the document panel says so too.
    <Fact>
    Public Sub FailedReferencePointsAreReported()
        Dim dir = Path.Combine(Path.GetTempPath(), "ui-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim image = Path.Combine(dir, "page.png")
        Using bmp As New Bitmap(800, 600)
            bmp.Save(image, Imaging.ImageFormat.Png)
        End Using
        Dim output = HostRun.Run("engtrain", """" & image & """", "document", """" & Path.Combine(dir, "t.xml") & """", "0")
        Assert.Contains("message: FailedToCoordinates", output)
    End Sub

    <Fact>
    Public Sub ColumnMarkedPastTheTableEdgesEndsInsideTheTable()
        ' The table and column as the canvas's Add column makes them: a selection running past the table's right and bottom.
        Dim table As New PELMEVEL.Lib.Drawing.DrawingTable With {.Area = New Rectangle(40, 200, 480, 200)}
        Dim column As New PELMEVEL.Lib.Drawing.DrawingColumn(table) With {.Area = New Rectangle(450, 210, 100, 250)}
        table.Columns.Add(column)
        Assert.Equal(New Rectangle(450, 210, 69, 189), column.Area)
    End Sub

    ' The catalogue holds the group as "Invoice" and the template's name has an apostrophe: the document goes into that group.
    <Fact>
    Public Sub TemplateIsCataloguedInAGroupOfOtherCaseUnderANameWithAnApostrophe()
        Dim dir = Path.Combine(Path.GetTempPath(), "ui-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim image = Path.Combine(dir, "invoice.png"), template = Path.Combine(dir, "o'brien.xml"), catalogue = Path.Combine(dir, "catalogue.xml")
        Using bmp As New Bitmap(800, 600), g = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            bmp.Save(image, Imaging.ImageFormat.Png)
        End Using
        File.WriteAllText(catalogue, "<ocrtemplate><group><name>Invoice</name><id>invoice</id><dossier /><documents /></group></ocrtemplate>")
        Dim output = HostRun.Run("engtrain", """" & image & """", "invoice", """" & template & """", "0")
        Assert.Contains("catalogue " & catalogue & ": Invoice / o'brien: template " & template, output)
    End Sub

End Class
