/*
 * Client-side wrappers for a SOAP web service's dossier industry type and joint venture
 * operations, built on SoapHttpClientProtocol. Each operation has three entry points. A blocking
 * method passes its own name and an ordered argument array to Invoke and casts the first reply
 * element to its return type. Two Async overloads send the same request through InvokeAsync and
 * return at once. The async path keeps one SendOrPostCallback field per operation, created on
 * first use, whose handler wraps the framework's InvokeCompletedEventArgs in an operation-specific
 * args object and raises the matching Completed event, so callers must subscribe to that event
 * before the call finishes to see any outcome. Every request carries sUserName and sPass first and
 * bIsEncrypt last, all passed on unchanged by this client.
 */
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;
    using System.ComponentModel;
    
    
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierIndustryTypes", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetDossierIndustryTypes(string sUserName, string sPass, string sDossierCode, bool bIsEncrypt) {
            // Invoke finds this method by the name string, serializes the array as the wrapped,
            // literal request body and blocks until the reply arrives; values are matched to
            // parameters by position, so the array must keep the method's parameter order.
            object[] results = base.Invoke("GetDossierIndustryTypes", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        bIsEncrypt});
            // With no out parameters in this operation, index 0 holds the only reply value; a
            // server fault never gets here, because Invoke throws it as a SoapException and a
            // transport failure as a WebException.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetDossierIndustryTypesAsync(string sUserName, string sPass, string sDossierCode, bool bIsEncrypt) {
            // Forwards with a null user state, so Completed handlers cannot tell two concurrent
            // calls made through this overload apart by UserState.
            this.GetDossierIndustryTypesAsync(sUserName, sPass, sDossierCode, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetDossierIndustryTypesAsync(string sUserName, string sPass, string sDossierCode, bool bIsEncrypt, object userState) {
            // The callback delegate is built on the first async call and kept in the field, so
            // later calls on this client instance reuse the same delegate.
            if ((this.GetDossierIndustryTypesOperationCompleted == null)) {
                // InvokeAsync will run this handler through the synchronization context captured
                // when the call starts, so a caller on a UI thread receives completion on that
                // thread.
                this.GetDossierIndustryTypesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierIndustryTypesOperationCompleted);
            }
            // Returns before the request is sent; userState travels unchanged to the Completed
            // event, where the caller can match the reply to this request.
            base.InvokeAsync("GetDossierIndustryTypes", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        bIsEncrypt}, this.GetDossierIndustryTypesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once for each finished async call of this operation, with success, failure or
        /// cancellation all packed into arg; it passes a failure on rather than throwing it.
        /// </summary>
        private void OnGetDossierIndustryTypesOperationCompleted(object arg) {
            // When GetDossierIndustryTypesCompleted is null the result is dropped, and nothing reports the outcome of the call.
            if ((this.GetDossierIndustryTypesCompleted != null)) {
                // The cast holds because this handler is only ever handed to InvokeAsync as its
                // callback, and InvokeAsync passes an InvokeCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Results, Error, Cancelled and UserState are copied into the typed args, and the
                // event is raised with this client as sender so a handler shared by several
                // clients knows which one finished.
                this.GetDossierIndustryTypesCompleted(this, new GetDossierIndustryTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetDossierIndustryTypeName", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetDossierIndustryTypeName(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Sends sUserName, sPass, iId, bIsEncrypt in that order; the array is object[], so a
            // wrong order still compiles and only shows up as a wrong request.
            object[] results = base.Invoke("GetDossierIndustryTypeName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // The reply string is cast and returned as it came, with no trimming or checking; an
            // empty string reaches the caller unchanged.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void GetDossierIndustryTypeNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Equivalent to the five-argument overload with a null user state.
            this.GetDossierIndustryTypeNameAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetDossierIndustryTypeNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            // Creates the callback only once per client; later calls of this operation find the
            // field already set.
            if ((this.GetDossierIndustryTypeNameOperationCompleted == null)) {
                // Points the stored delegate at the private handler that raises
                // GetDossierIndustryTypeNameCompleted.
                this.GetDossierIndustryTypeNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetDossierIndustryTypeNameOperationCompleted);
            }
            // The argument array mirrors the blocking call's array exactly, so both paths send the
            // same request body.
            base.InvokeAsync("GetDossierIndustryTypeName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetDossierIndustryTypeNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Receives the outcome of an asynchronous name lookup on the context captured when
        /// InvokeAsync was called.
        /// </summary>
        private void OnGetDossierIndustryTypeNameOperationCompleted(object arg) {
            // When GetDossierIndustryTypeNameCompleted is null the result of the call is dropped.
            if ((this.GetDossierIndustryTypeNameCompleted != null)) {
                // arg is cast rather than checked, since only InvokeAsync supplies it here.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error is set when the call failed, and Cancelled when it was aborted; the
                // handler is expected to check both before reading the result.
                this.GetDossierIndustryTypeNameCompleted(this, new GetDossierIndustryTypeNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/AddDossierIndustryType", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool AddDossierIndustryType(string sUserName, string sPass, string sDossierCode, int iIndTypeId, string sLedgerType, bool bIsEncrypt) {
            // Six values go out in this order: credentials, the dossier code, the industry type
            // id, the sLedgerType string as given, then the flag; the two strings sit apart, so a
            // swap between them would not be caught by the compiler.
            object[] results = base.Invoke("AddDossierIndustryType", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        iIndTypeId,
                        sLedgerType,
                        bIsEncrypt});
            // The add reports its outcome only through this bool; a false reply raises no
            // exception, so callers must test the return value themselves.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void AddDossierIndustryTypeAsync(string sUserName, string sPass, string sDossierCode, int iIndTypeId, string sLedgerType, bool bIsEncrypt) {
            // Delegates to the seven-argument overload with no user state.
            this.AddDossierIndustryTypeAsync(sUserName, sPass, sDossierCode, iIndTypeId, sLedgerType, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void AddDossierIndustryTypeAsync(string sUserName, string sPass, string sDossierCode, int iIndTypeId, string sLedgerType, bool bIsEncrypt, object userState) {
            // Shared per client instance, so every async add on this object goes through one
            // delegate and one handler.
            if ((this.AddDossierIndustryTypeOperationCompleted == null)) {
                // Links the callback to OnAddDossierIndustryTypeOperationCompleted, which turns
                // the framework's args into AddDossierIndustryTypeCompletedEventArgs.
                this.AddDossierIndustryTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnAddDossierIndustryTypeOperationCompleted);
            }
            // Same six values as the blocking AddDossierIndustryType, in the same order, followed
            // by the callback and the caller's state.
            base.InvokeAsync("AddDossierIndustryType", new object[] {
                        sUserName,
                        sPass,
                        sDossierCode,
                        iIndTypeId,
                        sLedgerType,
                        bIsEncrypt}, this.AddDossierIndustryTypeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for asynchronous adds; it forwards the bool reply inside Results
        /// without looking at it.
        /// </summary>
        private void OnAddDossierIndustryTypeOperationCompleted(object arg) {
            // When AddDossierIndustryTypeCompleted is null the outcome of the add is dropped, and any error goes unreported.
            if ((this.AddDossierIndustryTypeCompleted != null)) {
                // Safe cast of the framework's completion args, whose type is fixed by
                // InvokeAsync.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises the add event; when Error is set, Results carries no usable reply.
                this.AddDossierIndustryTypeCompleted(this, new AddDossierIndustryTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UpdateDossierIndustryType", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateDossierIndustryType(string sUserName, string sPass, int iId, int iIndTypeId, string sLedgerType, bool bIsEncrypt) {
            // Has the same shape as the add, but it is keyed by the record id iId instead of a
            // dossier code: id, industry type id, sLedgerType, then the flag.
            object[] results = base.Invoke("UpdateDossierIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iIndTypeId,
                        sLedgerType,
                        bIsEncrypt});
            // A false reply means the update was not reported as done; as with the add, no
            // exception is raised for it.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void UpdateDossierIndustryTypeAsync(string sUserName, string sPass, int iId, int iIndTypeId, string sLedgerType, bool bIsEncrypt) {
            // Passes null as user state to the full overload.
            this.UpdateDossierIndustryTypeAsync(sUserName, sPass, iId, iIndTypeId, sLedgerType, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void UpdateDossierIndustryTypeAsync(string sUserName, string sPass, int iId, int iIndTypeId, string sLedgerType, bool bIsEncrypt, object userState) {
            // The callback field is set once and then left in place for the lifetime of the
            // client.
            if ((this.UpdateDossierIndustryTypeOperationCompleted == null)) {
                // Binds the update completion handler.
                this.UpdateDossierIndustryTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateDossierIndustryTypeOperationCompleted);
            }
            // Must list iId before iIndTypeId, like the blocking call; both are ints, so a swap
            // would compile and silently update by the wrong key.
            base.InvokeAsync("UpdateDossierIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        iIndTypeId,
                        sLedgerType,
                        bIsEncrypt}, this.UpdateDossierIndustryTypeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Called after an asynchronous update completes, fails or is cancelled.
        /// </summary>
        private void OnUpdateDossierIndustryTypeOperationCompleted(object arg) {
            // When UpdateDossierIndustryTypeCompleted is null the outcome of the update is dropped.
            if ((this.UpdateDossierIndustryTypeCompleted != null)) {
                // Recovers the framework's completion data from the untyped callback argument.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Hands the outcome to UpdateDossierIndustryTypeCompleted subscribers with this
                // client as sender.
                this.UpdateDossierIndustryTypeCompleted(this, new UpdateDossierIndustryTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/DeleteDossierIndustryType", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool DeleteDossierIndustryType(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // A delete needs only the credentials, the record id and the flag.
            object[] results = base.Invoke("DeleteDossierIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // The bool reply is the delete's only outcome signal apart from a thrown fault.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void DeleteDossierIndustryTypeAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Shortcut overload without user state.
            this.DeleteDossierIndustryTypeAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void DeleteDossierIndustryTypeAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            // Lazily creates the delete callback on first use.
            if ((this.DeleteDossierIndustryTypeOperationCompleted == null)) {
                // Binds the callback to the handler that raises
                // DeleteDossierIndustryTypeCompleted.
                this.DeleteDossierIndustryTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnDeleteDossierIndustryTypeOperationCompleted);
            }
            // Starts the delete without waiting; the caller learns the result only through the
            // Completed event.
            base.InvokeAsync("DeleteDossierIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.DeleteDossierIndustryTypeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler for finished asynchronous deletes.
        /// </summary>
        private void OnDeleteDossierIndustryTypeOperationCompleted(object arg) {
            // When DeleteDossierIndustryTypeCompleted is null the outcome of the delete is dropped.
            if ((this.DeleteDossierIndustryTypeCompleted != null)) {
                // arg always comes from InvokeAsync, so the cast cannot meet another type.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Wraps the outcome in DeleteDossierIndustryTypeCompletedEventArgs and raises the
                // event.
                this.DeleteDossierIndustryTypeCompleted(this, new DeleteDossierIndustryTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureList", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJointVentureList(string sUserName, string sPass, int iOrgId, int iOrgType, bool bIsEncrypt) {
            // iOrgId and iOrgType sit side by side as ints; because the array is object[],
            // swapping them compiles and sends each value in the other's place.
            object[] results = base.Invoke("GetJointVentureList", new object[] {
                        sUserName,
                        sPass,
                        iOrgId,
                        iOrgType,
                        bIsEncrypt});
            // The reply is deserialized into a DataSet, and the caller receives it with whatever
            // tables and rows the server returned.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureListAsync(string sUserName, string sPass, int iOrgId, int iOrgType, bool bIsEncrypt) {
            // Calls the full overload with a null user state.
            this.GetJointVentureListAsync(sUserName, sPass, iOrgId, iOrgType, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureListAsync(string sUserName, string sPass, int iOrgId, int iOrgType, bool bIsEncrypt, object userState) {
            // The list callback is built once per client and reused by later list requests.
            if ((this.GetJointVentureListOperationCompleted == null)) {
                // Binds the list completion handler.
                this.GetJointVentureListOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureListOperationCompleted);
            }
            // Sends the same five values as the blocking GetJointVentureList, in the same order.
            base.InvokeAsync("GetJointVentureList", new object[] {
                        sUserName,
                        sPass,
                        iOrgId,
                        iOrgType,
                        bIsEncrypt}, this.GetJointVentureListOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs when an asynchronous list request ends.
        /// </summary>
        private void OnGetJointVentureListOperationCompleted(object arg) {
            // When GetJointVentureListCompleted is null the list that comes back is dropped.
            if ((this.GetJointVentureListCompleted != null)) {
                // Casts the framework's completion args, which InvokeAsync always supplies.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The DataSet travels inside Results of the typed args, together with any Error.
                this.GetJointVentureListCompleted(this, new GetJointVentureListCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureName", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetJointVentureName(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Looks up a single name by iId; the argument layout matches
            // GetDossierIndustryTypeName, but this sends a different operation name.
            object[] results = base.Invoke("GetJointVentureName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // The reply text is returned unchanged.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Null user state variant.
            this.GetJointVentureNameAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            // Lazily creates the callback for name lookups.
            if ((this.GetJointVentureNameOperationCompleted == null)) {
                // Binds it to OnGetJointVentureNameOperationCompleted.
                this.GetJointVentureNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureNameOperationCompleted);
            }
            // Asynchronous form of GetJointVentureName with the same four values.
            base.InvokeAsync("GetJointVentureName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetJointVentureNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Completion handler for asynchronous joint venture name lookups.
        /// </summary>
        private void OnGetJointVentureNameOperationCompleted(object arg) {
            // When GetJointVentureNameCompleted is null the result is dropped.
            if ((this.GetJointVentureNameCompleted != null)) {
                // Gets the InvokeCompletedEventArgs out of the untyped argument.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises GetJointVentureNameCompleted with the copied outcome.
                this.GetJointVentureNameCompleted(this, new GetJointVentureNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureIndustryTypes", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJointVentureIndustryTypes(string sUserName, string sPass, int iJVId, bool bIsEncrypt) {
            // Selects by the joint venture id iJVId and returns a DataSet.
            object[] results = base.Invoke("GetJointVentureIndustryTypes", new object[] {
                        sUserName,
                        sPass,
                        iJVId,
                        bIsEncrypt});
            // Index 0 holds the DataSet, since this operation has no out parameters.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureIndustryTypesAsync(string sUserName, string sPass, int iJVId, bool bIsEncrypt) {
            // Uses no user state.
            this.GetJointVentureIndustryTypesAsync(sUserName, sPass, iJVId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureIndustryTypesAsync(string sUserName, string sPass, int iJVId, bool bIsEncrypt, object userState) {
            // One callback per client for this operation.
            if ((this.GetJointVentureIndustryTypesOperationCompleted == null)) {
                // Binds the industry types completion handler.
                this.GetJointVentureIndustryTypesOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureIndustryTypesOperationCompleted);
            }
            // Same argument order as the blocking call: credentials, iJVId, flag.
            base.InvokeAsync("GetJointVentureIndustryTypes", new object[] {
                        sUserName,
                        sPass,
                        iJVId,
                        bIsEncrypt}, this.GetJointVentureIndustryTypesOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler invoked when the asynchronous industry types request finishes.
        /// </summary>
        private void OnGetJointVentureIndustryTypesOperationCompleted(object arg) {
            // When GetJointVentureIndustryTypesCompleted is null the result is dropped.
            if ((this.GetJointVentureIndustryTypesCompleted != null)) {
                // The cast matches what InvokeAsync passes to its callback.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Forwards the outcome to GetJointVentureIndustryTypesCompleted subscribers.
                this.GetJointVentureIndustryTypesCompleted(this, new GetJointVentureIndustryTypesCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureLedgersByName", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJointVentureLedgersByName(string sUserName, string sPass, string sJVName, bool bIsEncrypt) {
            // Selects by the joint venture name string instead of by id; sJVName is sent exactly
            // as given, with no trimming or case change here.
            object[] results = base.Invoke("GetJointVentureLedgersByName", new object[] {
                        sUserName,
                        sPass,
                        sJVName,
                        bIsEncrypt});
            // Returns the deserialized DataSet from index 0.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureLedgersByNameAsync(string sUserName, string sPass, string sJVName, bool bIsEncrypt) {
            // Delegates with a null user state.
            this.GetJointVentureLedgersByNameAsync(sUserName, sPass, sJVName, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureLedgersByNameAsync(string sUserName, string sPass, string sJVName, bool bIsEncrypt, object userState) {
            // Builds the by-name callback on first use.
            if ((this.GetJointVentureLedgersByNameOperationCompleted == null)) {
                // Binds it to the by-name completion handler.
                this.GetJointVentureLedgersByNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureLedgersByNameOperationCompleted);
            }
            // Keeps sJVName in third position, as the blocking call does.
            base.InvokeAsync("GetJointVentureLedgersByName", new object[] {
                        sUserName,
                        sPass,
                        sJVName,
                        bIsEncrypt}, this.GetJointVentureLedgersByNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler for asynchronous by-name ledger requests.
        /// </summary>
        private void OnGetJointVentureLedgersByNameOperationCompleted(object arg) {
            // When GetJointVentureLedgersByNameCompleted is null the result is dropped.
            if ((this.GetJointVentureLedgersByNameCompleted != null)) {
                // Retrieves the framework's completion data.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises GetJointVentureLedgersByNameCompleted with results and any error.
                this.GetJointVentureLedgersByNameCompleted(this, new GetJointVentureLedgersByNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureLedgers", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet GetJointVentureLedgers(string sUserName, string sPass, int iJVId, bool bIsEncrypt) {
            // Selects by the joint venture id; compare GetJointVentureLedgersByName, which sends a
            // name instead.
            object[] results = base.Invoke("GetJointVentureLedgers", new object[] {
                        sUserName,
                        sPass,
                        iJVId,
                        bIsEncrypt});
            // The DataSet reply is returned as deserialized.
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureLedgersAsync(string sUserName, string sPass, int iJVId, bool bIsEncrypt) {
            // Null user state forwarding overload.
            this.GetJointVentureLedgersAsync(sUserName, sPass, iJVId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureLedgersAsync(string sUserName, string sPass, int iJVId, bool bIsEncrypt, object userState) {
            // Lazily sets up the ledgers callback.
            if ((this.GetJointVentureLedgersOperationCompleted == null)) {
                // Binds the ledgers completion handler.
                this.GetJointVentureLedgersOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureLedgersOperationCompleted);
            }
            // Argument order matches GetJointVentureLedgers.
            base.InvokeAsync("GetJointVentureLedgers", new object[] {
                        sUserName,
                        sPass,
                        iJVId,
                        bIsEncrypt}, this.GetJointVentureLedgersOperationCompleted, userState);
        }
        
        /// <summary>
        /// Runs once per completed asynchronous ledgers request.
        /// </summary>
        private void OnGetJointVentureLedgersOperationCompleted(object arg) {
            // When GetJointVentureLedgersCompleted is null the result is dropped.
            if ((this.GetJointVentureLedgersCompleted != null)) {
                // Cast of the InvokeAsync completion args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Passes the outcome to GetJointVentureLedgersCompleted subscribers.
                this.GetJointVentureLedgersCompleted(this, new GetJointVentureLedgersCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureLedgerId", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int GetJointVentureLedgerId(string sUserName, string sPass, int iJVIndTypeId, bool bIsBusiness, bool bIsEncrypt) {
            // bIsBusiness and bIsEncrypt are adjacent bools, so swapping them compiles and sends
            // each flag in the other's place; order here is iJVIndTypeId, bIsBusiness, bIsEncrypt.
            object[] results = base.Invoke("GetJointVentureLedgerId", new object[] {
                        sUserName,
                        sPass,
                        iJVIndTypeId,
                        bIsBusiness,
                        bIsEncrypt});
            // The int reply is unboxed from index 0; if the reply carries 17, results is {17} and
            // the method returns 17.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureLedgerIdAsync(string sUserName, string sPass, int iJVIndTypeId, bool bIsBusiness, bool bIsEncrypt) {
            // Calls the full overload without user state.
            this.GetJointVentureLedgerIdAsync(sUserName, sPass, iJVIndTypeId, bIsBusiness, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureLedgerIdAsync(string sUserName, string sPass, int iJVIndTypeId, bool bIsBusiness, bool bIsEncrypt, object userState) {
            // The ledger id callback is created once per client.
            if ((this.GetJointVentureLedgerIdOperationCompleted == null)) {
                // Binds it to the ledger id completion handler.
                this.GetJointVentureLedgerIdOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureLedgerIdOperationCompleted);
            }
            // Keeps the two bools in the same order as the blocking call.
            base.InvokeAsync("GetJointVentureLedgerId", new object[] {
                        sUserName,
                        sPass,
                        iJVIndTypeId,
                        bIsBusiness,
                        bIsEncrypt}, this.GetJointVentureLedgerIdOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler for finished asynchronous ledger id lookups.
        /// </summary>
        private void OnGetJointVentureLedgerIdOperationCompleted(object arg) {
            // When GetJointVentureLedgerIdCompleted is null the ledger id is dropped.
            if ((this.GetJointVentureLedgerIdCompleted != null)) {
                // Recovers the InvokeCompletedEventArgs.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // The boxed int stays inside Results of the typed args.
                this.GetJointVentureLedgerIdCompleted(this, new GetJointVentureLedgerIdCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetIndustryTypeIdFromJV", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int GetIndustryTypeIdFromJV(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Sends a single id iId and expects an int back.
            object[] results = base.Invoke("GetIndustryTypeIdFromJV", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // Unboxes the int reply from index 0.
            return ((int)(results[0]));
        }
        
        /// <remarks/>
        public void GetIndustryTypeIdFromJVAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Null user state variant.
            this.GetIndustryTypeIdFromJVAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetIndustryTypeIdFromJVAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            // One callback per client for this lookup.
            if ((this.GetIndustryTypeIdFromJVOperationCompleted == null)) {
                // Binds the lookup completion handler.
                this.GetIndustryTypeIdFromJVOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetIndustryTypeIdFromJVOperationCompleted);
            }
            // Same four values as GetIndustryTypeIdFromJV.
            base.InvokeAsync("GetIndustryTypeIdFromJV", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetIndustryTypeIdFromJVOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler invoked when the asynchronous lookup ends.
        /// </summary>
        private void OnGetIndustryTypeIdFromJVOperationCompleted(object arg) {
            // When GetIndustryTypeIdFromJVCompleted is null the result is dropped.
            if ((this.GetIndustryTypeIdFromJVCompleted != null)) {
                // Casts the framework's completion args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises GetIndustryTypeIdFromJVCompleted with the outcome.
                this.GetIndustryTypeIdFromJVCompleted(this, new GetIndustryTypeIdFromJVCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/ExistJointVentureIndustryType", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool ExistJointVentureIndustryType(string sUserName, string sPass, int iJVId, int iIndTypeId, bool bIsEncrypt) {
            // Both ids are ints sent in the order iJVId, then iIndTypeId; swapping them would
            // compile and query the pair the other way round.
            object[] results = base.Invoke("ExistJointVentureIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iJVId,
                        iIndTypeId,
                        bIsEncrypt});
            // The bool reply answers the existence check; a fault is thrown by Invoke rather than
            // returned as false.
            return ((bool)(results[0]));
        }
        
        /// <remarks/>
        public void ExistJointVentureIndustryTypeAsync(string sUserName, string sPass, int iJVId, int iIndTypeId, bool bIsEncrypt) {
            // Forwards without user state.
            this.ExistJointVentureIndustryTypeAsync(sUserName, sPass, iJVId, iIndTypeId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void ExistJointVentureIndustryTypeAsync(string sUserName, string sPass, int iJVId, int iIndTypeId, bool bIsEncrypt, object userState) {
            // Lazily creates the existence check callback.
            if ((this.ExistJointVentureIndustryTypeOperationCompleted == null)) {
                // Binds it to the existence check completion handler.
                this.ExistJointVentureIndustryTypeOperationCompleted = new System.Threading.SendOrPostCallback(this.OnExistJointVentureIndustryTypeOperationCompleted);
            }
            // Same argument order as the blocking check.
            base.InvokeAsync("ExistJointVentureIndustryType", new object[] {
                        sUserName,
                        sPass,
                        iJVId,
                        iIndTypeId,
                        bIsEncrypt}, this.ExistJointVentureIndustryTypeOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler for completed asynchronous existence checks.
        /// </summary>
        private void OnExistJointVentureIndustryTypeOperationCompleted(object arg) {
            // When ExistJointVentureIndustryTypeCompleted is null the answer is dropped.
            if ((this.ExistJointVentureIndustryTypeCompleted != null)) {
                // The cast is fixed by InvokeAsync's callback contract.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises ExistJointVentureIndustryTypeCompleted; when Error is set, Results
                // carries no usable answer.
                this.ExistJointVentureIndustryTypeCompleted(this, new ExistJointVentureIndustryTypeCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        /// <remarks/>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/GetJointVentureIndustryTypeName", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public string GetJointVentureIndustryTypeName(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // The argument layout matches the other name lookups, and the operation name string
            // chooses which one the server runs.
            object[] results = base.Invoke("GetJointVentureIndustryTypeName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt});
            // The reply string is returned without checks.
            return ((string)(results[0]));
        }
        
        /// <remarks/>
        public void GetJointVentureIndustryTypeNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt) {
            // Null user state overload.
            this.GetJointVentureIndustryTypeNameAsync(sUserName, sPass, iId, bIsEncrypt, null);
        }
        
        /// <remarks/>
        public void GetJointVentureIndustryTypeNameAsync(string sUserName, string sPass, int iId, bool bIsEncrypt, object userState) {
            // The last lazily built callback in this group, again one per client.
            if ((this.GetJointVentureIndustryTypeNameOperationCompleted == null)) {
                // Binds the industry type name completion handler.
                this.GetJointVentureIndustryTypeNameOperationCompleted = new System.Threading.SendOrPostCallback(this.OnGetJointVentureIndustryTypeNameOperationCompleted);
            }
            // Sends the same four values as GetJointVentureIndustryTypeName.
            base.InvokeAsync("GetJointVentureIndustryTypeName", new object[] {
                        sUserName,
                        sPass,
                        iId,
                        bIsEncrypt}, this.GetJointVentureIndustryTypeNameOperationCompleted, userState);
        }
        
        /// <summary>
        /// Handler for finished asynchronous industry type name lookups.
        /// </summary>
        private void OnGetJointVentureIndustryTypeNameOperationCompleted(object arg) {
            // When GetJointVentureIndustryTypeNameCompleted is null the name is dropped.
            if ((this.GetJointVentureIndustryTypeNameCompleted != null)) {
                // Casts the framework's completion args.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Raises GetJointVentureIndustryTypeNameCompleted with this client as sender.
                this.GetJointVentureIndustryTypeNameCompleted(this, new GetJointVentureIndustryTypeNameCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
    }
}
