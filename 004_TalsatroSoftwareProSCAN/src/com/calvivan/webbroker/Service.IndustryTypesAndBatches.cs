/*
 * Client-side SOAP calls that fetch and update industry types, firm industry links, invoice
 * images, scan monitor data and batch data, each mapped onto one remote operation through the
 * SoapHttpClientProtocol base class. Most operations come in three forms: a blocking method that
 * calls Invoke and casts the first element of the returned array, a short Async overload that
 * passes a null userState, and a long Async overload that starts the call without waiting. The
 * long overload creates a SendOrPostCallback the first time, keeps it in a field, and hands it to
 * InvokeAsync. When the call ends, the matching On…OperationCompleted handler unpacks
 * InvokeCompletedEventArgs and raises the public …Completed event. Every call sends the user name,
 * password and bIsEncrypt flag as ordinary parameters, so the proxy keeps no login state between
 * calls.
 */
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    
    
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Returns at once without waiting for the server. The result arrives only through
        /// GetDossierFirmIndustryTypeListCompleted, raised on the synchronization context that
        /// InvokeAsync captured, usually that of the thread that started the call. userState comes
        /// back unchanged in the event args and is also the key CancelAsync uses to find this call.
        /// </summary>
        public void GetDossierFirmIndustryTypeListAsync(string sUserName, string sPass, int iOrgId, string sFirm, string sIndType, bool bIsEncrypt, object userState) {
            // The delegate is built once and then reused from the field by every later call. The
            // check is not locked, so two first calls that overlap may each build one; both point
            // at the same handler, so either one does the job.
            if ((this.GetDossierFirmIndustryTypeListOperationCompleted == null)) {
                this.GetDossierFirmIndustryTypeListOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierFirmIndustryTypeListOperationCompleted);
            }
            // InvokeAsync looks up the SOAP action and message shape by this operation name, so
            // the string must match a proxy method that carries SoapDocumentMethodAttribute. The
            // values in the array are serialized by position, so their order must match that
            // method's parameter list.
            this.InvokeAsync("GetDossierFirmIndustryTypeList", new object[] {
                        sUserName,
                        sPass,
                        iOrgId,
                        sFirm,
                        sIndType,
                        bIsEncrypt}, this.GetDossierFirmIndustryTypeListOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the asynchronous call ends, whether it succeeded, failed or was cancelled. If
        /// nobody has subscribed to the event, the outcome is dropped without notice, and that
        /// includes any error.
        /// </summary>
        private void OnGetDossierFirmIndustryTypeListOperationCompleted(object arg) {
            if ((this.GetDossierFirmIndustryTypeListCompleted != null)) {
                // Results holds the decoded return values, Error holds the exception if the call
                // failed, and Cancelled tells whether CancelAsync stopped it. All of these, plus
                // UserState, go into the typed event args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierFirmIndustryTypeListCompleted(this, new GetDossierFirmIndustryTypeListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Document/literal with wrapped parameters. The request body is a single element named
        /// after the method, in the given namespace, with one child per argument. Renaming the C#
        /// method therefore changes the element that is sent, unless the service expects the new
        /// name too.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetFirmIndustryTypeList", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetFirmIndustryTypeList(string sUserName, string sPass, int iOrgId, string sFirm, string sIndType, bool bIsEncrypt) {
            // Blocks until the response is parsed. A SOAP fault raises a SoapException and a
            // transport failure raises a WebException, so nothing comes back as a return value in
            // those cases.
            object[] results = this.Invoke("GetFirmIndustryTypeList", new object[] {
                        sUserName,
                        sPass,
                        iOrgId,
                        sFirm,
                        sIndType,
                        bIsEncrypt});
            // If the response carries no DataSet, results[0] is null and the cast passes that null
            // to the caller instead of throwing.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState, so handlers of GetFirmIndustryTypeListCompleted cannot tell two
        /// overlapping calls of this operation apart.
        /// </summary>
        public void GetFirmIndustryTypeListAsync(string sUserName, string sPass, int iOrgId, string sFirm, string sIndType, bool bIsEncrypt) {
            this.GetFirmIndustryTypeListAsync(sUserName, sPass, iOrgId, sFirm, sIndType, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Same six request values as the blocking GetFirmIndustryTypeList, sent in the same order.
        /// The DataSet arrives later through GetFirmIndustryTypeListCompleted instead of as a
        /// return value.
        /// </summary>
        public void GetFirmIndustryTypeListAsync(string sUserName, string sPass, int iOrgId, string sFirm, string sIndType, bool bIsEncrypt, object userState) {
            // The callback is created on first use only. After that, every call to this operation
            // shares the one delegate stored in the field.
            if ((this.GetFirmIndustryTypeListOperationCompleted == null)) {
                this.GetFirmIndustryTypeListOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirmIndustryTypeListOperationCompleted);
            }
            // The operation name here must stay identical to the one passed to Invoke in the
            // blocking method, because both calls resolve the same SOAP metadata by that string.
            this.InvokeAsync("GetFirmIndustryTypeList", new object[] {
                        sUserName,
                        sPass,
                        iOrgId,
                        sFirm,
                        sIndType,
                        bIsEncrypt}, this.GetFirmIndustryTypeListOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetFirmIndustryTypeListCompleted only when it has subscribers; otherwise the
        /// result or error of the call is dropped.
        /// </summary>
        private void OnGetFirmIndustryTypeListOperationCompleted(object arg) {
            if ((this.GetFirmIndustryTypeListCompleted != null)) {
                // The base class passes its completion data as a plain object, so it is cast back
                // before its fields are forwarded.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirmIndustryTypeListCompleted(this, new GetFirmIndustryTypeListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same wrapped literal mapping as above, with the GetIndustryTypeList action.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetIndustryTypeList", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetIndustryTypeList(string sUserName, string sPass, bool bIsEncrypt) {
            // Sends no filter value, only the credentials and the flag, so the server receives
            // three child elements in the request.
            object[] results = this.Invoke("GetIndustryTypeList", new object[] {
                        sUserName,
                        sPass,
                        bIsEncrypt});
            // A missing DataSet in the response gives the caller null here, not an exception.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Shorthand that starts the call with a null userState.
        /// </summary>
        public void GetIndustryTypeListAsync(string sUserName, string sPass, bool bIsEncrypt) {
            this.GetIndustryTypeListAsync(sUserName, sPass, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Starts GetIndustryTypeList without blocking. If callers need to match results to
        /// requests, they must pass a distinct userState for each one.
        /// </summary>
        public void GetIndustryTypeListAsync(string sUserName, string sPass, bool bIsEncrypt, object userState) {
            // Lazily creates the callback that InvokeAsync posts back when the call finishes.
            if ((this.GetIndustryTypeListOperationCompleted == null)) {
                this.GetIndustryTypeListOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIndustryTypeListOperationCompleted);
            }
            this.InvokeAsync("GetIndustryTypeList", new object[] {
                        sUserName,
                        sPass,
                        bIsEncrypt}, this.GetIndustryTypeListOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the outcome to GetIndustryTypeListCompleted subscribers, or does nothing if
        /// there are none.
        /// </summary>
        private void OnGetIndustryTypeListOperationCompleted(object arg) {
            if ((this.GetIndustryTypeListCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetIndustryTypeListCompleted(this, new GetIndustryTypeListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetIndustryType", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetIndustryType(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Argument order is sUserName, sPass, iId, bIsEncrypt, matching the method signature
            // that the serializer reads.
            object[] results = this.Invoke("GetIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts the single-entry lookup without a caller tag.
        /// </summary>
        public void GetIndustryTypeAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            this.GetIndustryTypeAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Asynchronous form of GetIndustryType. The result reaches callers only through
        /// GetIndustryTypeCompleted.
        /// </summary>
        public void GetIndustryTypeAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            if ((this.GetIndustryTypeOperationCompleted == null)) {
                this.GetIndustryTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIndustryTypeOperationCompleted);
            }
            this.InvokeAsync("GetIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetIndustryTypeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for GetIndustryType. Errors reach subscribers only through the Error
        /// property of the event args.
        /// </summary>
        private void OnGetIndustryTypeOperationCompleted(object arg) {
            if ((this.GetIndustryTypeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetIndustryTypeCompleted(this, new GetIndustryTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetIndustryTypeId", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetIndustryTypeId(string sUserName, string sPass, int iFirmIndTypeId, bool bIsEncrypt) {
            object[] results = this.Invoke("GetIndustryTypeId", new object[] {
                        sUserName,
                        sPass,
                        iFirmIndTypeId,
                        bIsEncrypt});
            // The result is handed back as a DataSet, with no client-side check on how many tables
            // or rows it holds.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts GetIndustryTypeId with a null userState.
        /// </summary>
        public void GetIndustryTypeIdAsync(string sUserName, string sPass, int iFirmIndTypeId, bool bIsEncrypt) {
            this.GetIndustryTypeIdAsync(sUserName, sPass, iFirmIndTypeId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Sends the same four values as the blocking form and returns before any response arrives.
        /// </summary>
        public void GetIndustryTypeIdAsync(string sUserName, string sPass, int iFirmIndTypeId, bool bIsEncrypt, object userState) {
            if ((this.GetIndustryTypeIdOperationCompleted == null)) {
                this.GetIndustryTypeIdOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIndustryTypeIdOperationCompleted);
            }
            this.InvokeAsync("GetIndustryTypeId", new object[] {
                        sUserName,
                        sPass,
                        iFirmIndTypeId,
                        bIsEncrypt}, this.GetIndustryTypeIdOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetIndustryTypeIdCompleted only if a handler is attached.
        /// </summary>
        private void OnGetIndustryTypeIdOperationCompleted(object arg) {
            if ((this.GetIndustryTypeIdCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetIndustryTypeIdCompleted(this, new GetIndustryTypeIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/UpdateDossierFirmIndustry", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateDossierFirmIndustry(string sUserName, string sPass, int iId, int iIndTypeId, bool bIsEncrypt) {
            // Both ids go as separate int elements in this order: iId first, then iIndTypeId.
            // Swapping the two arguments at a call site compiles but updates a different record.
            object[] results = this.Invoke("UpdateDossierFirmIndustry", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iIndTypeId,
                        bIsEncrypt});
            // Unboxing to bool throws NullReferenceException if the response has no value, and
            // InvalidCastException if it holds another type. A false result therefore always comes
            // from the service itself, not from the cast.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts the dossier industry update without a caller tag.
        /// </summary>
        public void UpdateDossierFirmIndustryAsync(string sUserName, string sPass, int iId, int iIndTypeId, bool bIsEncrypt) {
            this.UpdateDossierFirmIndustryAsync(sUserName, sPass, iId, iIndTypeId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Asynchronous form of UpdateDossierFirmIndustry. The bool result is read from the event
        /// args once the call completes.
        /// </summary>
        public void UpdateDossierFirmIndustryAsync(string sUserName, string sPass, int iId, int iIndTypeId, bool bIsEncrypt, object userState) {
            if ((this.UpdateDossierFirmIndustryOperationCompleted == null)) {
                this.UpdateDossierFirmIndustryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateDossierFirmIndustryOperationCompleted);
            }
            this.InvokeAsync("UpdateDossierFirmIndustry", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iIndTypeId,
                        bIsEncrypt}, this.UpdateDossierFirmIndustryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the update outcome to UpdateDossierFirmIndustryCompleted. With no subscribers,
        /// a failed update goes unnoticed.
        /// </summary>
        private void OnUpdateDossierFirmIndustryOperationCompleted(object arg) {
            if ((this.UpdateDossierFirmIndustryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateDossierFirmIndustryCompleted(this, new UpdateDossierFirmIndustryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/UpdateFirmIndustry", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateFirmIndustry(string sUserName, string sPass, int iId, int iIndTypeId, bool bIsEncrypt) {
            object[] results = this.Invoke("UpdateFirmIndustry", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iIndTypeId,
                        bIsEncrypt});
            // The same unboxing rules apply here as in UpdateDossierFirmIndustry: a missing value
            // throws instead of reading as false.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Starts UpdateFirmIndustry with a null userState.
        /// </summary>
        public void UpdateFirmIndustryAsync(string sUserName, string sPass, int iId, int iIndTypeId, bool bIsEncrypt) {
            this.UpdateFirmIndustryAsync(sUserName, sPass, iId, iIndTypeId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of UpdateFirmIndustry. Its callback field is separate from the dossier
        /// variant, so the two operations never share a handler.
        /// </summary>
        public void UpdateFirmIndustryAsync(string sUserName, string sPass, int iId, int iIndTypeId, bool bIsEncrypt, object userState) {
            if ((this.UpdateFirmIndustryOperationCompleted == null)) {
                this.UpdateFirmIndustryOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateFirmIndustryOperationCompleted);
            }
            this.InvokeAsync("UpdateFirmIndustry", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iIndTypeId,
                        bIsEncrypt}, this.UpdateFirmIndustryOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises UpdateFirmIndustryCompleted with the unpacked results, error and cancel flag.
        /// </summary>
        private void OnUpdateFirmIndustryOperationCompleted(object arg) {
            if ((this.UpdateFirmIndustryCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateFirmIndustryCompleted(this, new UpdateFirmIndustryCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetInvoiceImage", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetInvoiceImage(string sUserName, string sPass, int iFirmIndTypeId, bool bIsDossier, bool bAll, bool bIsEncrypt) {
            // Invoke waits for the whole response body, so a large DataSet keeps the calling
            // thread blocked until all of it has arrived.
            object[] results = this.Invoke("GetInvoiceImage", new object[] {
                        sUserName,
                        sPass,
                        iFirmIndTypeId,
                        bIsDossier,
                        bAll,
                        bIsEncrypt});
            // Returns the DataSet as deserialized, or null if the response holds none.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts GetInvoiceImage without a caller tag.
        /// </summary>
        public void GetInvoiceImageAsync(string sUserName, string sPass, int iFirmIndTypeId, bool bIsDossier, bool bAll, bool bIsEncrypt) {
            this.GetInvoiceImageAsync(sUserName, sPass, iFirmIndTypeId, bIsDossier, bAll, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of GetInvoiceImage. A large response then arrives off the caller's
        /// path, and the result is delivered through GetInvoiceImageCompleted.
        /// </summary>
        public void GetInvoiceImageAsync(string sUserName, string sPass, int iFirmIndTypeId, bool bIsDossier, bool bAll, bool bIsEncrypt, object userState) {
            if ((this.GetInvoiceImageOperationCompleted == null)) {
                this.GetInvoiceImageOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetInvoiceImageOperationCompleted);
            }
            this.InvokeAsync("GetInvoiceImage", new object[] {
                        sUserName,
                        sPass,
                        iFirmIndTypeId,
                        bIsDossier,
                        bAll,
                        bIsEncrypt}, this.GetInvoiceImageOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for GetInvoiceImage. It hands the response on unchanged inside the
        /// event args.
        /// </summary>
        private void OnGetInvoiceImageOperationCompleted(object arg) {
            if ((this.GetInvoiceImageCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetInvoiceImageCompleted(this, new GetInvoiceImageCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetDossierScansMonitor", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDossierScansMonitor(string sUserName, string sPass, string sDossierCode, string sBatchCriteria, bool bIsEncrypt) {
            // Argument order: sUserName, sPass, sDossierCode, sBatchCriteria, bIsEncrypt.
            object[] results = this.Invoke("GetDossierScansMonitor", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        sBatchCriteria,
                        bIsEncrypt});
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts GetDossierScansMonitor with a null userState.
        /// </summary>
        public void GetDossierScansMonitorAsync(string sUserName, string sPass, string sDossierCode, string sBatchCriteria, bool bIsEncrypt) {
            this.GetDossierScansMonitorAsync(sUserName, sPass, sDossierCode, sBatchCriteria, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of GetDossierScansMonitor. The result comes back through
        /// GetDossierScansMonitorCompleted.
        /// </summary>
        public void GetDossierScansMonitorAsync(string sUserName, string sPass, string sDossierCode, string sBatchCriteria, bool bIsEncrypt, object userState) {
            if ((this.GetDossierScansMonitorOperationCompleted == null)) {
                this.GetDossierScansMonitorOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierScansMonitorOperationCompleted);
            }
            this.InvokeAsync("GetDossierScansMonitor", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        sBatchCriteria,
                        bIsEncrypt}, this.GetDossierScansMonitorOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the monitor result to subscribers, if any are attached.
        /// </summary>
        private void OnGetDossierScansMonitorOperationCompleted(object arg) {
            if ((this.GetDossierScansMonitorCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierScansMonitorCompleted(this, new GetDossierScansMonitorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetScansMonitor", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetScansMonitor(string sUserName, string sPass, System.Data.DataSet dsDossierList, string sBatchCriteria, bool bIsEncrypt) {
            // The request grows with the number of rows in dsDossierList, and Invoke blocks
            // through the upload as well as the download.
            object[] results = this.Invoke("GetScansMonitor", new object[] {
                        sUserName,
                        sPass,
                        dsDossierList,
                        sBatchCriteria,
                        bIsEncrypt});
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts GetScansMonitor with a null userState.
        /// </summary>
        public void GetScansMonitorAsync(string sUserName, string sPass, System.Data.DataSet dsDossierList, string sBatchCriteria, bool bIsEncrypt) {
            this.GetScansMonitorAsync(sUserName, sPass, dsDossierList, sBatchCriteria, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of GetScansMonitor. dsDossierList is only read when InvokeAsync
        /// serializes the request, so changing it before the request is sent may change what goes
        /// out.
        /// </summary>
        public void GetScansMonitorAsync(string sUserName, string sPass, System.Data.DataSet dsDossierList, string sBatchCriteria, bool bIsEncrypt, object userState) {
            if ((this.GetScansMonitorOperationCompleted == null)) {
                this.GetScansMonitorOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetScansMonitorOperationCompleted);
            }
            this.InvokeAsync("GetScansMonitor", new object[] {
                        sUserName,
                        sPass,
                        dsDossierList,
                        sBatchCriteria,
                        bIsEncrypt}, this.GetScansMonitorOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetScansMonitorCompleted with the returned DataSet, or with the error if the call
        /// failed.
        /// </summary>
        private void OnGetScansMonitorOperationCompleted(object arg) {
            if ((this.GetScansMonitorCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetScansMonitorCompleted(this, new GetScansMonitorCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetBatchInfoProcessedDocs", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetBatchInfoProcessedDocs(string sUserName, string sPass, string sBatchNumber, bool bIsEncrypt) {
            // Argument order: sUserName, sPass, sBatchNumber, bIsEncrypt.
            object[] results = this.Invoke("GetBatchInfoProcessedDocs", new object[] {
                        sUserName,
                        sPass,
                        sBatchNumber,
                        bIsEncrypt});
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts GetBatchInfoProcessedDocs with a null userState.
        /// </summary>
        public void GetBatchInfoProcessedDocsAsync(string sUserName, string sPass, string sBatchNumber, bool bIsEncrypt) {
            this.GetBatchInfoProcessedDocsAsync(sUserName, sPass, sBatchNumber, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of GetBatchInfoProcessedDocs. Its callback field is kept separate from
        /// the other batch operations.
        /// </summary>
        public void GetBatchInfoProcessedDocsAsync(string sUserName, string sPass, string sBatchNumber, bool bIsEncrypt, object userState) {
            if ((this.GetBatchInfoProcessedDocsOperationCompleted == null)) {
                this.GetBatchInfoProcessedDocsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetBatchInfoProcessedDocsOperationCompleted);
            }
            this.InvokeAsync("GetBatchInfoProcessedDocs", new object[] {
                        sUserName,
                        sPass,
                        sBatchNumber,
                        bIsEncrypt}, this.GetBatchInfoProcessedDocsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for GetBatchInfoProcessedDocs. It raises the event only when it has
        /// listeners.
        /// </summary>
        private void OnGetBatchInfoProcessedDocsOperationCompleted(object arg) {
            if ((this.GetBatchInfoProcessedDocsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetBatchInfoProcessedDocsCompleted(this, new GetBatchInfoProcessedDocsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/GetFirmFromGraydon", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetFirmFromGraydon(string sUserName, string sPass, int iCountryId, string sNumber, bool bIsEncrypt) {
            // The country id comes before the number in the request, following the parameter
            // order.
            object[] results = this.Invoke("GetFirmFromGraydon", new object[] {
                        sUserName,
                        sPass,
                        iCountryId,
                        sNumber,
                        bIsEncrypt});
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts the firm lookup with a null userState.
        /// </summary>
        public void GetFirmFromGraydonAsync(string sUserName, string sPass, int iCountryId, string sNumber, bool bIsEncrypt) {
            this.GetFirmFromGraydonAsync(sUserName, sPass, iCountryId, sNumber, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of the firm lookup. The DataSet comes back through
        /// GetFirmFromGraydonCompleted.
        /// </summary>
        public void GetFirmFromGraydonAsync(string sUserName, string sPass, int iCountryId, string sNumber, bool bIsEncrypt, object userState) {
            if ((this.GetFirmFromGraydonOperationCompleted == null)) {
                this.GetFirmFromGraydonOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetFirmFromGraydonOperationCompleted);
            }
            this.InvokeAsync("GetFirmFromGraydon", new object[] {
                        sUserName,
                        sPass,
                        iCountryId,
                        sNumber,
                        bIsEncrypt}, this.GetFirmFromGraydonOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the firm lookup outcome to subscribers, errors included.
        /// </summary>
        private void OnGetFirmFromGraydonOperationCompleted(object arg) {
            if ((this.GetFirmFromGraydonCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetFirmFromGraydonCompleted(this, new GetFirmFromGraydonCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/ReceiveBatchesPerBatchNumber", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ReceiveBatchesPerBatchNumber(string sUserName, string sPass, string sBatchNumber, bool bIsEncrypt) {
            object[] results = this.Invoke("ReceiveBatchesPerBatchNumber", new object[] {
                        sUserName,
                        sPass,
                        sBatchNumber,
                        bIsEncrypt});
            // Returns null if the response holds no DataSet.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts ReceiveBatchesPerBatchNumber without a caller tag.
        /// </summary>
        public void ReceiveBatchesPerBatchNumberAsync(string sUserName, string sPass, string sBatchNumber, bool bIsEncrypt) {
            this.ReceiveBatchesPerBatchNumberAsync(sUserName, sPass, sBatchNumber, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of ReceiveBatchesPerBatchNumber.
        /// </summary>
        public void ReceiveBatchesPerBatchNumberAsync(string sUserName, string sPass, string sBatchNumber, bool bIsEncrypt, object userState) {
            if ((this.ReceiveBatchesPerBatchNumberOperationCompleted == null)) {
                this.ReceiveBatchesPerBatchNumberOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReceiveBatchesPerBatchNumberOperationCompleted);
            }
            this.InvokeAsync("ReceiveBatchesPerBatchNumber", new object[] {
                        sUserName,
                        sPass,
                        sBatchNumber,
                        bIsEncrypt}, this.ReceiveBatchesPerBatchNumberOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises ReceiveBatchesPerBatchNumberCompleted when it has handlers; otherwise the result
        /// is discarded.
        /// </summary>
        private void OnReceiveBatchesPerBatchNumberOperationCompleted(object arg) {
            if ((this.ReceiveBatchesPerBatchNumberCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ReceiveBatchesPerBatchNumberCompleted(this, new ReceiveBatchesPerBatchNumberCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/ReceiveBatchesPerHeader", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ReceiveBatchesPerHeader(string sUserName, string sPass, int iDocType, bool bIsEncrypt) {
            // Argument order: sUserName, sPass, iDocType, bIsEncrypt.
            object[] results = this.Invoke("ReceiveBatchesPerHeader", new object[] {
                        sUserName,
                        sPass,
                        iDocType,
                        bIsEncrypt});
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Starts ReceiveBatchesPerHeader with a null userState.
        /// </summary>
        public void ReceiveBatchesPerHeaderAsync(string sUserName, string sPass, int iDocType, bool bIsEncrypt) {
            this.ReceiveBatchesPerHeaderAsync(sUserName, sPass, iDocType, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Non-blocking form of ReceiveBatchesPerHeader. The result is delivered through
        /// ReceiveBatchesPerHeaderCompleted.
        /// </summary>
        public void ReceiveBatchesPerHeaderAsync(string sUserName, string sPass, int iDocType, bool bIsEncrypt, object userState) {
            if ((this.ReceiveBatchesPerHeaderOperationCompleted == null)) {
                this.ReceiveBatchesPerHeaderOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReceiveBatchesPerHeaderOperationCompleted);
            }
            this.InvokeAsync("ReceiveBatchesPerHeader", new object[] {
                        sUserName,
                        sPass,
                        iDocType,
                        bIsEncrypt}, this.ReceiveBatchesPerHeaderOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for ReceiveBatchesPerHeader. It passes Results, Error, Cancelled and
        /// UserState on to subscribers.
        /// </summary>
        private void OnReceiveBatchesPerHeaderOperationCompleted(object arg) {
            if ((this.ReceiveBatchesPerHeaderCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.ReceiveBatchesPerHeaderCompleted(this, new ReceiveBatchesPerHeaderCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.example/UpdateBatchHeaderLinecount", RequestNamespace="http://webbroker.calvivan.example/", ResponseNamespace="http://webbroker.calvivan.example/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateBatchHeaderLinecount(string sUserName, string sPass, string sIdArray, int iLineCount, bool bIsEncrypt) {
            // Argument order: sUserName, sPass, sIdArray, iLineCount, bIsEncrypt.
            object[] results = this.Invoke("UpdateBatchHeaderLinecount", new object[] {
                        sUserName,
                        sPass,
                        sIdArray,
                        iLineCount,
                        bIsEncrypt});
            // Unboxing fails with an exception if the response has no bool value, so a false
            // return always comes from the service.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState, so handlers of the completion event get no caller tag to tell
        /// overlapping line-count updates apart.
        /// </summary>
        public void UpdateBatchHeaderLinecountAsync(string sUserName, string sPass, string sIdArray, int iLineCount, bool bIsEncrypt) {
            this.UpdateBatchHeaderLinecountAsync(sUserName, sPass, sIdArray, iLineCount, bIsEncrypt, null);
        }
    }
}
