Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports Xunit

' SharePoint upload and download against the SharePoint stand-in on loopback.
Public Class SharePointTests

    ''' <summary>
    ''' Uploads and downloads files with SharePointEngine against Stubs.SharePointServer on a
    ''' loopback port, and checks the stored path, the metadata and the downloaded content. Each
    ''' test first asks the system for a free port by binding a listener to port 0, then stops that
    ''' listener, and the stub server listens on the port it got.
    ''' </summary>
    <Fact>
    Public Sub UploadWithMetadataThenDownload()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim iPort As Integer = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim sRoot As String = "http://127.0.0.1:" & iPort
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(sDir, "down"))
        Dim sFile As String = Path.Combine(sDir, "invoice-0117.txt")
        File.WriteAllText(sFile, "scanned invoice")

        Using server As New Stubs.SharePointServer(sRoot & "/")
            server.Start()
            Dim sp As New PELMEVEL.Engine.SharePoint.SharePointEngine()
            Dim meta As New PELMEVEL.Engine.SharePoint.MetaDataCollection()
            meta.Add(New PELMEVEL.Engine.SharePoint.MetaData With {.FieldName = "ID", .FieldValue = "1"})
            meta.Add(New PELMEVEL.Engine.SharePoint.MetaData With {.FieldName = "Supplier", .FieldValue = "Bakkerij De Molen"})

            ' A return value of 0 means success.
            Assert.Equal(0, sp.UploadFile(sRoot & "/sites", "acme", "Invoices", "user", "pwd", sFile, meta))
            Dim item = Assert.Single(server.Items)
            ' The stored path joins the site path, the site, the library and the file name.
            Assert.Equal("sites/acme/Invoices/invoice-0117.txt", item.Path)
            Assert.Equal("Bakkerij De Molen", item.Fields("Supplier"))

            ' The file is requested in upper case and still found, and it is saved under the
            ' requested name.
            Assert.True(sp.DownloadFile(sRoot, "acme", "Invoices", "", "user", "pwd", Path.Combine(sDir, "down"), "INVOICE-0117.txt"))
            Assert.Equal("scanned invoice", File.ReadAllText(Path.Combine(sDir, "down", "INVOICE-0117.txt")))

            ' Without the ID field first the metadata is not written, the file still is.
            meta.Item(0).FieldName = "Title"
            ' With the first field no longer named ID, the new Supplier value must not be stored.
            meta.Item(1).FieldValue = "Other"
            ' The upload still returns 0 and replaces the same single item instead of adding one.
            Assert.Equal(0, sp.UploadFile(sRoot & "/sites", "acme", "Invoices", "user", "pwd", sFile, meta))
            Assert.Equal("Bakkerij De Molen", Assert.Single(server.Items).Fields("Supplier"))
        End Using
    End Sub

    <Fact>
    Public Sub UploadIntoSubfolderAndDownloadOverALongerFile()
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        Dim sRoot As String = "http://127.0.0.1:" & CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim sDir As String = Path.Combine(Path.GetTempPath(), "engine-tests-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(sDir, "down"))
        Dim sFile As String = Path.Combine(sDir, "invoice-0118.txt")
        File.WriteAllText(sFile, "scanned invoice")
        ' A longer file already sits at the download target.
        File.WriteAllText(Path.Combine(sDir, "down", "invoice-0118.txt"), "an older and longer scanned invoice")

        Using server As New Stubs.SharePointServer(sRoot & "/")
            server.Start()
            Dim sp As New PELMEVEL.Engine.SharePoint.SharePointEngine()
            ' This overload takes a subfolder, and Nothing metadata is accepted.
            Assert.Equal(0, sp.UploadFile(sRoot & "/sites", "acme", "Invoices", "2024", "user", "pwd", sFile, Nothing))
            Assert.Equal("sites/acme/Invoices/2024/invoice-0118.txt", Assert.Single(server.Items).Path)

            Assert.True(sp.DownloadFile(sRoot, "acme", "Invoices", "", "user", "pwd", Path.Combine(sDir, "down"), "invoice-0118.txt"))
            ' The content matches exactly, so no tail of the longer old file is left behind.
            Assert.Equal("scanned invoice", File.ReadAllText(Path.Combine(sDir, "down", "invoice-0118.txt")))
        End Using
    End Sub

End Class
