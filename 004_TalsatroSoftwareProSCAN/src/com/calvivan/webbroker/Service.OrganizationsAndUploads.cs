/*
 * Wraps calls to a remote SOAP web broker: creating organizations and their products, logging in,
 * listing dossiers and firm or industry lists, uploading scans and documents, downloading zips and
 * sending whole batches. Each operation follows one pattern: a blocking method passes its
 * arguments in order to Invoke and casts the returned array, while Async overloads pass the same
 * arguments to InvokeAsync along with a per-operation SendOrPostCallback. That callback, an
 * On…OperationCompleted method, wraps the InvokeCompletedEventArgs in an operation-specific event
 * args object and raises the matching …Completed event. Callers must subscribe to that event
 * before starting an Async call, or the outcome is discarded.
 */
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Data;
    
    
    /// <remarks/>
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {

        /// <remarks/>
        public void CreateOrganizationAsync(string sWebServiceUserName, string sWebServicePassword, string sOrgName, string sOrgAddress, string sOrgZipcode, string sOrgCity, int iOrgCountryId, string sOrgContactName, object userState) {
            // The callback field starts null and is filled on the first CreateOrganizationAsync
            // call. Later calls reuse the same delegate, which points at
            // OnCreateOrganizationOperationCompleted.
            if ((this.CreateOrganizationOperationCompleted == null)) {
                this.CreateOrganizationOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateOrganizationOperationCompleted);
            }
            // InvokeAsync finds the SOAP metadata by the name "CreateOrganization", so this string
            // must match the synchronous method's name in this class, and the eight values must
            // follow that method's parameter order. The completion callback is posted through the
            // SynchronizationContext that is current at this call, so in a UI application the
            // handler runs on the thread that started the call. userState comes back as UserState
            // and can also be passed to CancelAsync to cancel this call.
            this.InvokeAsync("CreateOrganization", new object[] {
                        sWebServiceUserName,
                        sWebServicePassword,
                        sOrgName,
                        sOrgAddress,
                        sOrgZipcode,
                        sOrgCity,
                        iOrgCountryId,
                        sOrgContactName}, this.CreateOrganizationOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs as the SendOrPostCallback once the CreateOrganization call ends, whether it
        /// succeeded, failed or was cancelled.
        /// </summary>
        private void OnCreateOrganizationOperationCompleted(object arg) {
            // When CreateOrganizationCompleted is null, the finished result, including any Error, is dropped silently.
            if ((this.CreateOrganizationCompleted != null)) {
                // The cast is needed because SendOrPostCallback only carries an object. Results
                // holds the deserialized return value first, followed by any ref values.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error, Cancelled and UserState are copied unchanged, so a failed or cancelled
                // call still raises the event. Handlers should check Error and Cancelled before
                // reading a result.
                this.CreateOrganizationCompleted(this, new CreateOrganizationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/CreateOrganizationProducts", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int CreateOrganizationProducts(string sWebServiceUserName, string sWebServicePassword, int iOrgId, string sProductCode, string sProductName, string sProductShortDescription, string sProductDescription, int iQuantity, decimal dPrice) {
            // Invoke blocks until the response arrives and throws, instead of returning, on a SOAP
            // fault or a transport failure. With the Wrapped style, these nine values become child
            // elements of one request element, in this order.
            object[] results = this.Invoke("CreateOrganizationProducts", new object[] {
                        sWebServiceUserName,
                        sWebServicePassword,
                        iOrgId,
                        sProductCode,
                        sProductName,
                        sProductShortDescription,
                        sProductDescription,
                        iQuantity,
                        dPrice});
            // The return value is the first element of results. The cast unboxes it as int, so the
            // response must carry an integer there.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void CreateOrganizationProductsAsync(string sWebServiceUserName, string sWebServicePassword, int iOrgId, string sProductCode, string sProductName, string sProductShortDescription, string sProductDescription, int iQuantity, decimal dPrice) {
            // Forwards with a null userState, so completions from overlapping calls made through
            // this overload can't be told apart by UserState.
            this.CreateOrganizationProductsAsync(sWebServiceUserName, sWebServicePassword, iOrgId, sProductCode, sProductName, sProductShortDescription, sProductDescription, iQuantity, dPrice, null);
        }
        
        /// <remarks/>
        public void CreateOrganizationProductsAsync(string sWebServiceUserName, string sWebServicePassword, int iOrgId, string sProductCode, string sProductName, string sProductShortDescription, string sProductDescription, int iQuantity, decimal dPrice, object userState) {
            // Lazily creates the single callback shared by all CreateOrganizationProductsAsync
            // calls.
            if ((this.CreateOrganizationProductsOperationCompleted == null)) {
                this.CreateOrganizationProductsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnCreateOrganizationProductsOperationCompleted);
            }
            // Sends the same nine values as CreateOrganizationProducts, in the same order, because
            // InvokeAsync reuses that method's SOAP metadata through the name string.
            this.InvokeAsync("CreateOrganizationProducts", new object[] {
                        sWebServiceUserName,
                        sWebServicePassword,
                        iOrgId,
                        sProductCode,
                        sProductName,
                        sProductShortDescription,
                        sProductDescription,
                        iQuantity,
                        dPrice}, this.CreateOrganizationProductsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Posted on the SynchronizationContext captured when CreateOrganizationProductsAsync
        /// started the call.
        /// </summary>
        private void OnCreateOrganizationProductsOperationCompleted(object arg) {
            // Nothing is raised, and the result is lost, while CreateOrganizationProductsCompleted is null.
            if ((this.CreateOrganizationProductsCompleted != null)) {
                // Converts the untyped callback argument to reach Results, Error, Cancelled and
                // UserState.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results is passed on whole, with the service's integer as its first element. The
                // event also fires for errors and cancellations.
                this.CreateOrganizationProductsCompleted(this, new CreateOrganizationProductsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/SendBatchToCalvivanServer", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public DataSet SendBatchToCalvivanServer(string sUserName, string sPassword, string[] sFilesContent, string[] sFilesExtension, string sDocType, int iBookYear, string sJVName, DataSet dsDossier, bool bIsEncrypt) {
            // Both string arrays and the dossier DataSet are serialized into this one request.
            // sFilesContent and sFilesExtension travel as separate arrays, and nothing here checks
            // that their lengths match.
            object[] results = this.Invoke("SendBatchToCalvivanServer", new object[] {
                        sUserName,
                        sPassword,
                        sFilesContent,
                        sFilesExtension,
                        sDocType,
                        iBookYear,
                        sJVName,
                        dsDossier,
                        bIsEncrypt});
            // The DataSet is the first result. If results[0] is null, the reference cast yields
            // null rather than throwing, so callers should test for null.
            return ((DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void SendBatchToCalvivanServerAsync(string sUserName, string sPassword, string[] sFilesContent, string[] sFilesExtension, string sDocType, int iBookYear, string sJVName, DataSet dsDossier, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.SendBatchToCalvivanServerAsync(sUserName, sPassword, sFilesContent, sFilesExtension, sDocType, iBookYear, sJVName, dsDossier, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void SendBatchToCalvivanServerAsync(string sUserName, string sPassword, string[] sFilesContent, string[] sFilesExtension, string sDocType, int iBookYear, string sJVName, DataSet dsDossier, bool bIsEncrypt, object userState) {
            // The callback is created once and reused for every SendBatchToCalvivanServer call.
            if ((this.SendBatchToCalvivanServerOperationCompleted == null)) {
                this.SendBatchToCalvivanServerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendBatchToCalvivanServerOperationCompleted);
            }
            // The argument order must match SendBatchToCalvivanServer's parameter order above. This
            // overload takes the same values, so any change to one list must be made to both.
            this.InvokeAsync("SendBatchToCalvivanServer", new object[] {
                        sUserName,
                        sPassword,
                        sFilesContent,
                        sFilesExtension,
                        sDocType,
                        iBookYear,
                        sJVName,
                        dsDossier,
                        bIsEncrypt}, this.SendBatchToCalvivanServerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the batch call ends and hands its outcome to
        /// SendBatchToCalvivanServerCompleted subscribers.
        /// </summary>
        private void OnSendBatchToCalvivanServerOperationCompleted(object arg) {
            // While SendBatchToCalvivanServerCompleted is null, the returned DataSet and any Error are discarded.
            if ((this.SendBatchToCalvivanServerCompleted != null)) {
                // Unwraps the base class's completion data from the object argument.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The returned DataSet sits at Results[0]. When the call failed, Error is set
                // instead.
                this.SendBatchToCalvivanServerCompleted(this, new SendBatchToCalvivanServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/Login", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool Login(string sUserName, string sPassword, bool bIsEncrypt) {
            // Only three values are sent. As in every operation here that takes it, bIsEncrypt
            // comes last.
            object[] results = this.Invoke("Login", new object[] {
                        sUserName,
                        sPassword,
                        bIsEncrypt});
            // Unboxes the boolean at results[0]. The call returns only this flag and no session,
            // and every other operation here still takes the user name and password on each call.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void LoginAsync(string sUserName, string sPassword, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.LoginAsync(sUserName, sPassword, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void LoginAsync(string sUserName, string sPassword, bool bIsEncrypt, object userState) {
            // Creates the Login completion callback on first use and keeps it for later calls.
            if ((this.LoginOperationCompleted == null)) {
                this.LoginOperationCompleted = new System.Threading.SendOrPostCallback(this.OnLoginOperationCompleted);
            }
            // The order must match Login's parameters, since the name string selects Login's SOAP
            // metadata.
            this.InvokeAsync("Login", new object[] {
                        sUserName,
                        sPassword,
                        bIsEncrypt}, this.LoginOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the captured SynchronizationContext when a LoginAsync call finishes.
        /// </summary>
        private void OnLoginOperationCompleted(object arg) {
            // The login result is dropped while LoginCompleted is null.
            if ((this.LoginCompleted != null)) {
                // Casts the callback argument to read the outcome of the call.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The boolean result is at Results[0]. Error or Cancelled tell a rejected call
                // apart from a failed one.
                this.LoginCompleted(this, new LoginCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossiers", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public DataSet GetDossiers(string sUserName, string sPassword, bool bIsEncrypt) {
            // Takes the same three values as Login, so the credentials and flag can be reused
            // unchanged.
            object[] results = this.Invoke("GetDossiers", new object[] {
                        sUserName,
                        sPassword,
                        bIsEncrypt});
            // A null results[0] comes through the reference cast as null.
            return ((DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetDossiersAsync(string sUserName, string sPassword, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.GetDossiersAsync(sUserName, sPassword, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetDossiersAsync(string sUserName, string sPassword, bool bIsEncrypt, object userState) {
            // Creates the GetDossiers callback once and reuses it afterwards.
            if ((this.GetDossiersOperationCompleted == null)) {
                this.GetDossiersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossiersOperationCompleted);
            }
            // Must keep GetDossiers' parameter order, because InvokeAsync looks up that method's
            // metadata by this name.
            this.InvokeAsync("GetDossiers", new object[] {
                        sUserName,
                        sPassword,
                        bIsEncrypt}, this.GetDossiersOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when a GetDossiersAsync call ends.
        /// </summary>
        private void OnGetDossiersOperationCompleted(object arg) {
            // The fetched dossiers are discarded while GetDossiersCompleted is null.
            if ((this.GetDossiersCompleted != null)) {
                // Unwraps the completion data passed as an object.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The dossier DataSet is at Results[0]. Error and Cancelled are forwarded so
                // handlers can check them first.
                this.GetDossiersCompleted(this, new GetDossiersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UploadScansCompleted", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int UploadScansCompleted(string sUserName, string sPassword, string sDossierCode, string sDoctype, int iBookYear, string sRefPath, bool bIsEncrypt) {
            // sDossierCode, sDoctype, iBookYear and sRefPath sit between the credentials and
            // bIsEncrypt. Here the doc type is a string, while DownloadZipsFromServer takes
            // integer doc types.
            object[] results = this.Invoke("UploadScansCompleted", new object[] {
                        sUserName,
                        sPassword,
                        sDossierCode,
                        sDoctype,
                        iBookYear,
                        sRefPath,
                        bIsEncrypt});
            // Unboxes the integer returned by the service.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void UploadScansCompletedAsync(string sUserName, string sPassword, string sDossierCode, string sDoctype, int iBookYear, string sRefPath, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.UploadScansCompletedAsync(sUserName, sPassword, sDossierCode, sDoctype, iBookYear, sRefPath, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void UploadScansCompletedAsync(string sUserName, string sPassword, string sDossierCode, string sDoctype, int iBookYear, string sRefPath, bool bIsEncrypt, object userState) {
            // Creates the callback for this operation on the first async call.
            if ((this.UploadScansCompletedOperationCompleted == null)) {
                this.UploadScansCompletedOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUploadScansCompletedOperationCompleted);
            }
            // Seven values in the same order as UploadScansCompleted, which InvokeAsync reads
            // through the name string.
            this.InvokeAsync("UploadScansCompleted", new object[] {
                        sUserName,
                        sPassword,
                        sDossierCode,
                        sDoctype,
                        iBookYear,
                        sRefPath,
                        bIsEncrypt}, this.UploadScansCompletedOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the captured SynchronizationContext when an UploadScansCompletedAsync call ends.
        /// </summary>
        private void OnUploadScansCompletedOperationCompleted(object arg) {
            // The result is dropped while UploadScansCompletedCompleted is null.
            if ((this.UploadScansCompletedCompleted != null)) {
                // Casts the callback argument to reach Results and Error.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The integer is at Results[0]. The event is raised for failures and cancellations
                // too.
                this.UploadScansCompletedCompleted(this, new UploadScansCompletedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UploadScansToServer2", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string UploadScansToServer2(string sUserName, string sPassword, string sDocumentData, string filename, bool bIsEncrypt) {
            // Sends one document and its file name. sDocumentData is a string, so any binary
            // content must already be encoded as text by the caller.
            object[] results = this.Invoke("UploadScansToServer2", new object[] {
                        sUserName,
                        sPassword,
                        sDocumentData,
                        filename,
                        bIsEncrypt});
            // Unlike UploadScansToServer, this variant returns a string and has no ref parameter
            // to read back.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void UploadScansToServer2Async(string sUserName, string sPassword, string sDocumentData, string filename, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.UploadScansToServer2Async(sUserName, sPassword, sDocumentData, filename, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void UploadScansToServer2Async(string sUserName, string sPassword, string sDocumentData, string filename, bool bIsEncrypt, object userState) {
            // Creates the UploadScansToServer2 callback once and reuses it.
            if ((this.UploadScansToServer2OperationCompleted == null)) {
                this.UploadScansToServer2OperationCompleted = new System.Threading.SendOrPostCallback(this.OnUploadScansToServer2OperationCompleted);
            }
            // The five values keep the synchronous method's order, since the name string selects
            // its metadata.
            this.InvokeAsync("UploadScansToServer2", new object[] {
                        sUserName,
                        sPassword,
                        sDocumentData,
                        filename,
                        bIsEncrypt}, this.UploadScansToServer2OperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an UploadScansToServer2Async call ends.
        /// </summary>
        private void OnUploadScansToServer2OperationCompleted(object arg) {
            // The result is dropped while UploadScansToServer2Completed is null.
            if ((this.UploadScansToServer2Completed != null)) {
                // Unwraps the completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The returned string is at Results[0]. Check Error and Cancelled first.
                this.UploadScansToServer2Completed(this, new UploadScansToServer2CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UploadScansToServer3", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public ResponseUploadScansToServer3 UploadScansToServer3(string sUserName, string sPassword, string sDocumentData, string filename, bool bIsEncrypt) {
            // Takes the same five inputs as UploadScansToServer2, but the reply is deserialized
            // into a ResponseUploadScansToServer3 object.
            object[] results = this.Invoke("UploadScansToServer3", new object[] {
                        sUserName,
                        sPassword,
                        sDocumentData,
                        filename,
                        bIsEncrypt});
            // A null results[0] gives a null response object rather than an exception.
            return ((ResponseUploadScansToServer3)(results[0]));
        }
        
        /// <remarks/>
        public void UploadScansToServer3Async(string sUserName, string sPassword, string sDocumentData, string filename, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.UploadScansToServer3Async(sUserName, sPassword, sDocumentData, filename, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void UploadScansToServer3Async(string sUserName, string sPassword, string sDocumentData, string filename, bool bIsEncrypt, object userState) {
            // Creates this operation's callback on first use.
            if ((this.UploadScansToServer3OperationCompleted == null)) {
                this.UploadScansToServer3OperationCompleted = new System.Threading.SendOrPostCallback(this.OnUploadScansToServer3OperationCompleted);
            }
            // Keeps UploadScansToServer3's parameter order, which InvokeAsync looks up by this
            // name.
            this.InvokeAsync("UploadScansToServer3", new object[] {
                        sUserName,
                        sPassword,
                        sDocumentData,
                        filename,
                        bIsEncrypt}, this.UploadScansToServer3OperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an UploadScansToServer3Async call ends.
        /// </summary>
        private void OnUploadScansToServer3OperationCompleted(object arg) {
            // The response is dropped while UploadScansToServer3Completed is null.
            if ((this.UploadScansToServer3Completed != null)) {
                // Casts the callback argument to the base class's completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The response object is at Results[0] and is forwarded with Error, Cancelled and
                // UserState.
                this.UploadScansToServer3Completed(this, new UploadScansToServer3CompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UploadScansToServer", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int UploadScansToServer(string sUserName, string sPassword, string sDocumentData, string filename, ref string sRefPath, bool bIsEncrypt) {
            // sRefPath is a ref parameter. Its current value is sent as input, and the service's
            // value for it comes back after the return value.
            object[] results = this.Invoke("UploadScansToServer", new object[] {
                        sUserName,
                        sPassword,
                        sDocumentData,
                        filename,
                        sRefPath,
                        bIsEncrypt});
            // Invoke places the return value at index 0 and ref values after it in parameter
            // order. sRefPath is the only ref parameter, so it is at index 1, and the caller's
            // variable is overwritten with the returned path.
            sRefPath = ((string)(results[1]));
            // The int result is read after the path has already been written back.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void UploadScansToServerAsync(string sUserName, string sPassword, string sDocumentData, string filename, string sRefPath, bool bIsEncrypt) {
            // The Async overloads take sRefPath by value. The updated path is available only
            // through the Results handed to UploadScansToServerCompleted.
            this.UploadScansToServerAsync(sUserName, sPassword, sDocumentData, filename, sRefPath, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void UploadScansToServerAsync(string sUserName, string sPassword, string sDocumentData, string filename, string sRefPath, bool bIsEncrypt, object userState) {
            // Creates the UploadScansToServer callback once.
            if ((this.UploadScansToServerOperationCompleted == null)) {
                this.UploadScansToServerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUploadScansToServerOperationCompleted);
            }
            // sRefPath goes fifth, matching the synchronous method, so the service receives the
            // same inputs as in the blocking call.
            this.InvokeAsync("UploadScansToServer", new object[] {
                        sUserName,
                        sPassword,
                        sDocumentData,
                        filename,
                        sRefPath,
                        bIsEncrypt}, this.UploadScansToServerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an UploadScansToServerAsync call ends.
        /// </summary>
        private void OnUploadScansToServerOperationCompleted(object arg) {
            // The result, including the returned path, is dropped while UploadScansToServerCompleted is null.
            if ((this.UploadScansToServerCompleted != null)) {
                // Unwraps the completion data passed as an object.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results has the int at index 0 and the returned path at index 1, the same layout
                // the synchronous method reads.
                this.UploadScansToServerCompleted(this, new UploadScansToServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UploadDocsToServer", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int UploadDocsToServer(string sUserName, string sPassword, string sDossierCode, string sDocumentData, string filename, string sRefPath, bool bIsEncrypt) {
            // Unlike UploadScansToServer, sRefPath is a plain input here, and only the int is read
            // back.
            object[] results = this.Invoke("UploadDocsToServer", new object[] {
                        sUserName,
                        sPassword,
                        sDossierCode,
                        sDocumentData,
                        filename,
                        sRefPath,
                        bIsEncrypt});
            // Unboxes the integer at results[0].
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void UploadDocsToServerAsync(string sUserName, string sPassword, string sDossierCode, string sDocumentData, string filename, string sRefPath, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.UploadDocsToServerAsync(sUserName, sPassword, sDossierCode, sDocumentData, filename, sRefPath, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void UploadDocsToServerAsync(string sUserName, string sPassword, string sDossierCode, string sDocumentData, string filename, string sRefPath, bool bIsEncrypt, object userState) {
            // Creates the UploadDocsToServer callback on the first async call.
            if ((this.UploadDocsToServerOperationCompleted == null)) {
                this.UploadDocsToServerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUploadDocsToServerOperationCompleted);
            }
            // Seven values in UploadDocsToServer's order, with sDossierCode before the document
            // data.
            this.InvokeAsync("UploadDocsToServer", new object[] {
                        sUserName,
                        sPassword,
                        sDossierCode,
                        sDocumentData,
                        filename,
                        sRefPath,
                        bIsEncrypt}, this.UploadDocsToServerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs on the captured SynchronizationContext when an UploadDocsToServerAsync call ends.
        /// </summary>
        private void OnUploadDocsToServerOperationCompleted(object arg) {
            // The result is dropped while UploadDocsToServerCompleted is null.
            if ((this.UploadDocsToServerCompleted != null)) {
                // Casts the callback argument.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the integer result in Results[0], together with Error, Cancelled and
                // UserState.
                this.UploadDocsToServerCompleted(this, new UploadDocsToServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/DownloadZipCompleted", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int DownloadZipCompleted(string sUserName, string sPassword, string sRefPath, string sFileName, bool bIsEncrypt) {
            // Five values, with the path sent before the file name.
            object[] results = this.Invoke("DownloadZipCompleted", new object[] {
                        sUserName,
                        sPassword,
                        sRefPath,
                        sFileName,
                        bIsEncrypt});
            // Unboxes the integer at results[0].
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void DownloadZipCompletedAsync(string sUserName, string sPassword, string sRefPath, string sFileName, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.DownloadZipCompletedAsync(sUserName, sPassword, sRefPath, sFileName, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void DownloadZipCompletedAsync(string sUserName, string sPassword, string sRefPath, string sFileName, bool bIsEncrypt, object userState) {
            // Creates this operation's callback once.
            if ((this.DownloadZipCompletedOperationCompleted == null)) {
                this.DownloadZipCompletedOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDownloadZipCompletedOperationCompleted);
            }
            // Keeps DownloadZipCompleted's parameter order for the name-based metadata lookup.
            this.InvokeAsync("DownloadZipCompleted", new object[] {
                        sUserName,
                        sPassword,
                        sRefPath,
                        sFileName,
                        bIsEncrypt}, this.DownloadZipCompletedOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when a DownloadZipCompletedAsync call ends.
        /// </summary>
        private void OnDownloadZipCompletedOperationCompleted(object arg) {
            // The result is dropped while DownloadZipCompletedCompleted is null.
            if ((this.DownloadZipCompletedCompleted != null)) {
                // Unwraps the completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The integer is at Results[0]. Failures and cancellations also reach the handler.
                this.DownloadZipCompletedCompleted(this, new DownloadZipCompletedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/DownloadZipsFromServer", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int DownloadZipsFromServer(string sUserName, string sPassword, int iDocType, int iScanDocType, ref int iFileCount, ref string sFileName, ref string sFileData, ref string sRefPath, bool bIsEncrypt) {
            // All four ref values are sent with their current contents and then replaced from the
            // reply.
            object[] results = this.Invoke("DownloadZipsFromServer", new object[] {
                        sUserName,
                        sPassword,
                        iDocType,
                        iScanDocType,
                        iFileCount,
                        sFileName,
                        sFileData,
                        sRefPath,
                        bIsEncrypt});
            // Index 0 holds the int return value, and indexes 1 to 4 hold iFileCount, sFileName,
            // sFileData and sRefPath in parameter order. For a reply of {r, n, name, data, path},
            // iFileCount becomes n and r is returned.
            iFileCount = ((int)(results[1]));
            sFileName = ((string)(results[2]));
            sFileData = ((string)(results[3]));
            sRefPath = ((string)(results[4]));
            // The return value is read last. If this cast throws, the four ref arguments have
            // already been changed.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void DownloadZipsFromServerAsync(string sUserName, string sPassword, int iDocType, int iScanDocType, int iFileCount, string sFileName, string sFileData, string sRefPath, bool bIsEncrypt) {
            // The Async overloads take the four former ref values by value. The returned count,
            // name, data and path reach the caller only through DownloadZipsFromServerCompleted.
            this.DownloadZipsFromServerAsync(sUserName, sPassword, iDocType, iScanDocType, iFileCount, sFileName, sFileData, sRefPath, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void DownloadZipsFromServerAsync(string sUserName, string sPassword, int iDocType, int iScanDocType, int iFileCount, string sFileName, string sFileData, string sRefPath, bool bIsEncrypt, object userState) {
            // Creates the DownloadZipsFromServer callback on first use.
            if ((this.DownloadZipsFromServerOperationCompleted == null)) {
                this.DownloadZipsFromServerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDownloadZipsFromServerOperationCompleted);
            }
            // Nine values in the synchronous method's order, including the current values of the
            // former ref parameters.
            this.InvokeAsync("DownloadZipsFromServer", new object[] {
                        sUserName,
                        sPassword,
                        iDocType,
                        iScanDocType,
                        iFileCount,
                        sFileName,
                        sFileData,
                        sRefPath,
                        bIsEncrypt}, this.DownloadZipsFromServerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when a DownloadZipsFromServerAsync call ends.
        /// </summary>
        private void OnDownloadZipsFromServerOperationCompleted(object arg) {
            // The downloaded data is lost while DownloadZipsFromServerCompleted is null.
            if ((this.DownloadZipsFromServerCompleted != null)) {
                // Casts the callback argument to reach Results.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results keeps the same layout as in the blocking call: the int, then the four
                // returned values.
                this.DownloadZipsFromServerCompleted(this, new DownloadZipsFromServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/SendBatchToDalmerenServer", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SendBatchToDalmerenServer(string sUserName, string sPass, string[] sFilesContent, string[] sFilesExtension, string sDocType, int iBookYear, string sJVName, System.Data.DataSet dsDossier, string sDossierCode, int iNumberOfDocsUploaded, bool bIsEncrypt) {
            // Like the Calvivan batch, this sends every file and the dossier DataSet in a single
            // blocking request. sFilesContent and sFilesExtension are paired by index.
            object[] results = this.Invoke("SendBatchToDalmerenServer", new object[] {
                        sUserName,
                        sPass,
                        sFilesContent,
                        sFilesExtension,
                        sDocType,
                        iBookYear,
                        sJVName,
                        dsDossier,
                        sDossierCode,
                        iNumberOfDocsUploaded,
                        bIsEncrypt});
            // Returns only a bool, whereas SendBatchToCalvivanServer returns a DataSet.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void SendBatchToDalmerenServerAsync(string sUserName, string sPass, string[] sFilesContent, string[] sFilesExtension, string sDocType, int iBookYear, string sJVName, System.Data.DataSet dsDossier, string sDossierCode, int iNumberOfDocsUploaded, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.SendBatchToDalmerenServerAsync(sUserName, sPass, sFilesContent, sFilesExtension, sDocType, iBookYear, sJVName, dsDossier, sDossierCode, iNumberOfDocsUploaded, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void SendBatchToDalmerenServerAsync(string sUserName, string sPass, string[] sFilesContent, string[] sFilesExtension, string sDocType, int iBookYear, string sJVName, System.Data.DataSet dsDossier, string sDossierCode, int iNumberOfDocsUploaded, bool bIsEncrypt, object userState) {
            // The callback is created once and reused for all SendBatchToDalmerenServer calls.
            if ((this.SendBatchToDalmerenServerOperationCompleted == null)) {
                this.SendBatchToDalmerenServerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSendBatchToDalmerenServerOperationCompleted);
            }
            // The eleven values must stay in the SendBatchToDalmerenServer order. sDossierCode and
            // iNumberOfDocsUploaded sit between dsDossier and bIsEncrypt.
            this.InvokeAsync("SendBatchToDalmerenServer", new object[] {
                        sUserName,
                        sPass,
                        sFilesContent,
                        sFilesExtension,
                        sDocType,
                        iBookYear,
                        sJVName,
                        dsDossier,
                        sDossierCode,
                        iNumberOfDocsUploaded,
                        bIsEncrypt}, this.SendBatchToDalmerenServerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when a SendBatchToDalmerenServerAsync call ends.
        /// </summary>
        private void OnSendBatchToDalmerenServerOperationCompleted(object arg) {
            // The result is dropped while SendBatchToDalmerenServerCompleted is null.
            if ((this.SendBatchToDalmerenServerCompleted != null)) {
                // Unwraps the completion data passed as an object.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The boolean is at Results[0] and is forwarded with Error, Cancelled and
                // UserState.
                this.SendBatchToDalmerenServerCompleted(this, new SendBatchToDalmerenServerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierFirmIndustryTypeList", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDossierFirmIndustryTypeList(string sUserName, string sPass, int iOrgId, string sFirm, string sIndType, bool bIsEncrypt) {
            // The organization id and the firm and industry-type strings sit between the
            // credentials and bIsEncrypt.
            object[] results = this.Invoke("GetDossierFirmIndustryTypeList", new object[] {
                        sUserName,
                        sPass,
                        iOrgId,
                        sFirm,
                        sIndType,
                        bIsEncrypt});
            // A null results[0] yields a null DataSet.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetDossierFirmIndustryTypeListAsync(string sUserName, string sPass, int iOrgId, string sFirm, string sIndType, bool bIsEncrypt) {
            // Forwards with a null userState to the overload that starts InvokeAsync for this
            // operation.
            this.GetDossierFirmIndustryTypeListAsync(sUserName, sPass, iOrgId, sFirm, sIndType, bIsEncrypt, null);
        }
    }
}
