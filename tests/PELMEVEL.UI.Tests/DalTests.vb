Imports System.IO
Imports System.Web
Imports PELMEVEL.DAL
Imports Xunit

''' <summary>The per-request connections of the web cruds: one connection per request and configuration key.</summary>
Public Class DalTests

    ''' <summary>
    ''' Sets a fresh HttpContext as the current one, with an empty Items collection, so each call
    ''' stands for a new request.
    ''' </summary>
    Private Shared Sub NewRequest()
        HttpContext.Current = New HttpContext(New HttpRequest("", "http://127.0.0.1/", ""), New HttpResponse(New StringWriter()))
    End Sub

    <Fact>
    Public Sub WebCrudKeepsOneConnectionPerRequest()
        Dim crud As New SqlWebCrud("Server=127.0.0.1;Database=x", "db")
        Try
            NewRequest()
            Dim first = crud.Connection
            Assert.Same(first, crud.Connection)
            ' The connection is cached in the request's Items under the key given to the
            ' constructor, so a new request finds none and gets a new one.
            Assert.Same(first, HttpContext.Current.Items("db"))
            NewRequest()
            Assert.NotSame(first, crud.Connection)
        Finally
            HttpContext.Current = Nothing
        End Try
    End Sub

End Class
