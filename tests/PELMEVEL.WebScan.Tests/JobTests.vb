Imports System.Diagnostics
Imports System.Drawing

' Pictures go through libgdiplus in this process, which is not made for several threads: one test at a time.
<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' One test per WebScan job, each running its Host verb (mono Host.exe VERB ...) as the program does.
''' </summary>
Public Class JobTests
    Implements IDisposable
    Private ReadOnly m_sDir As String = Path.Combine(Path.GetTempPath(), "webscan-tests-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(m_sDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(m_sDir, True)
    End Sub

    Private Function RunVerb(ParamArray args As String()) As String
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Host.exe") & """ " & String.Join(" ", Array.ConvertAll(args, Function(a) """" & a & """")))
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        If String.IsNullOrEmpty(Environment.GetEnvironmentVariable("DISPLAY")) Then psi.EnvironmentVariables("DISPLAY") = ":99"
        Using p As Process = Process.Start(psi)
            Dim tOut = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(120000) Then p.Kill()
            p.WaitForExit()
            Dim sOut As String = tOut.Result
            Assert.True(p.ExitCode = 0, "exit code " & p.ExitCode & ": " & sOut)
            Return sOut
        End Using
    End Function

    ''' <summary>A page with a text line and a boxed area, 600x800 with alpha (what the canvas and viewer rotate on Mono).</summary>
    Private Function MakePage(ByVal sName As String, ByVal sText As String) As String
        Dim sFile As String = Path.Combine(m_sDir, sName)
        Using bmp As New Bitmap(600, 800, Imaging.PixelFormat.Format32bppArgb), g As Graphics = Graphics.FromImage(bmp)
            g.Clear(Color.White)
            g.DrawString(sText, New Font(FontFamily.GenericSansSerif, 20), Brushes.Black, 50, 50)
            g.DrawRectangle(Pens.Black, 40, 200, 480, 200)
            bmp.Save(sFile, Imaging.ImageFormat.Png)
        End Using
        Return sFile
    End Function

    <Fact>
    Public Sub WebViewerShowsTiffPagesWithFieldRectangles()
        Dim sTiff As String = Path.Combine(m_sDir, "doc.tif")
        Process.Start("convert", """" & MakePage("p1.png", "Page one") & """ """ & MakePage("p2.png", "Page two") & """ -type TrueColorAlpha """ & sTiff & """").WaitForExit()
        Dim sOut As String = RunVerb("webview", sTiff, "InvoiceNumber-{X=40,Y=50,Width=200,Height=40}|0;Total-{X=300,Y=600,Width=150,Height=40}|0;Page2-{X=40,Y=40,Width=300,Height=60}|1")
        Assert.Contains("load: True, pages 2, page size {Width=600, Height=800}, zoom 20%, rectangles 2", sOut)
        Assert.Contains("next page: True, page size {Width=600, Height=800}, zoom 20%, rectangles 1", sOut)
        Assert.Contains("previous page: True, page size {Width=600, Height=800}, zoom 20%, rectangles 2", sOut)
        Assert.Contains("page 2: False", sOut)
        Assert.Contains("zoom in: page size {Width=600, Height=800}, zoom 30%", sOut)
        Assert.Contains("zoom rect: page size {Width=600, Height=800}, zoom 85%", sOut)
        Assert.Contains("fit screen: page size {Width=600, Height=800}, zoom 100%", sOut)
        Assert.Contains("rotate 90: True, page size {Width=800, Height=600}", sOut)
        Assert.Contains("rotate 45: False", sOut)
    End Sub

    <Fact>
    Public Sub TrainingCanvasMarksFieldAndTableWithColumn()
        Dim sXml As String = Path.Combine(m_sDir, "t.xml")
        Dim sOut As String = RunVerb("webtrain", MakePage("page.png", "Page one"), "invoice", sXml)
        Assert.Contains("menu: Add table | Add field TotalAmount", sOut)
        Assert.Contains("add field: TotalAmount {X=300,Y=60,Width=180,Height=30}", sOut)
        Assert.Contains("save table: {X=40,Y=200,Width=480,Height=200}, columns LineAmount {X=400,Y=210,Width=100,Height=180}", sOut)
        Assert.Contains("fields 1, tables 1", sOut)
        Assert.True(File.Exists(sXml))
    End Sub

    <Fact>
    Public Sub TrainingCanvasDeletesAMarkedField()
        Dim sXml As String = Path.Combine(m_sDir, "t.xml")
        Dim sOut As String = RunVerb("webtrain", MakePage("page.png", "Page one"), "invoice", sXml)
        Assert.Contains("add field: InvoiceNumber {X=50,Y=110,Width=200,Height=30}", sOut)
        Assert.Contains("menu on InvoiceNumber: Delete ""InvoiceNumber"" from template" & Environment.NewLine, sOut)
        Assert.Contains("delete field: InvoiceNumber, rectangle removed: True, fields 1", sOut)
        Dim sSaved As String = File.ReadAllText(sXml)
        Assert.Contains("TotalAmount", sSaved)
        Assert.DoesNotContain("InvoiceNumber", sSaved)
    End Sub

    <Fact>
    Public Sub TrainedTemplateSavedLoadsBackEqual()
        Dim sXml As String = Path.Combine(m_sDir, "t.xml")
        RunVerb("webtrain", MakePage("page.png", "Page one"), "document", sXml)
        Dim sOut As String = RunVerb("templatecheck", sXml)
        Assert.Contains("loaded: fields Total {X=300,Y=60,Width=180,Height=30}; tables Lines {X=40,Y=200,Width=480,Height=200} columns Amount Currency", sOut)
        Assert.Contains("saved and loaded back: equal", sOut)
    End Sub

    <Fact>
    Public Sub CatalogueReportsDocumentWithMissingFile()
        Dim sXml As String = Path.Combine(m_sDir, "catalogue.xml")
        File.WriteAllText(sXml, "<groups><group><name>Suppliers</name><id>1</id><documents>" &
            "<document><name>Acme</name><id>10</id><image>acme.png</image><templatefile>acme.xml</templatefile></document>" &
            "<document><name>Beta</name><id>11</id><image>beta.png</image><templatefile></templatefile></document>" &
            "</documents></group><group><name>Letters</name><id>2</id><documents /></group></groups>")
        Dim sOut As String = RunVerb("catalogue", sXml)
        Assert.Contains("Suppliers (1) / Acme: template acme.xml, image acme.png" & Environment.NewLine, sOut)
        Assert.Contains("Suppliers (1) / Beta: template , image beta.png  MISSING FILE", sOut)
        Assert.Contains("groups 2, missing documents 1", sOut)
    End Sub

    <Fact>
    Public Sub CatalogueAddsAndDeletesGroupsAndSaves()
        Dim sXml As String = Path.Combine(m_sDir, "catalogue.xml")
        File.WriteAllText(sXml, "<groups><group><name>Suppliers</name><id>1</id><documents>" &
            "<document><name>Acme</name><id>10</id><image>acme.png</image><templatefile>acme.xml</templatefile></document>" &
            "</documents></group><group><name>Letters</name><id>2</id><documents /></group></groups>")
        Dim sOut As String = RunVerb("catalogue", sXml, "add=Banks,3,Fortis,30,fortis.png,fortis.xml", "delete=letters")
        Assert.Contains("delete group letters: deleted", sOut)
        Assert.Contains("groups 2, missing documents 0", sOut)
        Dim xml As New System.Xml.XmlDocument()
        xml.Load(sXml)
        Assert.Equal("Suppliers|Banks", String.Join("|", xml.SelectNodes("/groups/group/name").Cast(Of System.Xml.XmlNode)().Select(Function(n) n.InnerText)))
        Dim doc = xml.SelectSingleNode("/groups/group[id='3']/documents/document")
        Assert.Equal("Fortis|30|fortis.png|fortis.xml", String.Join("|", doc.ChildNodes.Cast(Of System.Xml.XmlNode)().Select(Function(n) n.InnerText)))
    End Sub

    <Fact>
    Public Sub TrainerFieldListsForInvoicesAndDocuments()
        Dim sOut As String = RunVerb("trainerfields", "invoice")
        Assert.Contains("field definitions loaded: True", sOut)
        Assert.Contains("field InvoiceDate ""Invoice date"" DateTime InvoiceHeader.invoice_date", sOut)
        Assert.Contains("column LineAmount ""Line amount"" Currency InvoiceLines.line_amount anchor", sOut)
        Assert.Contains("fields 31, columns 7", sOut)
        sOut = RunVerb("trainerfields", "document")
        Assert.Contains("field InvoiceDate ""Date"" DateTime DocumentHeader.invoice_date", sOut)
        Assert.Contains("fields 9, columns 5", sOut)
    End Sub

    <Fact>
    Public Sub TemplateCheckKeepsKeyFieldRectangles()
        Dim sXml As String = Path.Combine(m_sDir, "key.xml")
        File.WriteAllText(sXml, "<ocrtemplate><templatekeyfields><templatekeyfield><fieldname>InvoiceNumber</fieldname><fieldpriority>1</fieldpriority><fieldline>0</fieldline>" &
            "<templaterectangle><x>10</x><y>20</y><w>30</w><h>40</h></templaterectangle><recognizedrectangle><x>11</x><y>21</y><w>31</w><h>41</h></recognizedrectangle>" &
            "</templatekeyfield></templatekeyfields></ocrtemplate>")
        Assert.Contains("saved and loaded back: equal", RunVerb("templatecheck", sXml))
    End Sub
End Class
