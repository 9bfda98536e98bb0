/*
 * Client-side SOAP calls to a remote web service that returns batch information for booking, marks
 * batches and batch documents as received, and creates organizations. Each operation has a
 * blocking form and an Async form. The blocking form passes its arguments to Invoke in declared
 * order and casts entries of the returned object array. The Async form starts InvokeAsync and
 * reports back through a completion callback, which is created on first use and stored in a field
 * of the partial class so later calls of the same operation reuse it. The user name and password
 * arguments go with every call.
 */
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Web.Services;
    using System.Web.Services.Protocols;
    using System.ComponentModel;
    using System.Data;
    
    
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        /// <summary>
        /// The action URI and the request and response namespaces must match the service
        /// description. Literal use with the Wrapped style sends the parameters inside one element
        /// named after the operation.
        /// </summary>
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/ReceiveBatchInfoToBook", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public System.Data.DataSet ReceiveBatchInfoToBook(string sUserName, string sEncryptedPass, string sJVName, int iScanDocType, ref bool bRecordFnd, bool bIsEncrypt) {
            // Invoke finds this method's SOAP metadata by the name string, so the string must
            // equal the method name and the array must follow the parameter order. The incoming
            // bRecordFnd value is sent, and the server's value comes back in the results.
            object[] results = this.Invoke("ReceiveBatchInfoToBook", new object[] {
                        sUserName,
                        sEncryptedPass,
                        sJVName,
                        iScanDocType,
                        bRecordFnd,
                        bIsEncrypt});
            // With a ref parameter, results[0] holds the return value and results[1] the updated
            // ref value. A null there makes the unboxing cast throw, whereas a null DataSet is
            // simply returned as null.
            bRecordFnd = ((bool)(results[1]));
            return ((System.Data.DataSet)(results[0]));
        }
        
        /// <summary>
        /// Forwards to the overload below with a null userState, so handlers cannot tell
        /// overlapping calls apart by their state.
        /// </summary>
        public void ReceiveBatchInfoToBookAsync(string sUserName, string sEncryptedPass, string sJVName, int iScanDocType, bool bRecordFnd, bool bIsEncrypt) {
            this.ReceiveBatchInfoToBookAsync(sUserName, sEncryptedPass, sJVName, iScanDocType, bRecordFnd, bIsEncrypt, null);
        }
        
        /// <summary>
        /// Returns at once. The outcome arrives only through the completion callback, and a SOAP
        /// fault reaches the handler as Error instead of being thrown here.
        /// </summary>
        public void ReceiveBatchInfoToBookAsync(string sUserName, string sEncryptedPass, string sJVName, int iScanDocType, bool bRecordFnd, bool bIsEncrypt, object userState) {
            if ((this.ReceiveBatchInfoToBookOperationCompleted == null)) {
                // Built once and kept, so repeated async calls hand InvokeAsync the same delegate
                // instead of a new one each time.
                this.ReceiveBatchInfoToBookOperationCompleted = new System.Threading.SendOrPostCallback(this.OnReceiveBatchInfoToBookOperationCompleted);
            }
            // bRecordFnd is passed by value here, so the server's updated flag is never written
            // back to the caller. It is available only inside the completion arguments' Results.
            this.InvokeAsync("ReceiveBatchInfoToBook", new object[] {
                        sUserName,
                        sEncryptedPass,
                        sJVName,
                        iScanDocType,
                        bRecordFnd,
                        bIsEncrypt}, this.ReceiveBatchInfoToBookOperationCompleted, userState);
        }

        private void OnReceiveBatchInfoToBookOperationCompleted(object arg) {
            // The completion is raised through ReceiveBatchInfoToBookCompleted, not through any event declared above; when
            // nothing is attached to ReceiveBatchInfoToBookCompleted the result, including any error, is dropped without notice.
            if ((this.ReceiveBatchInfoToBookCompleted != null)) {
                // The cast holds because InvokeAsync passes InvokeCompletedEventArgs to the
                // SendOrPostCallback it was given.
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                // Error and Cancelled are forwarded unchanged, so a handler has to check them
                // before relying on the results array.
                this.ReceiveBatchInfoToBookCompleted(this, new ReceiveBatchInfoToBookCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UpdateBatchReceivedForBook", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateBatchReceivedForBook(string sUserName, string sEncryptedPass, string sJVName, string sBatchNumber, bool bIsEncrypt) {
            // Same pattern as the call above without a ref parameter, so only results[0] is
            // filled. A SOAP fault makes Invoke throw rather than return false.
            object[] results = this.Invoke("UpdateBatchReceivedForBook", new object[] {
                        sUserName,
                        sEncryptedPass,
                        sJVName,
                        sBatchNumber,
                        bIsEncrypt});
            // The unboxing cast throws if the response carried no boolean value.
            return ((bool)(results[0]));
        }
        
        /// <summary>
        /// Forwards with a null userState.
        /// </summary>
        public void UpdateBatchReceivedForBookAsync(string sUserName, string sEncryptedPass, string sJVName, string sBatchNumber, bool bIsEncrypt) {
            this.UpdateBatchReceivedForBookAsync(sUserName, sEncryptedPass, sJVName, sBatchNumber, bIsEncrypt, null);
        }
        
        public void UpdateBatchReceivedForBookAsync(string sUserName, string sEncryptedPass, string sJVName, string sBatchNumber, bool bIsEncrypt, object userState) {
            if ((this.UpdateBatchReceivedForBookOperationCompleted == null)) {
                // Cached on first use, like the other completion delegates, and reused by every
                // later call of this operation.
                this.UpdateBatchReceivedForBookOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateBatchReceivedForBookOperationCompleted);
            }
            this.InvokeAsync("UpdateBatchReceivedForBook", new object[] {
                        sUserName,
                        sEncryptedPass,
                        sJVName,
                        sBatchNumber,
                        bIsEncrypt}, this.UpdateBatchReceivedForBookOperationCompleted, userState);
        }
        
        private void OnUpdateBatchReceivedForBookOperationCompleted(object arg) {
            // The completion is raised through UpdateBatchReceivedForBookCompleted; with no handler attached the boolean result and
            // any error are discarded.
            if ((this.UpdateBatchReceivedForBookCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateBatchReceivedForBookCompleted(this, new UpdateBatchReceivedForBookCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/UpdateBatchDocumentBookReceived", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public bool UpdateBatchDocumentBookReceived(string sUserName, string sEncryptedPass, int iHeaderId, bool bIsEncrypt) {
            // Takes an integer header id rather than the JV name and batch number string pair used
            // by UpdateBatchReceivedForBook. The argument order again has to match the signature.
            object[] results = this.Invoke("UpdateBatchDocumentBookReceived", new object[] {
                        sUserName,
                        sEncryptedPass,
                        iHeaderId,
                        bIsEncrypt});
            return ((bool)(results[0]));
        }
        
        public void UpdateBatchDocumentBookReceivedAsync(string sUserName, string sEncryptedPass, int iHeaderId, bool bIsEncrypt) {
            // Forwards with a null userState.
            this.UpdateBatchDocumentBookReceivedAsync(sUserName, sEncryptedPass, iHeaderId, bIsEncrypt, null);
        }
        
        public void UpdateBatchDocumentBookReceivedAsync(string sUserName, string sEncryptedPass, int iHeaderId, bool bIsEncrypt, object userState) {
            if ((this.UpdateBatchDocumentBookReceivedOperationCompleted == null)) {
                // Cached on first use and reused by later calls.
                this.UpdateBatchDocumentBookReceivedOperationCompleted = new System.Threading.SendOrPostCallback(this.OnUpdateBatchDocumentBookReceivedOperationCompleted);
            }
            // The boolean result, or any fault, reaches the handler only through the completion
            // arguments.
            this.InvokeAsync("UpdateBatchDocumentBookReceived", new object[] {
                        sUserName,
                        sEncryptedPass,
                        iHeaderId,
                        bIsEncrypt}, this.UpdateBatchDocumentBookReceivedOperationCompleted, userState);
        }
        
        private void OnUpdateBatchDocumentBookReceivedOperationCompleted(object arg) {
            // The completion is raised through UpdateBatchDocumentBookReceivedCompleted; with no handler attached the result and any
            // error are discarded.
            if ((this.UpdateBatchDocumentBookReceivedCompleted != null)) {
                System.Web.Services.Protocols.InvokeCompletedEventArgs invokeArgs = ((System.Web.Services.Protocols.InvokeCompletedEventArgs)(arg));
                this.UpdateBatchDocumentBookReceivedCompleted(this, new UpdateBatchDocumentBookReceivedCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState));
            }
        }
        
        [System.Web.Services.Protocols.SoapDocumentMethodAttribute("http://webbroker.calvivan.com/CreateOrganization", RequestNamespace="http://webbroker.calvivan.com/", ResponseNamespace="http://webbroker.calvivan.com/", Use=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)]
        public int CreateOrganization(string sWebServiceUserName, string sWebServicePassword, string sOrgName, string sOrgAddress, string sOrgZipcode, string sOrgCity, int iOrgCountryId, string sOrgContactName) {
            // Eight arguments are sent in declared order, including the integer country id. Unlike
            // the batch calls, there is no encryption flag, and the credentials are named as web
            // service user name and password.
            object[] results = this.Invoke("CreateOrganization", new object[] {
                        sWebServiceUserName,
                        sWebServicePassword,
                        sOrgName,
                        sOrgAddress,
                        sOrgZipcode,
                        sOrgCity,
                        iOrgCountryId,
                        sOrgContactName});
            // The integer result is unboxed directly, so a missing or null value in the response
            // throws here instead of yielding zero.
            return ((int)(results[0]));
        }
        
        public void CreateOrganizationAsync(string sWebServiceUserName, string sWebServicePassword, string sOrgName, string sOrgAddress, string sOrgZipcode, string sOrgCity, int iOrgCountryId, string sOrgContactName) {
            // Forwards all eight arguments unchanged with a null userState.
            this.CreateOrganizationAsync(sWebServiceUserName, sWebServicePassword, sOrgName, sOrgAddress, sOrgZipcode, sOrgCity, iOrgCountryId, sOrgContactName, null);
        }
    }
}
