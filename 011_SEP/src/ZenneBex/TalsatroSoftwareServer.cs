using System.Diagnostics;
using System.Web.Services;
using System.ComponentModel;
using System.Web.Services.Protocols;
using System;
using System.Xml.Serialization;

namespace ZenneBex {
    [System.CodeDom.Compiler.GeneratedCodeAttribute("wsdl", "2.0.50727.3038")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name = "TalsatroSoftwareServerSoap", Namespace = "http://www.talsatro.com/TalsatroSoftwareServer")]
    [System.Xml.Serialization.XmlIncludeAttribute(typeof(BaseResponse))]
    public class TalsatroSoftwareServer : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback DummyFuncOperationCompleted;
        
        private System.Threading.SendOrPostCallback CloseDossierBatchOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFileChunkOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateGetFileChunkOperationCompleted;
        
        private System.Threading.SendOrPostCallback InitializeDossierOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteDossierOperationCompleted;
        
        private System.Threading.SendOrPostCallback InitializeGuidOperationCompleted;
        
        private System.Threading.SendOrPostCallback OpenDossierBatchOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendFileChunkOperationCompleted;
        

        private System.Threading.SendOrPostCallback SetDossierCheckOutStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetActivateProscanOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierProscanOperationCompleted;
        
        private System.Threading.SendOrPostCallback SetDossierProscanOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendScannedImageOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetScannedImageOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteScannedImageOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetCountBatchesOperationCompleted;
        

        private System.Threading.SendOrPostCallback GetDossierListOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierCheckOutStatusOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierCurrentVersionOperationCompleted;

        private System.Threading.SendOrPostCallback WriteToSSSLogOperationCompleted;

        private DummyFuncCompletedEventHandler DummyFuncCompletedEvent;
        private CloseDossierBatchCompletedEventHandler CloseDossierBatchCompletedEvent;
        private GetDossierStatusCompletedEventHandler GetDossierStatusCompletedEvent;

        private GetFileChunkCompletedEventHandler GetFileChunkCompletedEvent;
        private UpdateGetFileChunkCompletedEventHandler UpdateGetFileChunkCompletedEvent;
        private InitializeDossierCompletedEventHandler InitializeDossierCompletedEvent;
        private DeleteDossierCompletedEventHandler DeleteDossierCompletedEvent;
        private InitializeGuidCompletedEventHandler InitializeGuidCompletedEvent;
        private OpenDossierBatchCompletedEventHandler OpenDossierBatchCompletedEvent;
        private SendFileChunkCompletedEventHandler SendFileChunkCompletedEvent;

        private SetDossierCheckOutStatusCompletedEventHandler SetDossierCheckOutStatusCompletedEvent;
        private GetActivateProscanCompletedEventHandler GetActivateProscanCompletedEvent;
        
        private GetDossierProscanCompletedEventHandler GetDossierProscanCompletedEvent;
        
        private SetDossierProscanCompletedEventHandler SetDossierProscanCompletedEvent;

        private SendScannedImageCompletedEventHandler SendScannedImageCompletedEvent;

        private GetScannedImageCompletedEventHandler GetScannedImageCompletedEvent;
        
        private DeleteScannedImageCompletedEventHandler DeleteScannedImageCompletedEvent;
        
        private GetCountBatchesCompletedEventHandler GetCountBatchesCompletedEvent;

        private GetDossierListCompletedEventHandler GetDossierListCompletedEvent;
        
        private GetDossierCheckOutStatusCompletedEventHandler GetDossierCheckOutStatusCompletedEvent;
        
        private GetDossierCurrentVersionCompletedEventHandler GetDossierCurrentVersionCompletedEvent;

        private WriteToSSSLogCompletedEventHandler WriteToSSSLogCompletedEvent;
        
        public event DummyFuncCompletedEventHandler DummyFuncCompleted {
            add {
                this.DummyFuncCompletedEvent = ((DummyFuncCompletedEventHandler)(System.Delegate.Combine(this.DummyFuncCompletedEvent, value)));
            }
            remove {
                this.DummyFuncCompletedEvent = ((DummyFuncCompletedEventHandler)(System.Delegate.Remove(this.DummyFuncCompletedEvent, value)));
            }
        }
        
        public event CloseDossierBatchCompletedEventHandler CloseDossierBatchCompleted
        {
            add
            {
                this.CloseDossierBatchCompletedEvent = ((CloseDossierBatchCompletedEventHandler)(System.Delegate.Combine(this.CloseDossierBatchCompletedEvent, value)));
            }
            remove
            {
                this.CloseDossierBatchCompletedEvent = ((CloseDossierBatchCompletedEventHandler)(System.Delegate.Remove(this.CloseDossierBatchCompletedEvent, value)));
            }
        }
        
        public event GetDossierStatusCompletedEventHandler GetDossierStatusCompleted {
            add {
                this.GetDossierStatusCompletedEvent = ((GetDossierStatusCompletedEventHandler)(System.Delegate.Combine(this.GetDossierStatusCompletedEvent, value)));
            }
            remove {
                this.GetDossierStatusCompletedEvent = ((GetDossierStatusCompletedEventHandler)(System.Delegate.Remove(this.GetDossierStatusCompletedEvent, value)));
            }
        }

        
        public event GetFileChunkCompletedEventHandler GetFileChunkCompleted {
            add {
                this.GetFileChunkCompletedEvent = ((GetFileChunkCompletedEventHandler)(System.Delegate.Combine(this.GetFileChunkCompletedEvent, value)));
            }
            remove {
                this.GetFileChunkCompletedEvent = ((GetFileChunkCompletedEventHandler)(System.Delegate.Remove(this.GetFileChunkCompletedEvent, value)));
            }
        }

        public event UpdateGetFileChunkCompletedEventHandler UpdateGetFileChunkCompleted
        {
            add
            {
                this.UpdateGetFileChunkCompletedEvent = ((UpdateGetFileChunkCompletedEventHandler)(System.Delegate.Combine(this.UpdateGetFileChunkCompletedEvent, value)));
            }
            remove
            {
                this.UpdateGetFileChunkCompletedEvent = ((UpdateGetFileChunkCompletedEventHandler)(System.Delegate.Remove(this.UpdateGetFileChunkCompletedEvent, value)));
            }
        }

        public event InitializeDossierCompletedEventHandler InitializeDossierCompleted {
            add {
                this.InitializeDossierCompletedEvent = ((InitializeDossierCompletedEventHandler)(System.Delegate.Combine(this.InitializeDossierCompletedEvent, value)));
            }
            remove {
                this.InitializeDossierCompletedEvent = ((InitializeDossierCompletedEventHandler)(System.Delegate.Remove(this.InitializeDossierCompletedEvent, value)));
            }
        }

        public event DeleteDossierCompletedEventHandler DeleteDossierCompleted {
            add {
                this.DeleteDossierCompletedEvent = ((DeleteDossierCompletedEventHandler)(System.Delegate.Combine(this.DeleteDossierCompletedEvent, value)));
            }
            remove {
                this.DeleteDossierCompletedEvent = ((DeleteDossierCompletedEventHandler)(System.Delegate.Remove(this.DeleteDossierCompletedEvent, value)));
            }
        }

        public event InitializeGuidCompletedEventHandler InitializeGuidCompleted {
            add {
                this.InitializeGuidCompletedEvent = ((InitializeGuidCompletedEventHandler)(System.Delegate.Combine(this.InitializeGuidCompletedEvent, value)));
            }
            remove {
                this.InitializeGuidCompletedEvent = ((InitializeGuidCompletedEventHandler)(System.Delegate.Remove(this.InitializeGuidCompletedEvent, value)));
            }
        }

        public event OpenDossierBatchCompletedEventHandler OpenDossierBatchCompleted {
            add {
                this.OpenDossierBatchCompletedEvent = ((OpenDossierBatchCompletedEventHandler)(System.Delegate.Combine(this.OpenDossierBatchCompletedEvent, value)));
            }
            remove {
                this.OpenDossierBatchCompletedEvent = ((OpenDossierBatchCompletedEventHandler)(System.Delegate.Remove(this.OpenDossierBatchCompletedEvent, value)));
            }
        }

        public event SendFileChunkCompletedEventHandler SendFileChunkCompleted
        {
            add
            {
                this.SendFileChunkCompletedEvent = ((SendFileChunkCompletedEventHandler)(System.Delegate.Combine(this.SendFileChunkCompletedEvent, value)));
            }
            remove
            {
                this.SendFileChunkCompletedEvent = ((SendFileChunkCompletedEventHandler)(System.Delegate.Remove(this.SendFileChunkCompletedEvent, value)));
            }
        }
        

        
        public event SetDossierCheckOutStatusCompletedEventHandler SetDossierCheckOutStatusCompleted {
            add {
                this.SetDossierCheckOutStatusCompletedEvent = ((SetDossierCheckOutStatusCompletedEventHandler)(System.Delegate.Combine(this.SetDossierCheckOutStatusCompletedEvent, value)));
            }
            remove {
                this.SetDossierCheckOutStatusCompletedEvent = ((SetDossierCheckOutStatusCompletedEventHandler)(System.Delegate.Remove(this.SetDossierCheckOutStatusCompletedEvent, value)));
            }
        }
        
        public event GetActivateProscanCompletedEventHandler GetActivateProscanCompleted {
            add {
                this.GetActivateProscanCompletedEvent = ((GetActivateProscanCompletedEventHandler)(System.Delegate.Combine(this.GetActivateProscanCompletedEvent, value)));
            }
            remove {
                this.GetActivateProscanCompletedEvent = ((GetActivateProscanCompletedEventHandler)(System.Delegate.Remove(this.GetActivateProscanCompletedEvent, value)));
            }
        }
        
        public event GetDossierProscanCompletedEventHandler GetDossierProscanCompleted {
            add {
                this.GetDossierProscanCompletedEvent = ((GetDossierProscanCompletedEventHandler)(System.Delegate.Combine(this.GetDossierProscanCompletedEvent, value)));
            }
            remove {
                this.GetDossierProscanCompletedEvent = ((GetDossierProscanCompletedEventHandler)(System.Delegate.Remove(this.GetDossierProscanCompletedEvent, value)));
            }
        }
        
        public event SetDossierProscanCompletedEventHandler SetDossierProscanCompleted {
            add {
                this.SetDossierProscanCompletedEvent = ((SetDossierProscanCompletedEventHandler)(System.Delegate.Combine(this.SetDossierProscanCompletedEvent, value)));
            }
            remove {
                this.SetDossierProscanCompletedEvent = ((SetDossierProscanCompletedEventHandler)(System.Delegate.Remove(this.SetDossierProscanCompletedEvent, value)));
            }
        }
        
        public event SendScannedImageCompletedEventHandler SendScannedImageCompleted {
            add {
                this.SendScannedImageCompletedEvent = ((SendScannedImageCompletedEventHandler)(System.Delegate.Combine(this.SendScannedImageCompletedEvent, value)));
            }
            remove {
                this.SendScannedImageCompletedEvent = ((SendScannedImageCompletedEventHandler)(System.Delegate.Remove(this.SendScannedImageCompletedEvent, value)));
            }
        }
        
        public event GetScannedImageCompletedEventHandler GetScannedImageCompleted {
            add {
                this.GetScannedImageCompletedEvent = ((GetScannedImageCompletedEventHandler)(System.Delegate.Combine(this.GetScannedImageCompletedEvent, value)));
            }
            remove {
                this.GetScannedImageCompletedEvent = ((GetScannedImageCompletedEventHandler)(System.Delegate.Remove(this.GetScannedImageCompletedEvent, value)));
            }
        }
        
        public event DeleteScannedImageCompletedEventHandler DeleteScannedImageCompleted {
            add {
                this.DeleteScannedImageCompletedEvent = ((DeleteScannedImageCompletedEventHandler)(System.Delegate.Combine(this.DeleteScannedImageCompletedEvent, value)));
            }
            remove {
                this.DeleteScannedImageCompletedEvent = ((DeleteScannedImageCompletedEventHandler)(System.Delegate.Remove(this.DeleteScannedImageCompletedEvent, value)));
            }
        }
        
        public event GetCountBatchesCompletedEventHandler GetCountBatchesCompleted {
            add {
                this.GetCountBatchesCompletedEvent = ((GetCountBatchesCompletedEventHandler)(System.Delegate.Combine(this.GetCountBatchesCompletedEvent, value)));
            }
            remove {
                this.GetCountBatchesCompletedEvent = ((GetCountBatchesCompletedEventHandler)(System.Delegate.Remove(this.GetCountBatchesCompletedEvent, value)));
            }
        }

        
        public event GetDossierListCompletedEventHandler GetDossierListCompleted {
            add {
                this.GetDossierListCompletedEvent = ((GetDossierListCompletedEventHandler)(System.Delegate.Combine(this.GetDossierListCompletedEvent, value)));
            }
            remove {
                this.GetDossierListCompletedEvent = ((GetDossierListCompletedEventHandler)(System.Delegate.Remove(this.GetDossierListCompletedEvent, value)));
            }
        }
        
        public event GetDossierCheckOutStatusCompletedEventHandler GetDossierCheckOutStatusCompleted {
            add {
                this.GetDossierCheckOutStatusCompletedEvent = ((GetDossierCheckOutStatusCompletedEventHandler)(System.Delegate.Combine(this.GetDossierCheckOutStatusCompletedEvent, value)));
            }
            remove {
                this.GetDossierCheckOutStatusCompletedEvent = ((GetDossierCheckOutStatusCompletedEventHandler)(System.Delegate.Remove(this.GetDossierCheckOutStatusCompletedEvent, value)));
            }
        }
        
        public event GetDossierCurrentVersionCompletedEventHandler GetDossierCurrentVersionCompleted {
            add {
                this.GetDossierCurrentVersionCompletedEvent = ((GetDossierCurrentVersionCompletedEventHandler)(System.Delegate.Combine(this.GetDossierCurrentVersionCompletedEvent, value)));
            }
            remove {
                this.GetDossierCurrentVersionCompletedEvent = ((GetDossierCurrentVersionCompletedEventHandler)(System.Delegate.Remove(this.GetDossierCurrentVersionCompletedEvent, value)));
            }
        }

        public event WriteToSSSLogCompletedEventHandler WriteToSSSLogCompleted
        {
            add
            {
                this.WriteToSSSLogCompletedEvent = ((WriteToSSSLogCompletedEventHandler) (System.Delegate.Combine(this.WriteToSSSLogCompletedEvent, value)));
            }
            remove
            {
                this.WriteToSSSLogCompletedEvent = ((WriteToSSSLogCompletedEventHandler) (System.Delegate.Remove(this.WriteToSSSLogCompletedEvent, value)));
            }
        }
        
        public TalsatroSoftwareServer() {
            this.Url = global::SEP.Properties.Settings.Default.ZenneBex_TalsatroSoftwareServer;
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/DummyFunc", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public void DummyFunc(DossierItem Item, BaseRequest request) {
            object[] results = this.Invoke("DummyFunc", new object[] {
                        Item,
                        request});
        }
        
        public System.IAsyncResult BeginDummyFunc(DossierItem Item, BaseRequest request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DummyFunc", new object[] {
                        Item,
                        request}, callback, asyncState);
        }
        
        public void EndDummyFunc(System.IAsyncResult asyncResult) {
            this.EndInvoke(asyncResult);
        }
        
        public void DummyFuncAsync(DossierItem Item, BaseRequest request, object userState) {
            if ((this.DummyFuncOperationCompleted == null)) {
                this.DummyFuncOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDummyFuncOperationCompleted);
            }
            this.InvokeAsync("DummyFunc", new object[] {
                        Item,
                        request}, this.DummyFuncOperationCompleted, userState);
        }
        
        public void DummyFuncAsync(DossierItem Item, BaseRequest request) {
            this.DummyFuncAsync(Item, request, null);
        }
        
        private void OnDummyFuncOperationCompleted(object arg) {
            if ((this.DummyFuncCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DummyFuncCompletedEvent(this, new System.ComponentModel.AsyncCompletedEventArgs(invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/CloseDossierBatch", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public CloseDossierBatchResponse CloseDossierBatch(CloseDossierBatchRequest Request) {
            object[] results = this.Invoke("CloseDossierBatch", new object[] {
                        Request});
            return ((CloseDossierBatchResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginCloseDossierBatch(CloseDossierBatchRequest Request, System.AsyncCallback callback, object asyncState)
        {
            return this.BeginInvoke("CloseDossierBatch", new object[] {
                        Request}, callback, asyncState);
        }
        
        public CloseDossierBatchResponse EndCloseDossierBatch(System.IAsyncResult asyncResult)
        {
            object[] results = this.EndInvoke(asyncResult);
            return ((CloseDossierBatchResponse)(results[0]));
        }
        
        public void CloseDossierBatchAsync(CloseDossierBatchRequest Request, object userState)
        {
            if ((this.CloseDossierBatchOperationCompleted == null))
            {
                this.CloseDossierBatchOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCloseDossierBatchOperationCompleted);
            }
            this.InvokeAsync("CloseDossierBatch", new object[] {
                        Request}, this.CloseDossierBatchOperationCompleted, userState);
        }
        
        public void CloseDossierBatchAsync(CloseDossierBatchRequest Request)
        {
            this.CloseDossierBatchAsync(Request, null);
        }
        
        private void OnCloseDossierBatchOperationCompleted(object arg)
        {
            if ((this.CloseDossierBatchCompletedEvent != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs) (arg));
                this.CloseDossierBatchCompletedEvent(this, new CloseDossierBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetDossierStatus", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDossierStatusResponse GetDossierStatus(GetDossierStatusRequest Request) {
            object[] results = this.Invoke("GetDossierStatus", new object[] {
                        Request});
            return ((GetDossierStatusResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDossierStatus(GetDossierStatusRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDossierStatus", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetDossierStatusResponse EndGetDossierStatus(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDossierStatusResponse)(results[0]));
        }
        
        public void GetDossierStatusAsync(GetDossierStatusRequest Request, object userState) {
            if ((this.GetDossierStatusOperationCompleted == null)) {
                this.GetDossierStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierStatusOperationCompleted);
            }
            this.InvokeAsync("GetDossierStatus", new object[] {
                        Request}, this.GetDossierStatusOperationCompleted, userState);
        }
        
        public void GetDossierStatusAsync(GetDossierStatusRequest Request) {
            this.GetDossierStatusAsync(Request, null);
        }
        
        private void OnGetDossierStatusOperationCompleted(object arg) {
            if ((this.GetDossierStatusCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierStatusCompletedEvent(this, new GetDossierStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetFileChunk", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetFileChunkResponse GetFileChunk(GetFileChunkRequest Request) {
            object[] results = this.Invoke("GetFileChunk", new object[] {
                        Request});
            return ((GetFileChunkResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetFileChunk(GetFileChunkRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetFileChunk", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetFileChunkResponse EndGetFileChunk(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetFileChunkResponse)(results[0]));
        }
        
        public void GetFileChunkAsync(GetFileChunkRequest Request, object userState) {
            if ((this.GetFileChunkOperationCompleted == null)) {
                this.GetFileChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFileChunkOperationCompleted);
            }
            this.InvokeAsync("GetFileChunk", new object[] {
                        Request}, this.GetFileChunkOperationCompleted, userState);
        }
        
        public void GetFileChunkAsync(GetFileChunkRequest Request) {
            this.GetFileChunkAsync(Request, null);
        }
        
        private void OnGetFileChunkOperationCompleted(object arg) {
            if ((this.GetFileChunkCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFileChunkCompletedEvent(this, new GetFileChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/UpdateGetFileChunk", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public UpdateGetFileChunkResponse UpdateGetFileChunk(UpdateGetFileChunkRequest Request) {
            object[] results = this.Invoke("UpdateGetFileChunk", new object[] {
                        Request});
            return ((UpdateGetFileChunkResponse)(results[0]));
        }

        public System.IAsyncResult BeginUpdateGetFileChunk(UpdateGetFileChunkRequest Request, System.AsyncCallback callback, object asyncState)
        {
            return this.BeginInvoke("UpdateGetFileChunk", new object[] {
                        Request}, callback, asyncState);
        }

        public UpdateGetFileChunkResponse EndUpdateGetFileChunk(System.IAsyncResult asyncResult)
        {
            object[] results = this.EndInvoke(asyncResult);
            return ((UpdateGetFileChunkResponse)(results[0]));
        }

        public void UpdateGetFileChunkAsync(UpdateGetFileChunkRequest Request, object userState)
        {
            if ((this.UpdateGetFileChunkOperationCompleted == null))
            {
                this.UpdateGetFileChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateGetFileChunkOperationCompleted);
            }
            this.InvokeAsync("UpdateGetFileChunk", new object[] {
                        Request}, this.UpdateGetFileChunkOperationCompleted, userState);
        }

        public void UpdateGetFileChunkAsync(UpdateGetFileChunkRequest Request)
        {
            this.UpdateGetFileChunkAsync(Request, null);
        }

        private void OnUpdateGetFileChunkOperationCompleted(object arg)
        {
            if ((this.UpdateGetFileChunkCompletedEvent != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateGetFileChunkCompletedEvent(this, new UpdateGetFileChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/InitializeDossier", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public InitializeDossierResponse InitializeDossier(InitializeDossierRequest Request) {
            object[] results = this.Invoke("InitializeDossier", new object[] {
                        Request});
            return ((InitializeDossierResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginInitializeDossier(InitializeDossierRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InitializeDossier", new object[] {
                        Request}, callback, asyncState);
        }
        
        public InitializeDossierResponse EndInitializeDossier(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((InitializeDossierResponse)(results[0]));
        }
        
        public void InitializeDossierAsync(InitializeDossierRequest Request, object userState) {
            if ((this.InitializeDossierOperationCompleted == null)) {
                this.InitializeDossierOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInitializeDossierOperationCompleted);
            }
            this.InvokeAsync("InitializeDossier", new object[] {
                        Request}, this.InitializeDossierOperationCompleted, userState);
        }
        
        public void InitializeDossierAsync(InitializeDossierRequest Request) {
            this.InitializeDossierAsync(Request, null);
        }
        
        private void OnInitializeDossierOperationCompleted(object arg) {
            if ((this.InitializeDossierCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InitializeDossierCompletedEvent(this, new InitializeDossierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/DeleteDossier", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public DeleteDossierResponse DeleteDossier(DeleteDossierRequest Request) {
            object[] results = this.Invoke("DeleteDossier", new object[] {
                        Request});
            return ((DeleteDossierResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginDeleteDossier(DeleteDossierRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DeleteDossier", new object[] {
                        Request}, callback, asyncState);
        }
        
        public DeleteDossierResponse EndDeleteDossier(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((DeleteDossierResponse)(results[0]));
        }
        
        public void DeleteDossierAsync(DeleteDossierRequest Request, object userState) {
            if ((this.DeleteDossierOperationCompleted == null)) {
                this.DeleteDossierOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteDossierOperationCompleted);
            }
            this.InvokeAsync("DeleteDossier", new object[] {
                        Request}, this.DeleteDossierOperationCompleted, userState);
        }
        
        public void DeleteDossierAsync(DeleteDossierRequest Request) {
            this.DeleteDossierAsync(Request, null);
        }
        
        private void OnDeleteDossierOperationCompleted(object arg) {
            if ((this.DeleteDossierCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteDossierCompletedEvent(this, new DeleteDossierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/InitializeGuid", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetGuidResponse InitializeGuid(GetGuidRequest Request) {
            object[] results = this.Invoke("InitializeGuid", new object[] {
                        Request});
            return ((GetGuidResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginInitializeGuid(GetGuidRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("InitializeGuid", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetGuidResponse EndInitializeGuid(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetGuidResponse)(results[0]));
        }
        
        public void InitializeGuidAsync(GetGuidRequest Request, object userState) {
            if ((this.InitializeGuidOperationCompleted == null)) {
                this.InitializeGuidOperationCompleted = new System.Threading.SendOrPostCallback(this.OnInitializeGuidOperationCompleted);
            }
            this.InvokeAsync("InitializeGuid", new object[] {
                        Request}, this.InitializeGuidOperationCompleted, userState);
        }
        
        public void InitializeGuidAsync(GetGuidRequest Request) {
            this.InitializeGuidAsync(Request, null);
        }
        
        private void OnInitializeGuidOperationCompleted(object arg) {
            if ((this.InitializeGuidCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.InitializeGuidCompletedEvent(this, new InitializeGuidCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/OpenDossierBatch", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public OpenDossierBatchResponse OpenDossierBatch(OpenDossierBatchRequest Request) {
            object[] results = this.Invoke("OpenDossierBatch", new object[] {
                        Request});
            return ((OpenDossierBatchResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginOpenDossierBatch(OpenDossierBatchRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("OpenDossierBatch", new object[] {
                        Request}, callback, asyncState);
        }
        
        public OpenDossierBatchResponse EndOpenDossierBatch(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((OpenDossierBatchResponse)(results[0]));
        }
        
        public void OpenDossierBatchAsync(OpenDossierBatchRequest Request, object userState) {
            if ((this.OpenDossierBatchOperationCompleted == null)) {
                this.OpenDossierBatchOperationCompleted = new System.Threading.SendOrPostCallback(this.OnOpenDossierBatchOperationCompleted);
            }
            this.InvokeAsync("OpenDossierBatch", new object[] {
                        Request}, this.OpenDossierBatchOperationCompleted, userState);
        }
        
        public void OpenDossierBatchAsync(OpenDossierBatchRequest Request) {
            this.OpenDossierBatchAsync(Request, null);
        }
        
        private void OnOpenDossierBatchOperationCompleted(object arg) {
            if ((this.OpenDossierBatchCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.OpenDossierBatchCompletedEvent(this, new OpenDossierBatchCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/SendFileChunk", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SendFileChunkResponse SendFileChunk(SendFileChunkRequest Request) {
            object[] results = this.Invoke("SendFileChunk", new object[] {
                        Request});
            return ((SendFileChunkResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSendFileChunk(SendFileChunkRequest Request, System.AsyncCallback callback, object asyncState)
        {
            return this.BeginInvoke("SendFileChunk", new object[] {
                        Request}, callback, asyncState);
        }
        
        public SendFileChunkResponse EndSendFileChunk(System.IAsyncResult asyncResult)
        {
            object[] results = this.EndInvoke(asyncResult);
            return ((SendFileChunkResponse)(results[0]));
        }
        
        public void SendFileChunkAsync(SendFileChunkRequest Request, object userState)
        {
            if ((this.SendFileChunkOperationCompleted == null))
            {
                this.SendFileChunkOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendFileChunkOperationCompleted);
            }
            this.InvokeAsync("SendFileChunk", new object[] {
                        Request}, this.SendFileChunkOperationCompleted, userState);
        }
        
        public void SendFileChunkAsync(SendFileChunkRequest Request)
        {
            this.SendFileChunkAsync(Request, null);
        }
        
        private void OnSendFileChunkOperationCompleted(object arg)
        {
            if ((this.SendFileChunkCompletedEvent != null))
            {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendFileChunkCompletedEvent(this, new SendFileChunkCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        


        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/SetDossierCheckOutStatus", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SetDossierCheckOutStatusResponse SetDossierCheckOutStatus(SetDossierCheckOutStatusRequest Request) {
            object[] results = this.Invoke("SetDossierCheckOutStatus", new object[] {
                        Request});
            return ((SetDossierCheckOutStatusResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSetDossierCheckOutStatus(SetDossierCheckOutStatusRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SetDossierCheckOutStatus", new object[] {
                        Request}, callback, asyncState);
        }
        
        public SetDossierCheckOutStatusResponse EndSetDossierCheckOutStatus(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SetDossierCheckOutStatusResponse)(results[0]));
        }
        
        public void SetDossierCheckOutStatusAsync(SetDossierCheckOutStatusRequest Request, object userState) {
            if ((this.SetDossierCheckOutStatusOperationCompleted == null)) {
                this.SetDossierCheckOutStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetDossierCheckOutStatusOperationCompleted);
            }
            this.InvokeAsync("SetDossierCheckOutStatus", new object[] {
                        Request}, this.SetDossierCheckOutStatusOperationCompleted, userState);
        }
        
        public void SetDossierCheckOutStatusAsync(SetDossierCheckOutStatusRequest Request) {
            this.SetDossierCheckOutStatusAsync(Request, null);
        }
        
        private void OnSetDossierCheckOutStatusOperationCompleted(object arg) {
            if ((this.SetDossierCheckOutStatusCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetDossierCheckOutStatusCompletedEvent(this, new SetDossierCheckOutStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetActivateProscan", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SetActivateProscanResponse GetActivateProscan(SetActivateProscanRequest Request) {
            object[] results = this.Invoke("GetActivateProscan", new object[] {
                        Request});
            return ((SetActivateProscanResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetActivateProscan(SetActivateProscanRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetActivateProscan", new object[] {
                        Request}, callback, asyncState);
        }
        
        public SetActivateProscanResponse EndGetActivateProscan(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SetActivateProscanResponse)(results[0]));
        }
        
        public void GetActivateProscanAsync(SetActivateProscanRequest Request, object userState) {
            if ((this.GetActivateProscanOperationCompleted == null)) {
                this.GetActivateProscanOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetActivateProscanOperationCompleted);
            }
            this.InvokeAsync("GetActivateProscan", new object[] {
                        Request}, this.GetActivateProscanOperationCompleted, userState);
        }
        
        public void GetActivateProscanAsync(SetActivateProscanRequest Request) {
            this.GetActivateProscanAsync(Request, null);
        }
        
        private void OnGetActivateProscanOperationCompleted(object arg) {
            if ((this.GetActivateProscanCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetActivateProscanCompletedEvent(this, new GetActivateProscanCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetDossierProscan", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDossierProscanResponse GetDossierProscan(GetDossierProscanRequest Request) {
            object[] results = this.Invoke("GetDossierProscan", new object[] {
                        Request});
            return ((GetDossierProscanResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDossierProscan(GetDossierProscanRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDossierProscan", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetDossierProscanResponse EndGetDossierProscan(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDossierProscanResponse)(results[0]));
        }
        
        public void GetDossierProscanAsync(GetDossierProscanRequest Request, object userState) {
            if ((this.GetDossierProscanOperationCompleted == null)) {
                this.GetDossierProscanOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierProscanOperationCompleted);
            }
            this.InvokeAsync("GetDossierProscan", new object[] {
                        Request}, this.GetDossierProscanOperationCompleted, userState);
        }
        
        public void GetDossierProscanAsync(GetDossierProscanRequest Request) {
            this.GetDossierProscanAsync(Request, null);
        }
        
        private void OnGetDossierProscanOperationCompleted(object arg) {
            if ((this.GetDossierProscanCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierProscanCompletedEvent(this, new GetDossierProscanCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/SetDossierProscan", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SetDossierProscanResponse SetDossierProscan(SetDossierProscanRequest Request) {
            object[] results = this.Invoke("SetDossierProscan", new object[] {
                        Request});
            return ((SetDossierProscanResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSetDossierProscan(SetDossierProscanRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SetDossierProscan", new object[] {
                        Request}, callback, asyncState);
        }
        
        public SetDossierProscanResponse EndSetDossierProscan(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SetDossierProscanResponse)(results[0]));
        }
        
        public void SetDossierProscanAsync(SetDossierProscanRequest Request, object userState) {
            if ((this.SetDossierProscanOperationCompleted == null)) {
                this.SetDossierProscanOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSetDossierProscanOperationCompleted);
            }
            this.InvokeAsync("SetDossierProscan", new object[] {
                        Request}, this.SetDossierProscanOperationCompleted, userState);
        }
        
        public void SetDossierProscanAsync(SetDossierProscanRequest Request) {
            this.SetDossierProscanAsync(Request, null);
        }
        
        private void OnSetDossierProscanOperationCompleted(object arg) {
            if ((this.SetDossierProscanCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SetDossierProscanCompletedEvent(this, new SetDossierProscanCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/SendScannedImage", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public SendScannedImageResponse SendScannedImage(SendScannedImageRequest Request) {
            object[] results = this.Invoke("SendScannedImage", new object[] {
                        Request});
            return ((SendScannedImageResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginSendScannedImage(SendScannedImageRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("SendScannedImage", new object[] {
                        Request}, callback, asyncState);
        }
        
        public SendScannedImageResponse EndSendScannedImage(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((SendScannedImageResponse)(results[0]));
        }
        
        public void SendScannedImageAsync(SendScannedImageRequest Request, object userState) {
            if ((this.SendScannedImageOperationCompleted == null)) {
                this.SendScannedImageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendScannedImageOperationCompleted);
            }
            this.InvokeAsync("SendScannedImage", new object[] {
                        Request}, this.SendScannedImageOperationCompleted, userState);
        }
        
        public void SendScannedImageAsync(SendScannedImageRequest Request) {
            this.SendScannedImageAsync(Request, null);
        }
        
        private void OnSendScannedImageOperationCompleted(object arg) {
            if ((this.SendScannedImageCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SendScannedImageCompletedEvent(this, new SendScannedImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetScannedImage", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetScannedImageResponse GetScannedImage(GetScannedImageRequest Request) {
            object[] results = this.Invoke("GetScannedImage", new object[] {
                        Request});
            return ((GetScannedImageResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetScannedImage(GetScannedImageRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetScannedImage", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetScannedImageResponse EndGetScannedImage(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetScannedImageResponse)(results[0]));
        }
        
        public void GetScannedImageAsync(GetScannedImageRequest Request, object userState) {
            if ((this.GetScannedImageOperationCompleted == null)) {
                this.GetScannedImageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetScannedImageOperationCompleted);
            }
            this.InvokeAsync("GetScannedImage", new object[] {
                        Request}, this.GetScannedImageOperationCompleted, userState);
        }
        
        public void GetScannedImageAsync(GetScannedImageRequest Request) {
            this.GetScannedImageAsync(Request, null);
        }
        
        private void OnGetScannedImageOperationCompleted(object arg) {
            if ((this.GetScannedImageCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetScannedImageCompletedEvent(this, new GetScannedImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/DeleteScannedImage", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public DeleteScannedImageResponse DeleteScannedImage(DeleteScannedImageRequest Request) {
            object[] results = this.Invoke("DeleteScannedImage", new object[] {
                        Request});
            return ((DeleteScannedImageResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginDeleteScannedImage(DeleteScannedImageRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("DeleteScannedImage", new object[] {
                        Request}, callback, asyncState);
        }
        
        public DeleteScannedImageResponse EndDeleteScannedImage(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((DeleteScannedImageResponse)(results[0]));
        }
        
        public void DeleteScannedImageAsync(DeleteScannedImageRequest Request, object userState) {
            if ((this.DeleteScannedImageOperationCompleted == null)) {
                this.DeleteScannedImageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteScannedImageOperationCompleted);
            }
            this.InvokeAsync("DeleteScannedImage", new object[] {
                        Request}, this.DeleteScannedImageOperationCompleted, userState);
        }
        
        public void DeleteScannedImageAsync(DeleteScannedImageRequest Request) {
            this.DeleteScannedImageAsync(Request, null);
        }
        
        private void OnDeleteScannedImageOperationCompleted(object arg) {
            if ((this.DeleteScannedImageCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteScannedImageCompletedEvent(this, new DeleteScannedImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetCountBatches", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetCountBatchesResponse GetCountBatches(GetCountBatchesRequest Request) {
            object[] results = this.Invoke("GetCountBatches", new object[] {
                        Request});
            return ((GetCountBatchesResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetCountBatches(GetCountBatchesRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetCountBatches", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetCountBatchesResponse EndGetCountBatches(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetCountBatchesResponse)(results[0]));
        }
        
        public void GetCountBatchesAsync(GetCountBatchesRequest Request, object userState) {
            if ((this.GetCountBatchesOperationCompleted == null)) {
                this.GetCountBatchesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetCountBatchesOperationCompleted);
            }
            this.InvokeAsync("GetCountBatches", new object[] {
                        Request}, this.GetCountBatchesOperationCompleted, userState);
        }
        
        public void GetCountBatchesAsync(GetCountBatchesRequest Request) {
            this.GetCountBatchesAsync(Request, null);
        }
        
        private void OnGetCountBatchesOperationCompleted(object arg) {
            if ((this.GetCountBatchesCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetCountBatchesCompletedEvent(this, new GetCountBatchesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        


        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetDossierList", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDossierListResponse GetDossierList(GetDossierListRequest Request) {
            object[] results = this.Invoke("GetDossierList", new object[] {
                        Request});
            return ((GetDossierListResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDossierList(GetDossierListRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDossierList", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetDossierListResponse EndGetDossierList(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDossierListResponse)(results[0]));
        }
        
        public void GetDossierListAsync(GetDossierListRequest Request, object userState) {
            if ((this.GetDossierListOperationCompleted == null)) {
                this.GetDossierListOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierListOperationCompleted);
            }
            this.InvokeAsync("GetDossierList", new object[] {
                        Request}, this.GetDossierListOperationCompleted, userState);
        }
        
        public void GetDossierListAsync(GetDossierListRequest Request) {
            this.GetDossierListAsync(Request, null);
        }
        
        private void OnGetDossierListOperationCompleted(object arg) {
            if ((this.GetDossierListCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierListCompletedEvent(this, new GetDossierListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetDossierCheckOutStatus", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDossierCheckOutStatusResponse GetDossierCheckOutStatus(GetDossierCheckOutStatusRequest Request) {
            object[] results = this.Invoke("GetDossierCheckOutStatus", new object[] {
                        Request});
            return ((GetDossierCheckOutStatusResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDossierCheckOutStatus(GetDossierCheckOutStatusRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDossierCheckOutStatus", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetDossierCheckOutStatusResponse EndGetDossierCheckOutStatus(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDossierCheckOutStatusResponse)(results[0]));
        }
        
        public void GetDossierCheckOutStatusAsync(GetDossierCheckOutStatusRequest Request, object userState) {
            if ((this.GetDossierCheckOutStatusOperationCompleted == null)) {
                this.GetDossierCheckOutStatusOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierCheckOutStatusOperationCompleted);
            }
            this.InvokeAsync("GetDossierCheckOutStatus", new object[] {
                        Request}, this.GetDossierCheckOutStatusOperationCompleted, userState);
        }
        
        public void GetDossierCheckOutStatusAsync(GetDossierCheckOutStatusRequest Request) {
            this.GetDossierCheckOutStatusAsync(Request, null);
        }
        
        private void OnGetDossierCheckOutStatusOperationCompleted(object arg) {
            if ((this.GetDossierCheckOutStatusCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierCheckOutStatusCompletedEvent(this, new GetDossierCheckOutStatusCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/GetDossierCurrentVersion", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public GetDossierCurrentVersionResponse GetDossierCurrentVersion(GetDossierCurrentVersionRequest Request) {
            object[] results = this.Invoke("GetDossierCurrentVersion", new object[] {
                        Request});
            return ((GetDossierCurrentVersionResponse)(results[0]));
        }
        
        public System.IAsyncResult BeginGetDossierCurrentVersion(GetDossierCurrentVersionRequest Request, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("GetDossierCurrentVersion", new object[] {
                        Request}, callback, asyncState);
        }
        
        public GetDossierCurrentVersionResponse EndGetDossierCurrentVersion(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((GetDossierCurrentVersionResponse)(results[0]));
        }
        
        public void GetDossierCurrentVersionAsync(GetDossierCurrentVersionRequest Request, object userState) {
            if ((this.GetDossierCurrentVersionOperationCompleted == null)) {
                this.GetDossierCurrentVersionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierCurrentVersionOperationCompleted);
            }
            this.InvokeAsync("GetDossierCurrentVersion", new object[] {
                        Request}, this.GetDossierCurrentVersionOperationCompleted, userState);
        }
        
        public void GetDossierCurrentVersionAsync(GetDossierCurrentVersionRequest Request) {
            this.GetDossierCurrentVersionAsync(Request, null);
        }
        
        private void OnGetDossierCurrentVersionOperationCompleted(object arg) {
            if ((this.GetDossierCurrentVersionCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierCurrentVersionCompletedEvent(this, new GetDossierCurrentVersionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }

        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://www.talsatro.com/TalsatroSoftwareServer/WriteToSSSLog", RequestNamespace="http://www.talsatro.com/TalsatroSoftwareServer", ResponseNamespace="http://www.talsatro.com/TalsatroSoftwareServer", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool WriteToSSSLog(LogItem logitem) {
            object[] results = this.Invoke("WriteToSSSLog", new object[] {
                        logitem});
            return ((bool ) (results[0]));
        }
        
        public System.IAsyncResult BeginWriteToSSSLog(LogItem logitem, System.AsyncCallback callback, object asyncState) {
            return this.BeginInvoke("WriteToSSSLog", new object[] {
                        logitem}, callback, asyncState);
        }
        
        public bool EndWriteToSSSLog(System.IAsyncResult asyncResult) {
            object[] results = this.EndInvoke(asyncResult);
            return ((bool ) (results[0]));
        }
        
        public void WriteToSSSLogAsync(LogItem logitem, object userState) {
            if ((this.WriteToSSSLogOperationCompleted == null)) {
                this.WriteToSSSLogOperationCompleted = new System.Threading.SendOrPostCallback(this.OnWriteToSSSLogOperationCompleted);
            }
            this.InvokeAsync("WriteToSSSLog", new object[] {
                        logitem}, this.WriteToSSSLogOperationCompleted, userState);
        }
        
        public void WriteToSSSLogAsync(LogItem logitem) {
            this.WriteToSSSLogAsync(logitem, null);
        }
        
        private void OnWriteToSSSLogOperationCompleted(object arg) {
            if ((this.WriteToSSSLogCompletedEvent != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.WriteToSSSLogCompletedEvent(this, new WriteToSSSLogCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
    }
}
