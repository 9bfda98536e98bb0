Imports System.Web.Services
Imports System.Web.Services.Protocols
Imports System.Xml

Namespace Engine.SPListsServices
    ''' <summary>Client of the SharePoint Lists web service (Lists.asmx): the calls the engine makes.</summary>
    <WebServiceBinding(Name:="ListsSoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")> _
    Public Class Lists
        Inherits SoapHttpClientProtocol

        ''' <summary>
        ''' The endpoint comes from the engine setting PELMEVEL_Engine_SPListsServices_Lists when
        ''' the client is built; setting Url afterwards redirects only this instance.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Url = My.Settings.PELMEVEL_Engine_SPListsServices_Lists
        End Sub

        <SoapDocumentMethod("http://schemas.microsoft.com/sharepoint/soap/GetList", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetList(ByVal listName As String) As XmlNode
            ' Invoke is synchronous and finds the client method by the name it is given, so the
            ' text must equal this method's name; the parameter array must follow the signature's
            ' order, and a SOAP fault comes back as a SoapException.
            Dim results() As Object = Me.Invoke("GetList", New Object() {listName})
            ' Slot 0 of the array Invoke returns is the call's return value, here the XML node of
            ' the response.
            Return CType(results(0), XmlNode)
        End Function

        <SoapDocumentMethod("http://schemas.microsoft.com/sharepoint/soap/GetListItems", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function GetListItems(ByVal listName As String, ByVal viewName As String, ByVal query As XmlNode, ByVal viewFields As XmlNode, ByVal rowLimit As String, ByVal queryOptions As XmlNode, ByVal webID As String) As XmlNode
            ' Seven values in signature order: swapping query and viewFields, both XmlNode, would
            ' still compile but send each under the other's element name.
            Dim results() As Object = Me.Invoke("GetListItems", New Object() {listName, viewName, query, viewFields, rowLimit, queryOptions, webID})
            Return CType(results(0), XmlNode)
        End Function

        <SoapDocumentMethod("http://schemas.microsoft.com/sharepoint/soap/UpdateListItems", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=SoapParameterStyle.Wrapped)> _
        Public Function UpdateListItems(ByVal listName As String, ByVal updates As XmlNode) As XmlNode
            ' As with GetList, a mistyped method name in the Invoke text fails only at run time,
            ' never at compile time.
            Dim results() As Object = Me.Invoke("UpdateListItems", New Object() {listName, updates})
            Return CType(results(0), XmlNode)
        End Function
    End Class
End Namespace
