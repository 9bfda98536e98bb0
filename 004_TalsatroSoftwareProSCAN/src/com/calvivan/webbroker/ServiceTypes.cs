// The delegates and event-argument classes of the web-broker proxy, in the pattern wsdl.exe writes them:
// Result is the call's return value (results[0]), then its out/ref values in order.
namespace Talsatro.Software.ProSCAN.com.calvivan.webbroker {
    using System.Data;

    /// <summary>
    /// Every typed completion event in this namespace follows this signature. The sender is the
    /// object raising the event, and e carries the outcome. The args class below pairs with it and
    /// reads two result slots: the DataSet and a bool.
    /// </summary>
    public delegate void ReceiveBatchInfoToBookCompletedEventHandler(object sender, ReceiveBatchInfoToBookCompletedEventArgs e);

    public partial class ReceiveBatchInfoToBookCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Holds the raw values of the finished call, as the same array reference the constructor
        /// received. Slot 0 holds the DataSet and slot 1 the bool, so a successful call needs at
        /// least two entries here.
        /// </summary>
        private object[] results;

        /// <summary>
        /// The constructor is internal, so only code in this assembly creates these args.
        /// exception, cancelled and userState go to AsyncCompletedEventArgs, which exposes them as
        /// Error, Cancelled and UserState. If exception is non-null or cancelled is true, every
        /// getter throws before it touches results.
        /// </summary>
        internal ReceiveBatchInfoToBookCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            // The array is kept without a copy, so later changes to the caller's array show
            // through the getters.
            this.results = results;
        }

        /// <summary>
        /// RaiseExceptionIfNecessary runs first. A stored exception comes back wrapped in a
        /// TargetInvocationException, and a cancelled call raises InvalidOperationException. Only a
        /// successful, uncancelled call reaches the cast. A null slot 0 casts to a null DataSet
        /// rather than throwing, so handlers must test for null themselves.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }

        /// <summary>
        /// Slot 1 is unboxed to bool, so a null entry throws NullReferenceException and a non-bool
        /// entry throws InvalidCastException, rather than giving false. The same guard as Result
        /// runs first, so reading this after an error throws the same way.
        /// </summary>
        public bool bRecordFnd { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[1])); } }
    }

    /// <summary>
    /// Handler type for a call whose only output is a bool, which the class below reads from slot
    /// 0.
    /// </summary>
    public delegate void UpdateBatchReceivedForBookCompletedEventHandler(object sender, UpdateBatchReceivedForBookCompletedEventArgs e);

    public partial class UpdateBatchReceivedForBookCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Only slot 0 is read for this operation; any further entries are ignored.
        /// </summary>
        private object[] results;

        /// <summary>
        /// Like every constructor in this namespace, it stores the array and hands the other three
        /// arguments to the base class unchanged.
        /// </summary>
        internal UpdateBatchReceivedForBookCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes an object to bool. For example, results {true} gives true, while results {null}
        /// throws NullReferenceException instead of returning false, because bool is a value type.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Another outcome that is a single bool; its args class reads slot 0 the same way as the class
    /// above.
    /// </summary>
    public delegate void UpdateBatchDocumentBookReceivedCompletedEventHandler(object sender, UpdateBatchDocumentBookReceivedCompletedEventArgs e);

    public partial class UpdateBatchDocumentBookReceivedCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateBatchDocumentBookReceivedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// A handler that must not throw should check Error and Cancelled first. This getter
        /// rethrows any failure as a TargetInvocationException, with the original exception as its
        /// InnerException.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call whose outcome is an int in slot 0.
    /// </summary>
    public delegate void CreateOrganizationCompletedEventHandler(object sender, CreateOrganizationCompletedEventArgs e);

    public partial class CreateOrganizationCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal CreateOrganizationCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxing to int needs the stored object to be a boxed int exactly. A boxed long or short
        /// throws InvalidCastException even when the value would fit.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a second call with an int outcome, paired with the class below.
    /// </summary>
    public delegate void CreateOrganizationProductsCompletedEventHandler(object sender, CreateOrganizationProductsCompletedEventArgs e);

    public partial class CreateOrganizationProductsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal CreateOrganizationProductsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Uses the same int unboxing as the getter above. A zero comes back like any other value,
        /// because nothing here treats 0 as a failure.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call whose outcome is a DataSet.
    /// </summary>
    public delegate void SendBatchToCalvivanServerCompletedEventHandler(object sender, SendBatchToCalvivanServerCompletedEventArgs e);

    public partial class SendBatchToCalvivanServerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal SendBatchToCalvivanServerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// The short name DataSet resolves through the using System.Data directive inside the
        /// namespace. It is the same type that other getters here write out as System.Data.DataSet.
        /// </summary>
        public DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// The outcome of this call is a bool in slot 0 and nothing more.
    /// </summary>
    public delegate void LoginCompletedEventHandler(object sender, LoginCompletedEventArgs e);

    public partial class LoginCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        /// <summary>
        /// UserState returns whatever object the caller supplied when it started the call. One
        /// handler can use it to tell overlapping calls apart.
        /// </summary>
        internal LoginCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Reading Result on a cancelled call throws InvalidOperationException. A handler that
        /// wants false on cancellation has to test Cancelled first.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call that yields a DataSet in slot 0.
    /// </summary>
    public delegate void GetDossiersCompletedEventHandler(object sender, GetDossiersCompletedEventArgs e);

    public partial class GetDossiersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossiersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// This is a reference cast: a null slot gives null, and an object that is not a DataSet
        /// throws InvalidCastException.
        /// </summary>
        public DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// The name repeats "Completed", and so does the args class it takes. The two must stay
    /// matched, because the delegate's second parameter names that class.
    /// </summary>
    public delegate void UploadScansCompletedCompletedEventHandler(object sender, UploadScansCompletedCompletedEventArgs e);

    public partial class UploadScansCompletedCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UploadScansCompletedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes an int; a null or non-int slot 0 throws, just as in the other int getters.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call whose outcome is a string.
    /// </summary>
    public delegate void UploadScansToServer2CompletedEventHandler(object sender, UploadScansToServer2CompletedEventArgs e);

    public partial class UploadScansToServer2CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UploadScansToServer2CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casting null to string yields null. So an empty outcome may arrive as null or as an
        /// empty string, depending on what slot 0 holds, and a handler should allow for both.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// Handler whose outcome is a ResponseUploadScansToServer3 object.
    /// </summary>
    public delegate void UploadScansToServer3CompletedEventHandler(object sender, UploadScansToServer3CompletedEventArgs e);

    public partial class UploadScansToServer3CompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UploadScansToServer3CompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Reference cast to the XmlType-marked class declared at the end of the namespace. Null
        /// passes through as null, and an object of any other type throws InvalidCastException.
        /// </summary>
        public ResponseUploadScansToServer3 Result { get { this.RaiseExceptionIfNecessary(); return ((ResponseUploadScansToServer3)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with an int return value plus one string out value.
    /// </summary>
    public delegate void UploadScansToServerCompletedEventHandler(object sender, UploadScansToServerCompletedEventArgs e);

    public partial class UploadScansToServerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Two slots are used here: slot 0 holds the int return value and slot 1 the string out
        /// value.
        /// </summary>
        private object[] results;

        internal UploadScansToServerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// The int return value sits in slot 0. A null slot throws on unboxing instead of giving 0.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }

        /// <summary>
        /// The out value is read from slot 1 behind the same guard. After a failure or
        /// cancellation, it throws rather than returning a stale or null path.
        /// </summary>
        public string sRefPath { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }

    /// <summary>
    /// Handler for a call with an int outcome.
    /// </summary>
    public delegate void UploadDocsToServerCompletedEventHandler(object sender, UploadDocsToServerCompletedEventArgs e);

    public partial class UploadDocsToServerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        /// <summary>
        /// Stores the array and passes the rest to the base class, exactly as the other
        /// constructors do.
        /// </summary>
        internal UploadDocsToServerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to int under the usual guard.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Another doubled "Completed" name; the delegate and its args class have to keep the same
    /// spelling.
    /// </summary>
    public delegate void DownloadZipCompletedCompletedEventHandler(object sender, DownloadZipCompletedCompletedEventArgs e);

    public partial class DownloadZipCompletedCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal DownloadZipCompletedCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// The int outcome comes from slot 0; errors and cancellation throw before the unboxing.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for the widest outcome in this namespace: one return value and four out values.
    /// </summary>
    public delegate void DownloadZipsFromServerCompletedEventHandler(object sender, DownloadZipsFromServerCompletedEventArgs e);

    public partial class DownloadZipsFromServerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// A successful call needs at least five entries here. Slot 0 holds the return code, then
        /// the count, file name, file data and path in slots 1 to 4. A shorter array makes the
        /// later getters throw IndexOutOfRangeException.
        /// </summary>
        private object[] results;

        internal DownloadZipsFromServerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Only slot 0 belongs to Result. The getters below read slots 1 to 4 in parameter order,
        /// so reordering the service's out parameters would shift every one of them.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }

        /// <summary>
        /// Unboxes slot 1 to int. For example, results {0, 3, "a", "b", "c"} gives Result 0 and
        /// iFileCount 3.
        /// </summary>
        public int iFileCount { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[1])); } }

        /// <summary>
        /// Slot 2 is cast to string; null stays null.
        /// </summary>
        public string sFileName { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[2])); } }

        /// <summary>
        /// Slot 3 arrives as a string, not as bytes, so any conversion to bytes is left to the
        /// handler.
        /// </summary>
        public string sFileData { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[3])); } }

        /// <summary>
        /// Slot 4 is the last value. Every getter repeats RaiseExceptionIfNecessary, so after an
        /// error the first of the five to be read already throws.
        /// </summary>
        public string sRefPath { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[4])); } }
    }

    /// <summary>
    /// Handler for a call with a bool outcome.
    /// </summary>
    public delegate void SendBatchToDalmerenServerCompletedEventHandler(object sender, SendBatchToDalmerenServerCompletedEventArgs e);

    public partial class SendBatchToDalmerenServerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal SendBatchToDalmerenServerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool; a null slot throws rather than giving false.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a DataSet outcome.
    /// </summary>
    public delegate void GetDossierFirmIndustryTypeListCompletedEventHandler(object sender, GetDossierFirmIndustryTypeListCompletedEventArgs e);

    public partial class GetDossierFirmIndustryTypeListCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierFirmIndustryTypeListCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Each read repeats the error check and the cast, and returns the same DataSet reference
        /// every time. Changes a handler makes to its tables are therefore visible to later reads.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for another DataSet outcome, read from slot 0.
    /// </summary>
    public delegate void GetFirmIndustryTypeListCompletedEventHandler(object sender, GetFirmIndustryTypeListCompletedEventArgs e);

    public partial class GetFirmIndustryTypeListCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetFirmIndustryTypeListCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the DataSet in slot 0 under the same guard; null stays null.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome, paired with the class below.
    /// </summary>
    public delegate void GetIndustryTypeListCompletedEventHandler(object sender, GetIndustryTypeListCompletedEventArgs e);

    public partial class GetIndustryTypeListCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetIndustryTypeListCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Reference cast of slot 0; a non-DataSet value throws InvalidCastException.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetIndustryTypeCompletedEventHandler(object sender, GetIndustryTypeCompletedEventArgs e);

    public partial class GetIndustryTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetIndustryTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet once the error and cancel checks have passed.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// This handler also gets a DataSet, not an int, despite the Id in its name; the getter below
    /// casts to DataSet.
    /// </summary>
    public delegate void GetIndustryTypeIdCompletedEventHandler(object sender, GetIndustryTypeIdCompletedEventArgs e);

    public partial class GetIndustryTypeIdCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetIndustryTypeIdCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to DataSet; a boxed int stored here would throw InvalidCastException.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a bool outcome.
    /// </summary>
    public delegate void UpdateDossierFirmIndustryCompletedEventHandler(object sender, UpdateDossierFirmIndustryCompletedEventArgs e);

    public partial class UpdateDossierFirmIndustryCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateDossierFirmIndustryCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool after the guard.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a second bool outcome, paired with the class below.
    /// </summary>
    public delegate void UpdateFirmIndustryCompletedEventHandler(object sender, UpdateFirmIndustryCompletedEventArgs e);

    public partial class UpdateFirmIndustryCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateFirmIndustryCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// A false here comes only from a call that finished with Error null; a failed call throws
        /// instead.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a DataSet outcome.
    /// </summary>
    public delegate void GetInvoiceImageCompletedEventHandler(object sender, GetInvoiceImageCompletedEventArgs e);

    public partial class GetInvoiceImageCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetInvoiceImageCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// The outcome is typed as a DataSet, so any content arrives inside its tables rather than
        /// as a separate value.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetDossierScansMonitorCompletedEventHandler(object sender, GetDossierScansMonitorCompletedEventArgs e);

    public partial class GetDossierScansMonitorCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierScansMonitorCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet; a handler needs a null check before touching Tables.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome, paired with the class below.
    /// </summary>
    public delegate void GetScansMonitorCompletedEventHandler(object sender, GetScansMonitorCompletedEventArgs e);

    public partial class GetScansMonitorCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetScansMonitorCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Same DataSet read as above: the guard runs first, then a reference cast.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetBatchInfoProcessedDocsCompletedEventHandler(object sender, GetBatchInfoProcessedDocsCompletedEventArgs e);

    public partial class GetBatchInfoProcessedDocsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetBatchInfoProcessedDocsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to DataSet once RaiseExceptionIfNecessary has passed.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetFirmFromGraydonCompletedEventHandler(object sender, GetFirmFromGraydonCompletedEventArgs e);

    public partial class GetFirmFromGraydonCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetFirmFromGraydonCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the DataSet from slot 0; a failed call surfaces here as a
        /// TargetInvocationException.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void ReceiveBatchesPerBatchNumberCompletedEventHandler(object sender, ReceiveBatchesPerBatchNumberCompletedEventArgs e);

    public partial class ReceiveBatchesPerBatchNumberCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal ReceiveBatchesPerBatchNumberCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet under the same guard.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome, paired with the class below.
    /// </summary>
    public delegate void ReceiveBatchesPerHeaderCompletedEventHandler(object sender, ReceiveBatchesPerHeaderCompletedEventArgs e);

    public partial class ReceiveBatchesPerHeaderCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal ReceiveBatchesPerHeaderCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Reference cast of slot 0; null passes through unchanged.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a bool outcome.
    /// </summary>
    public delegate void UpdateBatchHeaderLinecountCompletedEventHandler(object sender, UpdateBatchHeaderLinecountCompletedEventArgs e);

    public partial class UpdateBatchHeaderLinecountCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateBatchHeaderLinecountCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool; the cancel and error checks come first.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a second bool outcome.
    /// </summary>
    public delegate void UpdateBatchHeadersCompletedEventHandler(object sender, UpdateBatchHeadersCompletedEventArgs e);

    public partial class UpdateBatchHeadersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateBatchHeadersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the bool from slot 0; a cancelled call throws InvalidOperationException here.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a bool outcome.
    /// </summary>
    public delegate void DeleteDossierCompletedEventHandler(object sender, DeleteDossierCompletedEventArgs e);

    public partial class DeleteDossierCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal DeleteDossierCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool under the guard.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a bool return value plus one string out value.
    /// </summary>
    public delegate void SaveDossierCompletedEventHandler(object sender, SaveDossierCompletedEventArgs e);

    public partial class SaveDossierCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        /// <summary>
        /// Slot 0 holds the bool and slot 1 the string, so a successful call needs two entries
        /// here.
        /// </summary>
        private object[] results;

        internal SaveDossierCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// The bool comes from slot 0; unboxing a null slot throws.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }

        /// <summary>
        /// Reads slot 1 as a string. For example, results {true, "X1"} gives Result true and
        /// sDossierCode "X1". A one-entry array makes this getter throw IndexOutOfRangeException
        /// while Result still works.
        /// </summary>
        public string sDossierCode { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[1])); } }
    }

    /// <summary>
    /// Handler for a call with a DataSet outcome.
    /// </summary>
    public delegate void GetAllFirmsCompletedEventHandler(object sender, GetAllFirmsCompletedEventArgs e);

    public partial class GetAllFirmsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetAllFirmsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet under the usual guard.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a string outcome.
    /// </summary>
    public delegate void GetDossierFirmNameCompletedEventHandler(object sender, GetDossierFirmNameCompletedEventArgs e);

    public partial class GetDossierFirmNameCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierFirmNameCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to string; a null entry comes back as null, not as an empty string.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetDossierFirmsCompletedEventHandler(object sender, GetDossierFirmsCompletedEventArgs e);

    public partial class GetDossierFirmsCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierFirmsCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the DataSet from slot 0 once the checks have passed.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a bool outcome.
    /// </summary>
    public delegate void AddDossierFirmCompletedEventHandler(object sender, AddDossierFirmCompletedEventArgs e);

    public partial class AddDossierFirmCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal AddDossierFirmCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void UpdateDossierFirmCompletedEventHandler(object sender, UpdateDossierFirmCompletedEventArgs e);

    public partial class UpdateDossierFirmCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateDossierFirmCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the bool from slot 0 under the guard.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void DeleteDossierFirmCompletedEventHandler(object sender, DeleteDossierFirmCompletedEventArgs e);

    public partial class DeleteDossierFirmCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal DeleteDossierFirmCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0; a non-bool entry throws InvalidCastException.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetDossierFirmLedgersCompletedEventHandler(object sender, GetDossierFirmLedgersCompletedEventArgs e);

    public partial class GetDossierFirmLedgersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierFirmLedgersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a string outcome.
    /// </summary>
    public delegate void GetDossierCodeCompletedEventHandler(object sender, GetDossierCodeCompletedEventArgs e);

    public partial class GetDossierCodeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierCodeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to string after the guard.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a string outcome.
    /// </summary>
    public delegate void GetLedgerDescriptionCompletedEventHandler(object sender, GetLedgerDescriptionCompletedEventArgs e);

    public partial class GetLedgerDescriptionCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetLedgerDescriptionCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a string; null stays null.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void SaveDossierFirmLedgerCompletedEventHandler(object sender, SaveDossierFirmLedgerCompletedEventArgs e);

    public partial class SaveDossierFirmLedgerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal SaveDossierFirmLedgerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void DeleteDossierFirmLedgerCompletedEventHandler(object sender, DeleteDossierFirmLedgerCompletedEventArgs e);

    public partial class DeleteDossierFirmLedgerCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal DeleteDossierFirmLedgerCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the bool from slot 0 under the guard.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetDossierIndustryTypesCompletedEventHandler(object sender, GetDossierIndustryTypesCompletedEventArgs e);

    public partial class GetDossierIndustryTypesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierIndustryTypesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to DataSet.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a string outcome.
    /// </summary>
    public delegate void GetDossierIndustryTypeNameCompletedEventHandler(object sender, GetDossierIndustryTypeNameCompletedEventArgs e);

    public partial class GetDossierIndustryTypeNameCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetDossierIndustryTypeNameCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a string after the error and cancel checks.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void AddDossierIndustryTypeCompletedEventHandler(object sender, AddDossierIndustryTypeCompletedEventArgs e);

    public partial class AddDossierIndustryTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal AddDossierIndustryTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to bool.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void UpdateDossierIndustryTypeCompletedEventHandler(object sender, UpdateDossierIndustryTypeCompletedEventArgs e);

    public partial class UpdateDossierIndustryTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal UpdateDossierIndustryTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the bool from slot 0.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a bool outcome.
    /// </summary>
    public delegate void DeleteDossierIndustryTypeCompletedEventHandler(object sender, DeleteDossierIndustryTypeCompletedEventArgs e);

    public partial class DeleteDossierIndustryTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal DeleteDossierIndustryTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0; a null entry throws rather than giving false.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetJointVentureListCompletedEventHandler(object sender, GetJointVentureListCompletedEventArgs e);

    public partial class GetJointVentureListCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureListCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a string outcome.
    /// </summary>
    public delegate void GetJointVentureNameCompletedEventHandler(object sender, GetJointVentureNameCompletedEventArgs e);

    public partial class GetJointVentureNameCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureNameCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to string under the guard.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetJointVentureIndustryTypesCompletedEventHandler(object sender, GetJointVentureIndustryTypesCompletedEventArgs e);

    public partial class GetJointVentureIndustryTypesCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureIndustryTypesCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns slot 0 as a DataSet.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetJointVentureLedgersByNameCompletedEventHandler(object sender, GetJointVentureLedgersByNameCompletedEventArgs e);

    public partial class GetJointVentureLedgersByNameCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureLedgersByNameCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to DataSet once the checks have passed.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a DataSet outcome.
    /// </summary>
    public delegate void GetJointVentureLedgersCompletedEventHandler(object sender, GetJointVentureLedgersCompletedEventArgs e);

    public partial class GetJointVentureLedgersCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureLedgersCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the DataSet from slot 0.
        /// </summary>
        public System.Data.DataSet Result { get { this.RaiseExceptionIfNecessary(); return ((System.Data.DataSet)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with an int outcome.
    /// </summary>
    public delegate void GetJointVentureLedgerIdCompletedEventHandler(object sender, GetJointVentureLedgerIdCompletedEventArgs e);

    public partial class GetJointVentureLedgerIdCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureLedgerIdCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Unboxes slot 0 to int; the stored object must be a boxed int exactly.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for an int outcome.
    /// </summary>
    public delegate void GetIndustryTypeIdFromJVCompletedEventHandler(object sender, GetIndustryTypeIdFromJVCompletedEventArgs e);

    public partial class GetIndustryTypeIdFromJVCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetIndustryTypeIdFromJVCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Returns the int from slot 0 under the usual guard.
        /// </summary>
        public int Result { get { this.RaiseExceptionIfNecessary(); return ((int)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a call with a bool outcome.
    /// </summary>
    public delegate void ExistJointVentureIndustryTypeCompletedEventHandler(object sender, ExistJointVentureIndustryTypeCompletedEventArgs e);

    public partial class ExistJointVentureIndustryTypeCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal ExistJointVentureIndustryTypeCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// A false result and a failed call are different cases here. false arrives only when Error
        /// is null, while a failure throws from this getter.
        /// </summary>
        public bool Result { get { this.RaiseExceptionIfNecessary(); return ((bool)(this.results[0])); } }
    }

    /// <summary>
    /// Handler for a string outcome.
    /// </summary>
    public delegate void GetJointVentureIndustryTypeNameCompletedEventHandler(object sender, GetJointVentureIndustryTypeNameCompletedEventArgs e);

    public partial class GetJointVentureIndustryTypeNameCompletedEventArgs : System.ComponentModel.AsyncCompletedEventArgs {
        private object[] results;

        internal GetJointVentureIndustryTypeNameCompletedEventArgs(object[] results, System.Exception exception, bool cancelled, object userState) : base(exception, cancelled, userState) {
            this.results = results;
        }

        /// <summary>
        /// Casts slot 0 to string; null passes through.
        /// </summary>
        public string Result { get { this.RaiseExceptionIfNecessary(); return ((string)(this.results[0])); } }
    }

    /// <summary>
    /// This delegate takes the base AsyncCompletedEventArgs, because the call returns no value, so
    /// there is no results array and no Result. Handlers must read e.Error and e.Cancelled
    /// themselves, since nothing calls RaiseExceptionIfNecessary for them.
    /// </summary>
    public delegate void AddJointVentureIndustryTypeCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Another operation with no return value; the handler reads the outcome from the base args'
    /// Error and Cancelled.
    /// </summary>
    public delegate void UpdateJointVentureIndustryTypeCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// No return value either; a handler that skips checking e.Error will miss a failed call
    /// without any exception.
    /// </summary>
    public delegate void DeleteJointVentureIndustryTypeCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    /// <summary>
    /// Uses the plain base args as well, so a handler gets nothing beyond Error, Cancelled and
    /// UserState.
    /// </summary>
    public delegate void ReceiveBatchesDossierBookInfoCompletedEventHandler(object sender, System.ComponentModel.AsyncCompletedEventArgs e);

    public partial class Service {
        private bool IsLocalFileSystemWebService(string url) {
            // Null and empty strings return false before a Uri is built, because the Uri
            // constructor throws on both.
            if (((url == null) || (url == string.Empty))) {
                return false;
            }
            // A relative or malformed string is not caught here; new Uri throws UriFormatException
            // to the caller instead of returning false.
            System.Uri wsUri = new System.Uri(url);
            // Port is either the explicit port or the scheme's default (80 for http, 443 for
            // https), and both defaults are below 1024. A local URL therefore has to name its port
            // to pass. The ordinal ignore-case compare accepts "localhost" in any casing but never
            // an IP address.
            if (((wsUri.Port >= 1024) && (string.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) == 0))) {
                return true;
            }
            return false;
        }

        /// <summary>
        /// The new modifier hides the inherited CancelAsync, so this method is bound only through a
        /// Service-typed reference. It passes userState unchanged to the base class's CancelAsync,
        /// which decides which pending call is affected.
        /// </summary>
        public new void CancelAsync(object userState) {
            base.CancelAsync(userState);
        }
    }

    /// <summary>The reply of UploadScansToServer3; no caller reads its members.</summary>
    [System.Xml.Serialization.XmlTypeAttribute(Namespace="http://webbroker.calvivan.com/")]
    public partial class ResponseUploadScansToServer3 {
    }
}
