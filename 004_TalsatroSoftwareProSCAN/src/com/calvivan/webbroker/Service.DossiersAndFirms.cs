/*
 * Sends SOAP requests to a remote service for dossiers, the firms linked to a dossier, and the
 * ledgers linked to those firms, plus two batch-header operations. Most operations come as a
 * blocking method and an event-based asynchronous pair. Each blocking method packs its arguments
 * into an object array in declared order, passes it to the base Invoke with the operation name,
 * and unboxes element zero of the reply. Each asynchronous method builds its completion callback
 * once and keeps it in a field for reuse, then queues the request with InvokeAsync. A private
 * handler later wraps the outcome in a typed event-args object and raises the matching public
 * Completed event. Every operation sends a user name, a password and the bIsEncrypt flag, with the
 * flag last.
 */
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    using System.Data;
    
    
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// Queues the UpdateBatchHeaderLinecount request and returns without waiting, so the
        /// outcome reaches the caller only through the UpdateBatchHeaderLinecountCompleted event.
        /// userState is handed back unchanged in the event args, so a caller with several calls in
        /// flight can tell the replies apart or cancel one through CancelAsync.
        /// </summary>
        public void UpdateBatchHeaderLinecountAsync(string sUserName, string sPass, string sIdArray, int iLineCount, bool bIsEncrypt, object userState) {
            // The callback delegate is created on the first asynchronous call and stored in this
            // field. Later calls reuse the same delegate instead of allocating a new one each
            // time. The null check is what makes this lazy, one-time setup work.
            if ((this.UpdateBatchHeaderLinecountOperationCompleted == null)) {
                this.UpdateBatchHeaderLinecountOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateBatchHeaderLinecountOperationCompleted);
            }
            // The base class serializes these values by position against the SOAP description
            // registered under this operation name, so the array order must stay sUserName, sPass,
            // sIdArray, iLineCount, bIsEncrypt. sIdArray goes out as one string; nothing on this
            // side splits or checks it.
            this.InvokeAsync("UpdateBatchHeaderLinecount", new object[] {
                        sUserName,
                        sPass,
                        sIdArray,
                        iLineCount,
                        bIsEncrypt}, this.UpdateBatchHeaderLinecountOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when the queued request finishes, posted back to the context that InvokeAsync
        /// captured when the call started. A UI caller therefore gets the event on its own thread.
        /// If no handler is subscribed, the reply and any error it carries are dropped without
        /// notice.
        /// </summary>
        private void OnUpdateBatchHeaderLinecountOperationCompleted(object arg) {
            if ((this.UpdateBatchHeaderLinecountCompleted != null)) {
                // InvokeAsync posts an InvokeCompletedEventArgs to this callback. It carries the
                // raw results array, any exception raised by the call, the cancelled flag and the
                // caller's userState.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // On this path a SOAP fault or transport failure is not thrown. It travels in
                // invokeArgs.Error, so handlers have to look at the error and cancelled state
                // before trusting any result.
                this.UpdateBatchHeaderLinecountCompleted(this, new UpdateBatchHeaderLinecountCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The SOAP action and the request and response namespaces here must match what the service
        /// publishes, or it will not recognise the call. Literal, wrapped style places each
        /// parameter as a child element of one wrapper element named after the operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UpdateBatchHeaders", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateBatchHeaders(string sUserName, string sPass, string sIdArray, bool bIsLocal, bool bIsExport, bool bIsEncrypt) {
            // Blocks the calling thread until the response arrives. A SOAP fault surfaces as an
            // exception from Invoke rather than as a false return, so false only means the service
            // itself answered false.
            object[] results = this.Invoke("UpdateBatchHeaders", new object[] {
                        sUserName,
                        sPass,
                        sIdArray,
                        bIsLocal,
                        bIsExport,
                        bIsEncrypt});
            // The operation has no ref or out parameters, so the reply holds just the boolean
            // return value at index zero.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Passes a null userState. Replies to calls started this way carry no state to tell them
        /// apart in UpdateBatchHeadersCompleted, so overlapping calls need their own bookkeeping.
        /// </summary>
        public void UpdateBatchHeadersAsync(string sUserName, string sPass, string sIdArray, bool bIsLocal, bool bIsExport, bool bIsEncrypt) {
            this.UpdateBatchHeadersAsync(sUserName, sPass, sIdArray, bIsLocal, bIsExport, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Carries the same six arguments as the blocking UpdateBatchHeaders, plus userState for
        /// matching the reply to this call.
        /// </summary>
        public void UpdateBatchHeadersAsync(string sUserName, string sPass, string sIdArray, bool bIsLocal, bool bIsExport, bool bIsEncrypt, object userState) {
            // Same lazy, one-time creation of the callback as the other asynchronous methods. The
            // field is checked, not locked, so two threads racing on the first call may each build
            // a delegate, and both point at the same handler.
            if ((this.UpdateBatchHeadersOperationCompleted == null)) {
                this.UpdateBatchHeadersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateBatchHeadersOperationCompleted);
            }
            // bIsLocal and bIsExport are both booleans and sit next to each other. Swapping them
            // in this array would still serialize without error but send the two values under each
            // other's names.
            this.InvokeAsync("UpdateBatchHeaders", new object[] {
                        sUserName,
                        sPass,
                        sIdArray,
                        bIsLocal,
                        bIsExport,
                        bIsEncrypt}, this.UpdateBatchHeadersOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the finished UpdateBatchHeaders call to its public event, and only when someone
        /// is listening.
        /// </summary>
        private void OnUpdateBatchHeadersOperationCompleted(object arg) {
            if ((this.UpdateBatchHeadersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The typed args object receives the untouched results array, so reading the
                // boolean result is left to UpdateBatchHeadersCompletedEventArgs.
                this.UpdateBatchHeadersCompleted(this, new UpdateBatchHeadersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Removes a dossier identified by its code string, as opposed to the integer ids used by
        /// the firm and ledger operations further down.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/DeleteDossier", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteDossier(string sUserName, string sPass, string sDosCode, bool bIsEncrypt) {
            // sDosCode is sent as given; this method makes no check for a null or empty code
            // before the request leaves.
            object[] results = this.Invoke("DeleteDossier", new object[] {
                        sUserName,
                        sPass,
                        sDosCode,
                        bIsEncrypt});
            // Unboxes the single boolean reply. A fault never reaches this line because Invoke
            // throws first.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for DeleteDossierAsync.
        /// </summary>
        public void DeleteDossierAsync(string sUserName, string sPass, string sDosCode, bool bIsEncrypt) {
            this.DeleteDossierAsync(sUserName, sPass, sDosCode, bIsEncrypt, null);
        }
        
        /// <summary>
        /// The request is only queued here, so DeleteDossierCompleted may fire after this method
        /// has returned and, on a UI context, after other queued messages.
        /// </summary>
        public void DeleteDossierAsync(string sUserName, string sPass, string sDosCode, bool bIsEncrypt, object userState) {
            if ((this.DeleteDossierOperationCompleted == null)) {
                this.DeleteDossierOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteDossierOperationCompleted);
            }
            this.InvokeAsync("DeleteDossier", new object[] {
                        sUserName,
                        sPass,
                        sDosCode,
                        bIsEncrypt}, this.DeleteDossierOperationCompleted, userState);
        }
        
        /// <summary>
        /// Converts the posted InvokeCompletedEventArgs into DeleteDossierCompletedEventArgs and
        /// raises DeleteDossierCompleted, skipping all work when nothing is subscribed.
        /// </summary>
        private void OnDeleteDossierOperationCompleted(object arg) {
            if ((this.DeleteDossierCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteDossierCompleted(this, new DeleteDossierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// The only operation in this set with a ref parameter. The dossier code goes out with the
        /// request and comes back, possibly changed, in the response, alongside a DataSet that
        /// carries the dossier data.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/SaveDossier", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveDossier(
                    string sUserName, 
                    string sPass, 
                    System.Data.DataSet ds, 
                    bool bIsEncrypt, 
                    ref string sDossierCode) {
            // The whole DataSet is serialized into the request body, so message size grows with
            // the number of rows and tables. sDossierCode is sent with the value it holds on
            // entry.
            object[] results = this.Invoke("SaveDossier", new object[] {
                        sUserName,
                        sPass,
                        ds,
                        bIsEncrypt,
                        sDossierCode});
            // The reply lists the return value first and then each ref or out parameter in
            // declared order, so index 1 is the returned dossier code. For example, a reply of
            // {true, "A7"} leaves the caller's variable as "A7" and returns true. This assignment
            // must run before the return, or the caller never sees the new code.
            sDossierCode = ((string)(results[1]));
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Here sDossierCode is taken by value, so the code sent back by the service cannot reach
        /// the caller's variable. It arrives only in the results array passed to
        /// SaveDossierCompleted.
        /// </summary>
        public void SaveDossierAsync(string sUserName, string sPass, System.Data.DataSet ds, bool bIsEncrypt, string sDossierCode) {
            this.SaveDossierAsync(sUserName, sPass, ds, bIsEncrypt, sDossierCode, null);
        }
        
        /// <summary>
        /// Builds the same five-element argument array as the blocking SaveDossier; the ref-ness of
        /// the code exists only in the blocking signature.
        /// </summary>
        public void SaveDossierAsync(string sUserName, string sPass, System.Data.DataSet ds, bool bIsEncrypt, string sDossierCode, object userState) {
            if ((this.SaveDossierOperationCompleted == null)) {
                this.SaveDossierOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveDossierOperationCompleted);
            }
            this.InvokeAsync("SaveDossier", new object[] {
                        sUserName,
                        sPass,
                        ds,
                        bIsEncrypt,
                        sDossierCode}, this.SaveDossierOperationCompleted, userState);
        }
        
        /// <summary>
        /// The results array handed on here holds two elements: the boolean at index 0 and the
        /// returned dossier code at index 1.
        /// </summary>
        private void OnSaveDossierOperationCompleted(object arg) {
            if ((this.SaveDossierCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveDossierCompleted(this, new SaveDossierCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends only the credentials and the flag, with no filter argument, and gets the firms
        /// back as one DataSet.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetAllFirms", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetAllFirms(string sUserName, string sPass, bool bIsEncrypt) {
            object[] results = this.Invoke("GetAllFirms", new object[] {
                        sUserName,
                        sPass,
                        bIsEncrypt});
            // The DataSet is built locally by deserializing the response, so edits to it stay on
            // the client unless another call sends them.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for GetAllFirmsAsync.
        /// </summary>
        public void GetAllFirmsAsync(string sUserName, string sPass, bool bIsEncrypt) {
            this.GetAllFirmsAsync(sUserName, sPass, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues GetAllFirms. The DataSet reply is delivered later inside
        /// GetAllFirmsCompletedEventArgs rather than returned here.
        /// </summary>
        public void GetAllFirmsAsync(string sUserName, string sPass, bool bIsEncrypt, object userState) {
            if ((this.GetAllFirmsOperationCompleted == null)) {
                this.GetAllFirmsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetAllFirmsOperationCompleted);
            }
            this.InvokeAsync("GetAllFirms", new object[] {
                        sUserName,
                        sPass,
                        bIsEncrypt}, this.GetAllFirmsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetAllFirmsCompleted with the wrapped outcome, and only when a handler is
        /// attached.
        /// </summary>
        private void OnGetAllFirmsOperationCompleted(object arg) {
            if ((this.GetAllFirmsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetAllFirmsCompleted(this, new GetAllFirmsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Looks up a single name by the integer iId and returns it as a string.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierFirmName", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetDossierFirmName(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            object[] results = this.Invoke("GetDossierFirmName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // The string cast is a reference cast, so a null value in the reply comes back as null
            // instead of throwing.
            return ((string)(results[0]));
        }
        
        public void GetDossierFirmNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            this.GetDossierFirmNameAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues GetDossierFirmName with iId in third position, matching the order of the blocking
        /// signature.
        /// </summary>
        public void GetDossierFirmNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            if ((this.GetDossierFirmNameOperationCompleted == null)) {
                this.GetDossierFirmNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierFirmNameOperationCompleted);
            }
            this.InvokeAsync("GetDossierFirmName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetDossierFirmNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Hands the string reply on through GetDossierFirmNameCompleted, when subscribed.
        /// </summary>
        private void OnGetDossierFirmNameOperationCompleted(object arg) {
            if ((this.GetDossierFirmNameCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierFirmNameCompleted(this, new GetDossierFirmNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Unlike GetDossierFirmName, this lookup is keyed by the dossier code string and returns a
        /// DataSet rather than a single value.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierFirms", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDossierFirms(string sUserName, string sPass, string sDossierCode, bool bIsEncrypt) {
            object[] results = this.Invoke("GetDossierFirms", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        bIsEncrypt});
            // Unboxes the DataSet reply from index zero.
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetDossierFirmsAsync(string sUserName, string sPass, string sDossierCode, bool bIsEncrypt) {
            this.GetDossierFirmsAsync(sUserName, sPass, sDossierCode, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues GetDossierFirms. Its outcome comes back only through GetDossierFirmsCompleted.
        /// </summary>
        public void GetDossierFirmsAsync(string sUserName, string sPass, string sDossierCode, bool bIsEncrypt, object userState) {
            if ((this.GetDossierFirmsOperationCompleted == null)) {
                this.GetDossierFirmsOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierFirmsOperationCompleted);
            }
            this.InvokeAsync("GetDossierFirms", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        bIsEncrypt}, this.GetDossierFirmsOperationCompleted, userState);
        }
        
        /// <summary>
        /// Wraps the finished GetDossierFirms call for its event, skipped when no handler exists.
        /// </summary>
        private void OnGetDossierFirmsOperationCompleted(object arg) {
            if ((this.GetDossierFirmsCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierFirmsCompleted(this, new GetDossierFirmsCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Links a firm to a dossier. It takes the dossier code string plus iFirmId, sLedgerType
        /// and bIsPurchase, with the flag in its usual last place.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/AddDossierFirm", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddDossierFirm(string sUserName, string sPass, string sDossierCode, int iFirmId, string sLedgerType, bool bIsPurchase, bool bIsEncrypt) {
            // Seven values go out in signature order. sDossierCode and sLedgerType are both
            // strings, so swapping them here would still serialize but send each under the wrong
            // element.
            object[] results = this.Invoke("AddDossierFirm", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        iFirmId,
                        sLedgerType,
                        bIsPurchase,
                        bIsEncrypt});
            // Boolean reply at index zero; faults are thrown by Invoke instead.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for AddDossierFirmAsync.
        /// </summary>
        public void AddDossierFirmAsync(string sUserName, string sPass, string sDossierCode, int iFirmId, string sLedgerType, bool bIsPurchase, bool bIsEncrypt) {
            this.AddDossierFirmAsync(sUserName, sPass, sDossierCode, iFirmId, sLedgerType, bIsPurchase, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues AddDossierFirm with the same seven values plus userState.
        /// </summary>
        public void AddDossierFirmAsync(string sUserName, string sPass, string sDossierCode, int iFirmId, string sLedgerType, bool bIsPurchase, bool bIsEncrypt, object userState) {
            if ((this.AddDossierFirmOperationCompleted == null)) {
                this.AddDossierFirmOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddDossierFirmOperationCompleted);
            }
            this.InvokeAsync("AddDossierFirm", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        iFirmId,
                        sLedgerType,
                        bIsPurchase,
                        bIsEncrypt}, this.AddDossierFirmOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises AddDossierFirmCompleted with the wrapped outcome when subscribed.
        /// </summary>
        private void OnAddDossierFirmOperationCompleted(object arg) {
            if ((this.AddDossierFirmCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.AddDossierFirmCompleted(this, new AddDossierFirmCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Same shape as AddDossierFirm, except the leading key is the integer iId instead of a
        /// dossier code string.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UpdateDossierFirm", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateDossierFirm(string sUserName, string sPass, int iId, int iFirmId, string sLedgerType, bool bIsPurchase, bool bIsEncrypt) {
            // iId and iFirmId are both integers and are adjacent. Their order in this array alone
            // decides which one the service receives as which.
            object[] results = this.Invoke("UpdateDossierFirm", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iFirmId,
                        sLedgerType,
                        bIsPurchase,
                        bIsEncrypt});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for UpdateDossierFirmAsync.
        /// </summary>
        public void UpdateDossierFirmAsync(string sUserName, string sPass, int iId, int iFirmId, string sLedgerType, bool bIsPurchase, bool bIsEncrypt) {
            this.UpdateDossierFirmAsync(sUserName, sPass, iId, iFirmId, sLedgerType, bIsPurchase, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues UpdateDossierFirm; nothing is returned to the caller until
        /// UpdateDossierFirmCompleted fires.
        /// </summary>
        public void UpdateDossierFirmAsync(string sUserName, string sPass, int iId, int iFirmId, string sLedgerType, bool bIsPurchase, bool bIsEncrypt, object userState) {
            if ((this.UpdateDossierFirmOperationCompleted == null)) {
                this.UpdateDossierFirmOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateDossierFirmOperationCompleted);
            }
            this.InvokeAsync("UpdateDossierFirm", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iFirmId,
                        sLedgerType,
                        bIsPurchase,
                        bIsEncrypt}, this.UpdateDossierFirmOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the finished call to UpdateDossierFirmCompleted, dropping it if nobody listens.
        /// </summary>
        private void OnUpdateDossierFirmOperationCompleted(object arg) {
            if ((this.UpdateDossierFirmCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateDossierFirmCompleted(this, new UpdateDossierFirmCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Removes a dossier-firm link by its integer iId, with the same argument layout as
        /// GetDossierFirmName.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/DeleteDossierFirm", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteDossierFirm(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Four values in signature order; the flag stays last.
            object[] results = this.Invoke("DeleteDossierFirm", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for DeleteDossierFirmAsync.
        /// </summary>
        public void DeleteDossierFirmAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            this.DeleteDossierFirmAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues DeleteDossierFirm and returns straight away.
        /// </summary>
        public void DeleteDossierFirmAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            if ((this.DeleteDossierFirmOperationCompleted == null)) {
                this.DeleteDossierFirmOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteDossierFirmOperationCompleted);
            }
            this.InvokeAsync("DeleteDossierFirm", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.DeleteDossierFirmOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises DeleteDossierFirmCompleted with the wrapped outcome when subscribed.
        /// </summary>
        private void OnDeleteDossierFirmOperationCompleted(object arg) {
            if ((this.DeleteDossierFirmCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteDossierFirmCompleted(this, new DeleteDossierFirmCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Fetches the ledgers attached to one dossier firm, keyed by the integer iDossierFirmId,
        /// as a DataSet.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierFirmLedgers", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDossierFirmLedgers(string sUserName, string sPass, int iDossierFirmId, bool bIsEncrypt) {
            object[] results = this.Invoke("GetDossierFirmLedgers", new object[] {
                        sUserName,
                        sPass,
                        iDossierFirmId,
                        bIsEncrypt});
            // Unboxes the DataSet at index zero.
            return ((System.Data.DataSet)(results[0]));
        }
        
        public void GetDossierFirmLedgersAsync(string sUserName, string sPass, int iDossierFirmId, bool bIsEncrypt) {
            this.GetDossierFirmLedgersAsync(sUserName, sPass, iDossierFirmId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues GetDossierFirmLedgers; the DataSet arrives in
        /// GetDossierFirmLedgersCompletedEventArgs.
        /// </summary>
        public void GetDossierFirmLedgersAsync(string sUserName, string sPass, int iDossierFirmId, bool bIsEncrypt, object userState) {
            if ((this.GetDossierFirmLedgersOperationCompleted == null)) {
                this.GetDossierFirmLedgersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierFirmLedgersOperationCompleted);
            }
            this.InvokeAsync("GetDossierFirmLedgers", new object[] {
                        sUserName,
                        sPass,
                        iDossierFirmId,
                        bIsEncrypt}, this.GetDossierFirmLedgersOperationCompleted, userState);
        }
        
        /// <summary>
        /// Wraps the finished call for GetDossierFirmLedgersCompleted.
        /// </summary>
        private void OnGetDossierFirmLedgersOperationCompleted(object arg) {
            if ((this.GetDossierFirmLedgersCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierFirmLedgersCompleted(this, new GetDossierFirmLedgersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Reverse lookup: it takes the integer iDossierFirmId and returns a string code.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierCode", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetDossierCode(string sUserName, string sPass, int iDossierFirmId, bool bIsEncrypt) {
            object[] results = this.Invoke("GetDossierCode", new object[] {
                        sUserName,
                        sPass,
                        iDossierFirmId,
                        bIsEncrypt});
            // A null string in the reply passes through the reference cast as null.
            return ((string)(results[0]));
        }
        
        public void GetDossierCodeAsync(string sUserName, string sPass, int iDossierFirmId, bool bIsEncrypt) {
            this.GetDossierCodeAsync(sUserName, sPass, iDossierFirmId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues GetDossierCode with the same four-value layout as the blocking call.
        /// </summary>
        public void GetDossierCodeAsync(string sUserName, string sPass, int iDossierFirmId, bool bIsEncrypt, object userState) {
            if ((this.GetDossierCodeOperationCompleted == null)) {
                this.GetDossierCodeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierCodeOperationCompleted);
            }
            this.InvokeAsync("GetDossierCode", new object[] {
                        sUserName,
                        sPass,
                        iDossierFirmId,
                        bIsEncrypt}, this.GetDossierCodeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises GetDossierCodeCompleted when a handler is attached.
        /// </summary>
        private void OnGetDossierCodeOperationCompleted(object arg) {
            if ((this.GetDossierCodeCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetDossierCodeCompleted(this, new GetDossierCodeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Returns a string description for the integer iId.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetLedgerDescription", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetLedgerDescription(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            object[] results = this.Invoke("GetLedgerDescription", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // Reference cast of the string reply; null passes through unchanged.
            return ((string)(results[0]));
        }
        
        public void GetLedgerDescriptionAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            this.GetLedgerDescriptionAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues GetLedgerDescription.
        /// </summary>
        public void GetLedgerDescriptionAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            if ((this.GetLedgerDescriptionOperationCompleted == null)) {
                this.GetLedgerDescriptionOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetLedgerDescriptionOperationCompleted);
            }
            this.InvokeAsync("GetLedgerDescription", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetLedgerDescriptionOperationCompleted, userState);
        }
        
        /// <summary>
        /// Forwards the reply to GetLedgerDescriptionCompleted.
        /// </summary>
        private void OnGetLedgerDescriptionOperationCompleted(object arg) {
            if ((this.GetLedgerDescriptionCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.GetLedgerDescriptionCompleted(this, new GetLedgerDescriptionCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Sends three integer ids, in the order iId, iDossierFirmId, iLedgerId. All three share
        /// one type, so a mix-up in argument order at a call site compiles and serializes silently.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/SaveDossierFirmLedger", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool SaveDossierFirmLedger(string sUserName, string sPass, int iId, int iDossierFirmId, int iLedgerId, bool bIsEncrypt) {
            // Array order mirrors the signature. The base class maps values by position, so the
            // order here decides which id the service receives in each slot.
            object[] results = this.Invoke("SaveDossierFirmLedger", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iDossierFirmId,
                        iLedgerId,
                        bIsEncrypt});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for SaveDossierFirmLedgerAsync.
        /// </summary>
        public void SaveDossierFirmLedgerAsync(string sUserName, string sPass, int iId, int iDossierFirmId, int iLedgerId, bool bIsEncrypt) {
            this.SaveDossierFirmLedgerAsync(sUserName, sPass, iId, iDossierFirmId, iLedgerId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues SaveDossierFirmLedger with the three ids and the flag.
        /// </summary>
        public void SaveDossierFirmLedgerAsync(string sUserName, string sPass, int iId, int iDossierFirmId, int iLedgerId, bool bIsEncrypt, object userState) {
            if ((this.SaveDossierFirmLedgerOperationCompleted == null)) {
                this.SaveDossierFirmLedgerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnSaveDossierFirmLedgerOperationCompleted);
            }
            this.InvokeAsync("SaveDossierFirmLedger", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iDossierFirmId,
                        iLedgerId,
                        bIsEncrypt}, this.SaveDossierFirmLedgerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Raises SaveDossierFirmLedgerCompleted with the wrapped outcome when subscribed.
        /// </summary>
        private void OnSaveDossierFirmLedgerOperationCompleted(object arg) {
            if ((this.SaveDossierFirmLedgerCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.SaveDossierFirmLedgerCompleted(this, new SaveDossierFirmLedgerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <summary>
        /// Removes one dossier-firm ledger entry by its integer iId.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/DeleteDossierFirmLedger", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteDossierFirmLedger(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Same four-value layout as DeleteDossierFirm, sent under a different operation name.
            object[] results = this.Invoke("DeleteDossierFirmLedger", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Null-userState shortcut for DeleteDossierFirmLedgerAsync.
        /// </summary>
        public void DeleteDossierFirmLedgerAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            this.DeleteDossierFirmLedgerAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Queues DeleteDossierFirmLedger and returns before the service answers.
        /// </summary>
        public void DeleteDossierFirmLedgerAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            if ((this.DeleteDossierFirmLedgerOperationCompleted == null)) {
                this.DeleteDossierFirmLedgerOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteDossierFirmLedgerOperationCompleted);
            }
            this.InvokeAsync("DeleteDossierFirmLedger", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.DeleteDossierFirmLedgerOperationCompleted, userState);
        }
        
        /// <summary>
        /// Last completion handler. Like the others, it does nothing when
        /// DeleteDossierFirmLedgerCompleted has no subscribers.
        /// </summary>
        private void OnDeleteDossierFirmLedgerOperationCompleted(object arg) {
            if ((this.DeleteDossierFirmLedgerCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.DeleteDossierFirmLedgerCompleted(this, new DeleteDossierFirmLedgerCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
