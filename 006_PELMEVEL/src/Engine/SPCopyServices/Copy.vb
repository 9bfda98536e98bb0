' Client proxy for the SharePoint Copy SOAP web service with three operations: CopyIntoItemsLocal,
' CopyIntoItems and GetItem. Each operation is available as a blocking call through Invoke and as
' an event-based asynchronous call through InvokeAsync. The asynchronous path keeps one
' SendOrPostCallback per operation, and that callback wraps the InvokeCompletedEventArgs into an
' operation-specific args object and raises the matching Completed event. The constructor takes
' its endpoint from application settings. The shadowed Url and UseDefaultCredentials properties
' share the useDefaultCredentialsSetExplicitly flag, so default credentials switched on
' automatically for a local endpoint are switched off again when Url moves elsewhere, unless the
' caller chose them.
Namespace Engine.SPCopyServices

    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.1434"), _
     System.Diagnostics.DebuggerStepThroughAttribute(), _
     System.ComponentModel.DesignerCategoryAttribute("code"), _
     System.Web.Services.WebServiceBindingAttribute(Name:="CopySoap", [Namespace]:="http://schemas.microsoft.com/sharepoint/soap/")> _
    Public Class Copy
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol

        ''' <summary>
        ''' Completion callbacks are created on the first asynchronous call of each operation and
        ''' reused afterwards, so repeated calls do not allocate a new delegate.
        ''' </summary>
        Private CopyIntoItemsLocalOperationCompleted As System.Threading.SendOrPostCallback

        Private CopyIntoItemsOperationCompleted As System.Threading.SendOrPostCallback

        Private GetItemOperationCompleted As System.Threading.SendOrPostCallback

        ''' <summary>
        ''' True once the caller has assigned UseDefaultCredentials, or when the constructor's
        ''' endpoint is not local; while it is False the Url setter may turn default credentials
        ''' off.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean

        Public Sub New()
            MyBase.New()
            Me.Url = My.Settings.SharePointTest_SPCopyServices_CDDABrokerService
            ' A local endpoint gets default credentials with the flag left False, marking them as
            ' automatic; a non-local endpoint sets the flag True, so later Url changes never touch
            ' the credentials.
            If (Me.IsLocalFileSystemWebService(Me.Url) = True) Then
                Me.UseDefaultCredentials = True
                Me.useDefaultCredentialsSetExplicitly = False
            Else
                Me.useDefaultCredentialsSetExplicitly = True
            End If
        End Sub

        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set(ByVal value As String)
                ' Resets credentials only on a move from a local to a non-local endpoint while
                ' they are still automatic. Example: constructed with a local Url,
                ' UseDefaultCredentials is True and the flag False, so assigning a non-local Url
                ' turns it False. Had the caller set UseDefaultCredentials first, the flag would
                ' be True and the value would be kept.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = True) _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = False)) _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = False)) Then
                    MyBase.UseDefaultCredentials = False
                End If
                MyBase.Url = value
            End Set
        End Property

        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set(ByVal value As Boolean)
                MyBase.UseDefaultCredentials = value
                ' Any explicit assignment, even False, pins the value against the automatic reset
                ' in the Url setter.
                Me.useDefaultCredentialsSetExplicitly = True
            End Set
        End Property

        Public Event CopyIntoItemsLocalCompleted As CopyIntoItemsLocalCompletedEventHandler

        Public Event CopyIntoItemsCompleted As CopyIntoItemsCompletedEventHandler

        Public Event GetItemCompleted As GetItemCompletedEventHandler

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/CopyIntoItemsLocal", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyIntoItemsLocal(ByVal SourceUrl As String, ByVal DestinationUrls() As String, <System.Runtime.InteropServices.OutAttribute()> ByRef Results() As CopyResult) As UInteger
            ' Invoke returns the wrapped response parts in order: the UInteger return value at
            ' index 0 and the out parameter Results at index 1.
            Dim invokeResults() As Object = Me.Invoke("CopyIntoItemsLocal", New Object() {SourceUrl, DestinationUrls})
            Results = CType(invokeResults(1), CopyResult())
            Return CType(invokeResults(0), UInteger)
        End Function

        Public Overloads Sub CopyIntoItemsLocalAsync(ByVal SourceUrl As String, ByVal DestinationUrls() As String)
            Me.CopyIntoItemsLocalAsync(SourceUrl, DestinationUrls, Nothing)
        End Sub

        Public Overloads Sub CopyIntoItemsLocalAsync(ByVal SourceUrl As String, ByVal DestinationUrls() As String, ByVal userState As Object)
            If (Me.CopyIntoItemsLocalOperationCompleted Is Nothing) Then
                Me.CopyIntoItemsLocalOperationCompleted = AddressOf Me.OnCopyIntoItemsLocalOperationCompleted
            End If
            ' The userState passed here identifies the call for CancelAsync and is echoed back in
            ' the completed event's args.
            Me.InvokeAsync("CopyIntoItemsLocal", New Object() {SourceUrl, DestinationUrls}, Me.CopyIntoItemsLocalOperationCompleted, userState)
        End Sub

        Private Sub OnCopyIntoItemsLocalOperationCompleted(ByVal arg As Object)
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            ' Results, Error, Cancelled and UserState are passed through unchanged, so a failed
            ' call reaches handlers through Error rather than as an exception thrown here.
            RaiseEvent CopyIntoItemsLocalCompleted(Me, New CopyIntoItemsLocalCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/CopyIntoItems", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function CopyIntoItems(ByVal SourceUrl As String, ByVal DestinationUrls() As String, ByVal Fields() As FieldInformation, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary")> ByVal Stream() As Byte, <System.Runtime.InteropServices.OutAttribute()> ByRef Results() As CopyResult) As UInteger
            ' The Stream bytes travel base64-encoded, as the XmlElement attribute on the parameter
            ' declares, together with the field metadata for the new items.
            Dim invokeResults() As Object = Me.Invoke("CopyIntoItems", New Object() {SourceUrl, DestinationUrls, Fields, Stream})
            Results = CType(invokeResults(1), CopyResult())
            Return CType(invokeResults(0), UInteger)
        End Function

        Public Overloads Sub CopyIntoItemsAsync(ByVal SourceUrl As String, ByVal DestinationUrls() As String, ByVal Fields() As FieldInformation, ByVal Stream() As Byte)
            Me.CopyIntoItemsAsync(SourceUrl, DestinationUrls, Fields, Stream, Nothing)
        End Sub

        Public Overloads Sub CopyIntoItemsAsync(ByVal SourceUrl As String, ByVal DestinationUrls() As String, ByVal Fields() As FieldInformation, ByVal Stream() As Byte, ByVal userState As Object)
            If (Me.CopyIntoItemsOperationCompleted Is Nothing) Then
                Me.CopyIntoItemsOperationCompleted = AddressOf Me.OnCopyIntoItemsOperationCompleted
            End If
            Me.InvokeAsync("CopyIntoItems", New Object() {SourceUrl, DestinationUrls, Fields, Stream}, Me.CopyIntoItemsOperationCompleted, userState)
        End Sub

        Private Sub OnCopyIntoItemsOperationCompleted(ByVal arg As Object)
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent CopyIntoItemsCompleted(Me, New CopyIntoItemsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End Sub

        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://schemas.microsoft.com/sharepoint/soap/GetItem", RequestNamespace:="http://schemas.microsoft.com/sharepoint/soap/", ResponseNamespace:="http://schemas.microsoft.com/sharepoint/soap/", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)> _
        Public Function GetItem(ByVal Url As String, <System.Runtime.InteropServices.OutAttribute()> ByRef Fields() As FieldInformation, <System.Xml.Serialization.XmlElementAttribute(DataType:="base64Binary"), System.Runtime.InteropServices.OutAttribute()> ByRef Stream() As Byte) As UInteger
            ' Only the Url is sent; the response carries the return value at index 0, Fields at
            ' index 1 and the file bytes at index 2.
            Dim invokeResults() As Object = Me.Invoke("GetItem", New Object() {Url})
            Fields = CType(invokeResults(1), FieldInformation())
            Stream = CType(invokeResults(2), Byte())
            Return CType(invokeResults(0), UInteger)
        End Function

        Public Overloads Sub GetItemAsync(ByVal Url As String)
            Me.GetItemAsync(Url, Nothing)
        End Sub

        Public Overloads Sub GetItemAsync(ByVal Url As String, ByVal userState As Object)
            If (Me.GetItemOperationCompleted Is Nothing) Then
                Me.GetItemOperationCompleted = AddressOf Me.OnGetItemOperationCompleted
            End If
            Me.InvokeAsync("GetItem", New Object() {Url}, Me.GetItemOperationCompleted, userState)
        End Sub

        Private Sub OnGetItemOperationCompleted(ByVal arg As Object)
            Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg, System.Web.Services.Protocols.InvokeCompletedEventArgs)
            RaiseEvent GetItemCompleted(Me, New GetItemCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
        End Sub

        ''' <summary>
        ''' Forwards to the base class, cancelling a pending asynchronous call started with the same
        ''' userState.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub

        ''' <summary>
        ''' Null or empty input returns False without parsing. Any other string goes through
        ''' System.Uri, which throws UriFormatException for a relative or malformed address, and
        ''' yields True only when the port is 1024 or above and the host comparison matches.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal checkUrl As String) As Boolean
            If ((checkUrl Is Nothing) OrElse (checkUrl = String.Empty)) Then
                Return False
            End If
            Dim wsUri As System.Uri = New System.Uri(checkUrl)
            If ((wsUri.Port >= 1024) AndAlso (String.Compare(wsUri.Host, "", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return True
            End If
            Return False
        End Function
    End Class
End Namespace
