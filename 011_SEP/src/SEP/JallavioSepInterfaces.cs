namespace SEP {
    using System.Diagnostics;
    using System.Xml.Serialization;
    using System;
    using System.Web.Services.Protocols;
    using System.ComponentModel;
    using System.Web.Services;
    
    
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="JallavioSepInterfacesSoap", Namespace="http://www.tordara-group.com/")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(Invoice[]))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(JallavioContextBase))]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(JallavioLicenseBase))]
    public class JallavioSepInterfaces : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback DummyFunctionOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateAccountOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateAccountOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoicesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoicesAcknowledgeOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendInvoicesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoiceFormatOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendSuppliersMasterDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetDocumentStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDocumentStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetActionOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetExternalReferenceOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendBuyersMasterDataOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendDocumentsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDocumentsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDocumentsAcknowledgeOperationCompleted;
        
        private System.Threading.SendOrPostCallback AuthorizeUserOperationCompleted;
        
        public event DummyFunctionCompletedEventHandler DummyFunctionCompleted;
        
        public event CreateAccountCompletedEventHandler CreateAccountCompleted;
        
        public event UpdateAccountCompletedEventHandler UpdateAccountCompleted;
        
        public event GetInvoicesCompletedEventHandler GetInvoicesCompleted;
        
        public event GetInvoicesAcknowledgeCompletedEventHandler GetInvoicesAcknowledgeCompleted;
        
        public event SendInvoicesCompletedEventHandler SendInvoicesCompleted;
        
        public event GetInvoiceFormatCompletedEventHandler GetInvoiceFormatCompleted;
        
        public event SendSuppliersMasterDataCompletedEventHandler SendSuppliersMasterDataCompleted;
        
        public event SetDocumentStatusCompletedEventHandler SetDocumentStatusCompleted;
        
        public event GetDocumentStatusCompletedEventHandler GetDocumentStatusCompleted;
        
        public event GetActionCompletedEventHandler GetActionCompleted;
        
        public event SetExternalReferenceCompletedEventHandler SetExternalReferenceCompleted;
        
        public event SendBuyersMasterDataCompletedEventHandler SendBuyersMasterDataCompleted;
        
        public event SendDocumentsCompletedEventHandler SendDocumentsCompleted;
        
        public event GetDocumentsCompletedEventHandler GetDocumentsCompleted;
        
        public event GetDocumentsAcknowledgeCompletedEventHandler GetDocumentsAcknowledgeCompleted;
        
        public event AuthorizeUserCompletedEventHandler AuthorizeUserCompleted;
        
        public JallavioSepInterfaces() {
            this.Url = global::SEP.Properties.Settings.Default.SEP_JallavioSepInterfaces;
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/DummyFunction", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public DummyClass DummyFunction(DummyClass dummyClass) {
            object[] results = this.Invoke("DummyFunction", new object[] {
                        dummyClass});
            return ((DummyClass)(results[0]));
        }
        
        public System.IAsyncResult BeginDummyFunction(DummyClass dummyClass, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DummyFunction", new object[] {
                        dummyClass}, callback, asyncState);
        }
        
        public DummyClass EndDummyFunction(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((DummyClass)(results[0]));
        }
        
        public void DummyFunctionAsync(DummyClass dummyClass, object userState) {
            if ((this.DummyFunctionOperationCompleted == null)) {
                this.DummyFunctionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDummyFunctionOperationCompleted);
            }
            this.InvokeAsync("DummyFunction", new object[] {
                        dummyClass}, this.DummyFunctionOperationCompleted, userState);
        }
        
        public void DummyFunctionAsync(DummyClass dummyClass) {
            this.DummyFunctionAsync(dummyClass, null);
        }
        
        private void OnDummyFunctionOperationCompleted(object arg) {
            if ((this.DummyFunctionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DummyFunctionCompleted(this, new DummyFunctionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/CreateAccount", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AccountResponse CreateAccount(AccountRequest request) {
            object[] results = this.Invoke("CreateAccount", new object[] {
                        request});
            return ((AccountResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginCreateAccount(AccountRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("CreateAccount", new object[] {
                        request}, callback, asyncState);
        }
        
        public AccountResponse EndCreateAccount(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((AccountResponse)(results[0]));
        }
        
        public void CreateAccountAsync(AccountRequest request, object userState) {
            if ((this.CreateAccountOperationCompleted == null)) {
                this.CreateAccountOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateAccountOperationCompleted);
            }
            this.InvokeAsync("CreateAccount", new object[] {
                        request}, this.CreateAccountOperationCompleted, userState);
        }
        
        public void CreateAccountAsync(AccountRequest request) {
            this.CreateAccountAsync(request, null);
        }
        
        private void OnCreateAccountOperationCompleted(object arg) {
            if ((this.CreateAccountCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.CreateAccountCompleted(this, new CreateAccountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/UpdateAccount", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AccountResponse UpdateAccount(AccountRequest request) {
            object[] results = this.Invoke("UpdateAccount", new object[] {
                        request});
            return ((AccountResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginUpdateAccount(AccountRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("UpdateAccount", new object[] {
                        request}, callback, asyncState);
        }
        
        public AccountResponse EndUpdateAccount(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((AccountResponse)(results[0]));
        }
        
        public void UpdateAccountAsync(AccountRequest request, object userState) {
            if ((this.UpdateAccountOperationCompleted == null)) {
                this.UpdateAccountOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateAccountOperationCompleted);
            }
            this.InvokeAsync("UpdateAccount", new object[] {
                        request}, this.UpdateAccountOperationCompleted, userState);
        }
        
        public void UpdateAccountAsync(AccountRequest request) {
            this.UpdateAccountAsync(request, null);
        }
        
        private void OnUpdateAccountOperationCompleted(object arg) {
            if ((this.UpdateAccountCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateAccountCompleted(this, new UpdateAccountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetInvoices", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetInvoicesResponse GetInvoices(GetInvoicesRequest request) {
            object[] results = this.Invoke("GetInvoices", new object[] {
                        request});
            return ((GetInvoicesResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetInvoices(GetInvoicesRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetInvoices", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetInvoicesResponse EndGetInvoices(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetInvoicesResponse)(results[0]));
        }
        
        public void GetInvoicesAsync(GetInvoicesRequest request, object userState) {
            if ((this.GetInvoicesOperationCompleted == null)) {
                this.GetInvoicesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoicesOperationCompleted);
            }
            this.InvokeAsync("GetInvoices", new object[] {
                        request}, this.GetInvoicesOperationCompleted, userState);
        }
        
        public void GetInvoicesAsync(GetInvoicesRequest request) {
            this.GetInvoicesAsync(request, null);
        }
        
        private void OnGetInvoicesOperationCompleted(object arg) {
            if ((this.GetInvoicesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoicesCompleted(this, new GetInvoicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetInvoicesAcknowledge", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetInvoicesAcknowledgeResponse GetInvoicesAcknowledge(GetInvoicesAcknowledgeRequest request) {
            object[] results = this.Invoke("GetInvoicesAcknowledge", new object[] {
                        request});
            return ((GetInvoicesAcknowledgeResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetInvoicesAcknowledge(GetInvoicesAcknowledgeRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetInvoicesAcknowledge", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetInvoicesAcknowledgeResponse EndGetInvoicesAcknowledge(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetInvoicesAcknowledgeResponse)(results[0]));
        }
        
        public void GetInvoicesAcknowledgeAsync(GetInvoicesAcknowledgeRequest request, object userState) {
            if ((this.GetInvoicesAcknowledgeOperationCompleted == null)) {
                this.GetInvoicesAcknowledgeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoicesAcknowledgeOperationCompleted);
            }
            this.InvokeAsync("GetInvoicesAcknowledge", new object[] {
                        request}, this.GetInvoicesAcknowledgeOperationCompleted, userState);
        }
        
        public void GetInvoicesAcknowledgeAsync(GetInvoicesAcknowledgeRequest request) {
            this.GetInvoicesAcknowledgeAsync(request, null);
        }
        
        private void OnGetInvoicesAcknowledgeOperationCompleted(object arg) {
            if ((this.GetInvoicesAcknowledgeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoicesAcknowledgeCompleted(this, new GetInvoicesAcknowledgeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/SendInvoices", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SendInvoicesResponse SendInvoices(SendInvoicesRequest request) {
            object[] results = this.Invoke("SendInvoices", new object[] {
                        request});
            return ((SendInvoicesResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSendInvoices(SendInvoicesRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SendInvoices", new object[] {
                        request}, callback, asyncState);
        }
        
        public SendInvoicesResponse EndSendInvoices(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SendInvoicesResponse)(results[0]));
        }
        
        public void SendInvoicesAsync(SendInvoicesRequest request, object userState) {
            if ((this.SendInvoicesOperationCompleted == null)) {
                this.SendInvoicesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendInvoicesOperationCompleted);
            }
            this.InvokeAsync("SendInvoices", new object[] {
                        request}, this.SendInvoicesOperationCompleted, userState);
        }
        
        public void SendInvoicesAsync(SendInvoicesRequest request) {
            this.SendInvoicesAsync(request, null);
        }
        
        private void OnSendInvoicesOperationCompleted(object arg) {
            if ((this.SendInvoicesCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendInvoicesCompleted(this, new SendInvoicesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetInvoiceFormat", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetInvoiceFormatResponse GetInvoiceFormat(GetInvoiceFormatRequest request) {
            object[] results = this.Invoke("GetInvoiceFormat", new object[] {
                        request});
            return ((GetInvoiceFormatResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetInvoiceFormat(GetInvoiceFormatRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetInvoiceFormat", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetInvoiceFormatResponse EndGetInvoiceFormat(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetInvoiceFormatResponse)(results[0]));
        }
        
        public void GetInvoiceFormatAsync(GetInvoiceFormatRequest request, object userState) {
            if ((this.GetInvoiceFormatOperationCompleted == null)) {
                this.GetInvoiceFormatOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoiceFormatOperationCompleted);
            }
            this.InvokeAsync("GetInvoiceFormat", new object[] {
                        request}, this.GetInvoiceFormatOperationCompleted, userState);
        }
        
        public void GetInvoiceFormatAsync(GetInvoiceFormatRequest request) {
            this.GetInvoiceFormatAsync(request, null);
        }
        
        private void OnGetInvoiceFormatOperationCompleted(object arg) {
            if ((this.GetInvoiceFormatCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoiceFormatCompleted(this, new GetInvoiceFormatCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/SendSuppliersMasterData", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SuppliersMasterDataResponse SendSuppliersMasterData(SuppliersMasterDataRequest request) {
            object[] results = this.Invoke("SendSuppliersMasterData", new object[] {
                        request});
            return ((SuppliersMasterDataResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSendSuppliersMasterData(SuppliersMasterDataRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SendSuppliersMasterData", new object[] {
                        request}, callback, asyncState);
        }
        
        public SuppliersMasterDataResponse EndSendSuppliersMasterData(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SuppliersMasterDataResponse)(results[0]));
        }
        
        public void SendSuppliersMasterDataAsync(SuppliersMasterDataRequest request, object userState) {
            if ((this.SendSuppliersMasterDataOperationCompleted == null)) {
                this.SendSuppliersMasterDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendSuppliersMasterDataOperationCompleted);
            }
            this.InvokeAsync("SendSuppliersMasterData", new object[] {
                        request}, this.SendSuppliersMasterDataOperationCompleted, userState);
        }
        
        public void SendSuppliersMasterDataAsync(SuppliersMasterDataRequest request) {
            this.SendSuppliersMasterDataAsync(request, null);
        }
        
        private void OnSendSuppliersMasterDataOperationCompleted(object arg) {
            if ((this.SendSuppliersMasterDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendSuppliersMasterDataCompleted(this, new SendSuppliersMasterDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/SetDocumentStatus", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SetDocumentStatusResponse SetDocumentStatus(SetDocumentStatusRequest request) {
            object[] results = this.Invoke("SetDocumentStatus", new object[] {
                        request});
            return ((SetDocumentStatusResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSetDocumentStatus(SetDocumentStatusRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SetDocumentStatus", new object[] {
                        request}, callback, asyncState);
        }
        
        public SetDocumentStatusResponse EndSetDocumentStatus(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SetDocumentStatusResponse)(results[0]));
        }
        
        public void SetDocumentStatusAsync(SetDocumentStatusRequest request, object userState) {
            if ((this.SetDocumentStatusOperationCompleted == null)) {
                this.SetDocumentStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetDocumentStatusOperationCompleted);
            }
            this.InvokeAsync("SetDocumentStatus", new object[] {
                        request}, this.SetDocumentStatusOperationCompleted, userState);
        }
        
        public void SetDocumentStatusAsync(SetDocumentStatusRequest request) {
            this.SetDocumentStatusAsync(request, null);
        }
        
        private void OnSetDocumentStatusOperationCompleted(object arg) {
            if ((this.SetDocumentStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetDocumentStatusCompleted(this, new SetDocumentStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetDocumentStatus", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDocumentStatusResponse GetDocumentStatus(GetDocumentStatusRequest request) {
            object[] results = this.Invoke("GetDocumentStatus", new object[] {
                        request});
            return ((GetDocumentStatusResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDocumentStatus(GetDocumentStatusRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDocumentStatus", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetDocumentStatusResponse EndGetDocumentStatus(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDocumentStatusResponse)(results[0]));
        }
        
        public void GetDocumentStatusAsync(GetDocumentStatusRequest request, object userState) {
            if ((this.GetDocumentStatusOperationCompleted == null)) {
                this.GetDocumentStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDocumentStatusOperationCompleted);
            }
            this.InvokeAsync("GetDocumentStatus", new object[] {
                        request}, this.GetDocumentStatusOperationCompleted, userState);
        }
        
        public void GetDocumentStatusAsync(GetDocumentStatusRequest request) {
            this.GetDocumentStatusAsync(request, null);
        }
        
        private void OnGetDocumentStatusOperationCompleted(object arg) {
            if ((this.GetDocumentStatusCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDocumentStatusCompleted(this, new GetDocumentStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetAction", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetActionResponse GetAction(GetActionRequest request) {
            object[] results = this.Invoke("GetAction", new object[] {
                        request});
            return ((GetActionResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetAction(GetActionRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetAction", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetActionResponse EndGetAction(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetActionResponse)(results[0]));
        }
        
        public void GetActionAsync(GetActionRequest request, object userState) {
            if ((this.GetActionOperationCompleted == null)) {
                this.GetActionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetActionOperationCompleted);
            }
            this.InvokeAsync("GetAction", new object[] {
                        request}, this.GetActionOperationCompleted, userState);
        }
        
        public void GetActionAsync(GetActionRequest request) {
            this.GetActionAsync(request, null);
        }
        
        private void OnGetActionOperationCompleted(object arg) {
            if ((this.GetActionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetActionCompleted(this, new GetActionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/SetExternalReference", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SetExtRefResponse SetExternalReference(SetExtRefRequest request) {
            object[] results = this.Invoke("SetExternalReference", new object[] {
                        request});
            return ((SetExtRefResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSetExternalReference(SetExtRefRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SetExternalReference", new object[] {
                        request}, callback, asyncState);
        }
        
        public SetExtRefResponse EndSetExternalReference(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SetExtRefResponse)(results[0]));
        }
        
        public void SetExternalReferenceAsync(SetExtRefRequest request, object userState) {
            if ((this.SetExternalReferenceOperationCompleted == null)) {
                this.SetExternalReferenceOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetExternalReferenceOperationCompleted);
            }
            this.InvokeAsync("SetExternalReference", new object[] {
                        request}, this.SetExternalReferenceOperationCompleted, userState);
        }
        
        public void SetExternalReferenceAsync(SetExtRefRequest request) {
            this.SetExternalReferenceAsync(request, null);
        }
        
        private void OnSetExternalReferenceOperationCompleted(object arg) {
            if ((this.SetExternalReferenceCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetExternalReferenceCompleted(this, new SetExternalReferenceCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/SendBuyersMasterData", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public BuyersMasterDataResponse SendBuyersMasterData(BuyersMasterDataRequest request) {
            object[] results = this.Invoke("SendBuyersMasterData", new object[] {
                        request});
            return ((BuyersMasterDataResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSendBuyersMasterData(BuyersMasterDataRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SendBuyersMasterData", new object[] {
                        request}, callback, asyncState);
        }
        
        public BuyersMasterDataResponse EndSendBuyersMasterData(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((BuyersMasterDataResponse)(results[0]));
        }
        
        public void SendBuyersMasterDataAsync(BuyersMasterDataRequest request, object userState) {
            if ((this.SendBuyersMasterDataOperationCompleted == null)) {
                this.SendBuyersMasterDataOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendBuyersMasterDataOperationCompleted);
            }
            this.InvokeAsync("SendBuyersMasterData", new object[] {
                        request}, this.SendBuyersMasterDataOperationCompleted, userState);
        }
        
        public void SendBuyersMasterDataAsync(BuyersMasterDataRequest request) {
            this.SendBuyersMasterDataAsync(request, null);
        }
        
        private void OnSendBuyersMasterDataOperationCompleted(object arg) {
            if ((this.SendBuyersMasterDataCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendBuyersMasterDataCompleted(this, new SendBuyersMasterDataCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/SendDocuments", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SendDocumentsResponse SendDocuments(SendDocumentsRequest request) {
            object[] results = this.Invoke("SendDocuments", new object[] {
                        request});
            return ((SendDocumentsResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSendDocuments(SendDocumentsRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SendDocuments", new object[] {
                        request}, callback, asyncState);
        }
        
        public SendDocumentsResponse EndSendDocuments(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SendDocumentsResponse)(results[0]));
        }
        
        public void SendDocumentsAsync(SendDocumentsRequest request, object userState) {
            if ((this.SendDocumentsOperationCompleted == null)) {
                this.SendDocumentsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendDocumentsOperationCompleted);
            }
            this.InvokeAsync("SendDocuments", new object[] {
                        request}, this.SendDocumentsOperationCompleted, userState);
        }
        
        public void SendDocumentsAsync(SendDocumentsRequest request) {
            this.SendDocumentsAsync(request, null);
        }
        
        private void OnSendDocumentsOperationCompleted(object arg) {
            if ((this.SendDocumentsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendDocumentsCompleted(this, new SendDocumentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetDocuments", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDocumentsResponse GetDocuments(GetDocumentsRequest request) {
            object[] results = this.Invoke("GetDocuments", new object[] {
                        request});
            return ((GetDocumentsResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDocuments(GetDocumentsRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDocuments", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetDocumentsResponse EndGetDocuments(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDocumentsResponse)(results[0]));
        }
        
        public void GetDocumentsAsync(GetDocumentsRequest request, object userState) {
            if ((this.GetDocumentsOperationCompleted == null)) {
                this.GetDocumentsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDocumentsOperationCompleted);
            }
            this.InvokeAsync("GetDocuments", new object[] {
                        request}, this.GetDocumentsOperationCompleted, userState);
        }
        
        public void GetDocumentsAsync(GetDocumentsRequest request) {
            this.GetDocumentsAsync(request, null);
        }
        
        private void OnGetDocumentsOperationCompleted(object arg) {
            if ((this.GetDocumentsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDocumentsCompleted(this, new GetDocumentsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/GetDocumentsAcknowledge", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDocumentsAcknowledgeResponse GetDocumentsAcknowledge(GetDocumentsAcknowledgeRequest request) {
            object[] results = this.Invoke("GetDocumentsAcknowledge", new object[] {
                        request});
            return ((GetDocumentsAcknowledgeResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDocumentsAcknowledge(GetDocumentsAcknowledgeRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDocumentsAcknowledge", new object[] {
                        request}, callback, asyncState);
        }
        
        public GetDocumentsAcknowledgeResponse EndGetDocumentsAcknowledge(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDocumentsAcknowledgeResponse)(results[0]));
        }
        
        public void GetDocumentsAcknowledgeAsync(GetDocumentsAcknowledgeRequest request, object userState) {
            if ((this.GetDocumentsAcknowledgeOperationCompleted == null)) {
                this.GetDocumentsAcknowledgeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDocumentsAcknowledgeOperationCompleted);
            }
            this.InvokeAsync("GetDocumentsAcknowledge", new object[] {
                        request}, this.GetDocumentsAcknowledgeOperationCompleted, userState);
        }
        
        public void GetDocumentsAcknowledgeAsync(GetDocumentsAcknowledgeRequest request) {
            this.GetDocumentsAcknowledgeAsync(request, null);
        }
        
        private void OnGetDocumentsAcknowledgeOperationCompleted(object arg) {
            if ((this.GetDocumentsAcknowledgeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDocumentsAcknowledgeCompleted(this, new GetDocumentsAcknowledgeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.tordara-group.com/AuthorizeUser", RequestNamespace="http://www.tordara-group.com/", ResponseNamespace="http://www.tordara-group.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public AuthorizeUserResponse AuthorizeUser(AuthorizeUserRequest request) {
            object[] results = this.Invoke("AuthorizeUser", new object[] {
                        request});
            return ((AuthorizeUserResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginAuthorizeUser(AuthorizeUserRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("AuthorizeUser", new object[] {
                        request}, callback, asyncState);
        }
        
        public AuthorizeUserResponse EndAuthorizeUser(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((AuthorizeUserResponse)(results[0]));
        }
        
        public void AuthorizeUserAsync(AuthorizeUserRequest request, object userState) {
            if ((this.AuthorizeUserOperationCompleted == null)) {
                this.AuthorizeUserOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAuthorizeUserOperationCompleted);
            }
            this.InvokeAsync("AuthorizeUser", new object[] {
                        request}, this.AuthorizeUserOperationCompleted, userState);
        }
        
        public void AuthorizeUserAsync(AuthorizeUserRequest request) {
            this.AuthorizeUserAsync(request, null);
        }
        
        private void OnAuthorizeUserOperationCompleted(object arg) {
            if ((this.AuthorizeUserCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AuthorizeUserCompleted(this, new AuthorizeUserCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
    }
}
