namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Diagnostics;
    using System.Web.Services;
    using System.ComponentModel;
    using System.Web.Services.Protocols;
    using System.Xml.Serialization;

    [System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "2.0.50727.4927")]
    [System.Diagnostics.DebuggerStepThroughAttribute()]
    [System.ComponentModel.DesignerCategoryAttribute("code")]
    [System.Web.Services.WebServiceBindingAttribute(Name="ServiceSoap", Namespace="http://webbroker.calvivan.com/")]
    public partial class Service : System.Web.Services.Protocols.SoapHttpClientProtocol {
        
        private System.Threading.SendOrPostCallback ReceiveBatchInfoToBookOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateBatchReceivedForBookOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateBatchDocumentBookReceivedOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateOrganizationOperationCompleted;
        
        private System.Threading.SendOrPostCallback CreateOrganizationProductsOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendBatchToCalvivanServerOperationCompleted;
        
        private System.Threading.SendOrPostCallback LoginOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossiersOperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadScansCompletedOperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadScansToServer2OperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadScansToServer3OperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadScansToServerOperationCompleted;
        
        private System.Threading.SendOrPostCallback UploadDocsToServerOperationCompleted;
        
        private System.Threading.SendOrPostCallback DownloadZipCompletedOperationCompleted;
        
        private System.Threading.SendOrPostCallback DownloadZipsFromServerOperationCompleted;
        
        private System.Threading.SendOrPostCallback SendBatchToDalmerenServerOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierFirmIndustryTypeListOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirmIndustryTypeListOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIndustryTypeListOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIndustryTypeIdOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateDossierFirmIndustryOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateFirmIndustryOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetInvoiceImageOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierScansMonitorOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetScansMonitorOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetBatchInfoProcessedDocsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetFirmFromGraydonOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReceiveBatchesPerBatchNumberOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReceiveBatchesPerHeaderOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateBatchHeaderLinecountOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateBatchHeadersOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteDossierOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveDossierOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetAllFirmsOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierFirmNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierFirmsOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddDossierFirmOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateDossierFirmOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteDossierFirmOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierFirmLedgersOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierCodeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetLedgerDescriptionOperationCompleted;
        
        private System.Threading.SendOrPostCallback SaveDossierFirmLedgerOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteDossierFirmLedgerOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierIndustryTypesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetDossierIndustryTypeNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddDossierIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateDossierIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteDossierIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureListOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureIndustryTypesOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureLedgersByNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureLedgersOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureLedgerIdOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetIndustryTypeIdFromJVOperationCompleted;
        
        private System.Threading.SendOrPostCallback ExistJointVentureIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback GetJointVentureIndustryTypeNameOperationCompleted;
        
        private System.Threading.SendOrPostCallback AddJointVentureIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback UpdateJointVentureIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback DeleteJointVentureIndustryTypeOperationCompleted;
        
        private System.Threading.SendOrPostCallback ReceiveBatchesDossierBookInfoOperationCompleted;
        
        private bool useDefaultCredentialsSetExplicitly;

        public Service() {
            this.Url = global::Talsatro.Software.ProSCAN.Properties.Settings.Default.ProSCANEngine_com_calvivan_webbroker_Service;
            if ((this.IsLocalFileSystemWebService(this.Url) == true)) {
                this.UseDefaultCredentials = true;
                this.useDefaultCredentialsSetExplicitly = false;
            }
            else {
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public new string Url {
            get {
                return base.Url;
            }
            set {
                if ((((this.IsLocalFileSystemWebService(base.Url) == true) 
                            && (this.useDefaultCredentialsSetExplicitly == false)) 
                            && (this.IsLocalFileSystemWebService(value) == false))) {
                    base.UseDefaultCredentials = false;
                }
                base.Url = value;
            }
        }
        
        public new bool UseDefaultCredentials {
            get {
                return base.UseDefaultCredentials;
            }
            set {
                base.UseDefaultCredentials = value;
                this.useDefaultCredentialsSetExplicitly = true;
            }
        }
        
        public event ReceiveBatchInfoToBookCompletedEventHandler ReceiveBatchInfoToBookCompleted;
        
        public event UpdateBatchReceivedForBookCompletedEventHandler UpdateBatchReceivedForBookCompleted;
        
        public event UpdateBatchDocumentBookReceivedCompletedEventHandler UpdateBatchDocumentBookReceivedCompleted;
        
        public event CreateOrganizationCompletedEventHandler CreateOrganizationCompleted;
        
        public event CreateOrganizationProductsCompletedEventHandler CreateOrganizationProductsCompleted;
        
        public event SendBatchToCalvivanServerCompletedEventHandler SendBatchToCalvivanServerCompleted;
        
        public event LoginCompletedEventHandler LoginCompleted;
        
        public event GetDossiersCompletedEventHandler GetDossiersCompleted;
        
        public event UploadScansCompletedCompletedEventHandler UploadScansCompletedCompleted;
        
        public event UploadScansToServer2CompletedEventHandler UploadScansToServer2Completed;
        
        public event UploadScansToServer3CompletedEventHandler UploadScansToServer3Completed;
        
        public event UploadScansToServerCompletedEventHandler UploadScansToServerCompleted;
        
        public event UploadDocsToServerCompletedEventHandler UploadDocsToServerCompleted;
        
        public event DownloadZipCompletedCompletedEventHandler DownloadZipCompletedCompleted;
        
        public event DownloadZipsFromServerCompletedEventHandler DownloadZipsFromServerCompleted;
        
        public event SendBatchToDalmerenServerCompletedEventHandler SendBatchToDalmerenServerCompleted;
        
        public event GetDossierFirmIndustryTypeListCompletedEventHandler GetDossierFirmIndustryTypeListCompleted;
        
        public event GetFirmIndustryTypeListCompletedEventHandler GetFirmIndustryTypeListCompleted;
        
        public event GetIndustryTypeListCompletedEventHandler GetIndustryTypeListCompleted;
        
        public event GetIndustryTypeCompletedEventHandler GetIndustryTypeCompleted;
        
        public event GetIndustryTypeIdCompletedEventHandler GetIndustryTypeIdCompleted;
        
        public event UpdateDossierFirmIndustryCompletedEventHandler UpdateDossierFirmIndustryCompleted;
        
        public event UpdateFirmIndustryCompletedEventHandler UpdateFirmIndustryCompleted;
        
        public event GetInvoiceImageCompletedEventHandler GetInvoiceImageCompleted;
        
        public event GetDossierScansMonitorCompletedEventHandler GetDossierScansMonitorCompleted;
        
        public event GetScansMonitorCompletedEventHandler GetScansMonitorCompleted;
        
        public event GetBatchInfoProcessedDocsCompletedEventHandler GetBatchInfoProcessedDocsCompleted;
        
        public event GetFirmFromGraydonCompletedEventHandler GetFirmFromGraydonCompleted;
        
        public event ReceiveBatchesPerBatchNumberCompletedEventHandler ReceiveBatchesPerBatchNumberCompleted;
        
        public event ReceiveBatchesPerHeaderCompletedEventHandler ReceiveBatchesPerHeaderCompleted;
        
        public event UpdateBatchHeaderLinecountCompletedEventHandler UpdateBatchHeaderLinecountCompleted;
        
        public event UpdateBatchHeadersCompletedEventHandler UpdateBatchHeadersCompleted;
        
        public event DeleteDossierCompletedEventHandler DeleteDossierCompleted;
        
        public event SaveDossierCompletedEventHandler SaveDossierCompleted;
        
        public event GetAllFirmsCompletedEventHandler GetAllFirmsCompleted;
        
        public event GetDossierFirmNameCompletedEventHandler GetDossierFirmNameCompleted;
        
        public event GetDossierFirmsCompletedEventHandler GetDossierFirmsCompleted;
        
        public event AddDossierFirmCompletedEventHandler AddDossierFirmCompleted;
        
        public event UpdateDossierFirmCompletedEventHandler UpdateDossierFirmCompleted;
        
        public event DeleteDossierFirmCompletedEventHandler DeleteDossierFirmCompleted;
        
        public event GetDossierFirmLedgersCompletedEventHandler GetDossierFirmLedgersCompleted;
        
        public event GetDossierCodeCompletedEventHandler GetDossierCodeCompleted;
        
        public event GetLedgerDescriptionCompletedEventHandler GetLedgerDescriptionCompleted;
        
        public event SaveDossierFirmLedgerCompletedEventHandler SaveDossierFirmLedgerCompleted;
        
        public event DeleteDossierFirmLedgerCompletedEventHandler DeleteDossierFirmLedgerCompleted;
        
        public event GetDossierIndustryTypesCompletedEventHandler GetDossierIndustryTypesCompleted;
        
        public event GetDossierIndustryTypeNameCompletedEventHandler GetDossierIndustryTypeNameCompleted;
        
        public event AddDossierIndustryTypeCompletedEventHandler AddDossierIndustryTypeCompleted;
        
        public event UpdateDossierIndustryTypeCompletedEventHandler UpdateDossierIndustryTypeCompleted;
        
        public event DeleteDossierIndustryTypeCompletedEventHandler DeleteDossierIndustryTypeCompleted;
        
        public event GetJointVentureListCompletedEventHandler GetJointVentureListCompleted;
        
        public event GetJointVentureNameCompletedEventHandler GetJointVentureNameCompleted;
        
        public event GetJointVentureIndustryTypesCompletedEventHandler GetJointVentureIndustryTypesCompleted;
        
        public event GetJointVentureLedgersByNameCompletedEventHandler GetJointVentureLedgersByNameCompleted;
        
        public event GetJointVentureLedgersCompletedEventHandler GetJointVentureLedgersCompleted;
        
        public event GetJointVentureLedgerIdCompletedEventHandler GetJointVentureLedgerIdCompleted;
        
        public event GetIndustryTypeIdFromJVCompletedEventHandler GetIndustryTypeIdFromJVCompleted;
        
        public event ExistJointVentureIndustryTypeCompletedEventHandler ExistJointVentureIndustryTypeCompleted;
        
        public event GetJointVentureIndustryTypeNameCompletedEventHandler GetJointVentureIndustryTypeNameCompleted;
        
        public event AddJointVentureIndustryTypeCompletedEventHandler AddJointVentureIndustryTypeCompleted;
        
        public event UpdateJointVentureIndustryTypeCompletedEventHandler UpdateJointVentureIndustryTypeCompleted;
        
        public event DeleteJointVentureIndustryTypeCompletedEventHandler DeleteJointVentureIndustryTypeCompleted;
        
        public event ReceiveBatchesDossierBookInfoCompletedEventHandler ReceiveBatchesDossierBookInfoCompleted;
    }
}
