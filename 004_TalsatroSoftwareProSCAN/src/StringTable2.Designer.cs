namespace Talsatro.Software.ProSCAN {
    using System;
    
    
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    internal class StringTable2 {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal StringTable2() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("Talsatro.Software.ProSCAN.StringTable2", typeof(StringTable2).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        /// <summary>
        ///   Remplace la propriété CurrentUICulture du thread actuel pour toutes
        ///   les recherches de ressources à l'aide de cette classe de ressource fortement typée.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        internal static string DB_RETRIEVEBATCHFORDOSSIERTOCOMMON_INVOICEPROCESSSTART_FR {
            get {
                return ResourceManager.GetString("DB.RETRIEVEBATCHFORDOSSIERTOCOMMON.INVOICEPROCESSSTART.FR", resourceCulture);
            }
        }
        
        internal static string DB_RETRIEVEBATCHFORDOSSIERTOCOMMON_INVOICEPROCESSSTART_NL {
            get {
                return ResourceManager.GetString("DB.RETRIEVEBATCHFORDOSSIERTOCOMMON.INVOICEPROCESSSTART.NL", resourceCulture);
            }
        }
        
        internal static string DB_RETRIEVEBATCHFORDOSSIERTOCOMMON_INVOICEPROCESSSTART_US {
            get {
                return ResourceManager.GetString("DB.RETRIEVEBATCHFORDOSSIERTOCOMMON.INVOICEPROCESSSTART.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_CLEANING_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.CLEANING.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_CLEANING_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.CLEANING.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_CLEANING_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.CLEANING.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_COPYING_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.COPYING.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_COPYING_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.COPYING.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_COPYING_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.COPYING.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_CREATEINVOICE_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.CREATEINVOICE.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_CREATEINVOICE_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.CREATEINVOICE.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_CREATEINVOICE_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.CREATEINVOICE.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_INVOICEPROCESS_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.INVOICEPROCESS.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_INVOICEPROCESS_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.INVOICEPROCESS.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_INVOICEPROCESS_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.INVOICEPROCESS.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_MERGING_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.MERGING.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_MERGING_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.MERGING.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_MERGING_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.MERGING.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_NEWOCR_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.NEWOCR.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_NEWOCR_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.NEWOCR.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_NEWOCR_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.NEWOCR.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_SAVING_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.SAVING.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_SAVING_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.SAVING.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESS_SAVING_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESS.SAVING.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_CREATEINVOICE_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.CREATEINVOICE.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_CREATEINVOICE_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.CREATEINVOICE.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_CREATEINVOICE_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.CREATEINVOICE.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_DALMEREN_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.DALMEREN.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_DALMEREN_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.DALMEREN.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_DALMEREN_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.DALMEREN.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_PROCESSINVOICE_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.PROCESSINVOICE.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_PROCESSINVOICE_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.PROCESSINVOICE.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_PROCESSINVOICE_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.PROCESSINVOICE.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_RECREATE_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.RECREATE.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_RECREATE_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.RECREATE.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_RECREATE_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.RECREATE.US", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_SAVINGDB_FR {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.SAVINGDB.FR", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_SAVINGDB_NL {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.SAVINGDB.NL", resourceCulture);
            }
        }
        
        internal static string GLOBAL_CLASS_INIPROSCANPROGRESSWEBSERVICE_SAVINGDB_US {
            get {
                return ResourceManager.GetString("GLOBAL_CLASS.INIPROSCANPROGRESSWEBSERVICE.SAVINGDB.US", resourceCulture);
            }
        }
        
        internal static string DALMEREN_PROCESS_INVOICEPROCESSEDEVENTRAISED_INVOICEPROCESSSTART_FR {
            get {
                return ResourceManager.GetString("DALMEREN_PROCESS.INVOICEPROCESSEDEVENTRAISED.INVOICEPROCESSSTART.FR", resourceCulture);
            }
        }
        
        internal static string DALMEREN_PROCESS_INVOICEPROCESSEDEVENTRAISED_INVOICEPROCESSSTART_NL {
            get {
                return ResourceManager.GetString("DALMEREN_PROCESS.INVOICEPROCESSEDEVENTRAISED.INVOICEPROCESSSTART.NL", resourceCulture);
            }
        }
        
        internal static string DALMEREN_PROCESS_INVOICEPROCESSEDEVENTRAISED_INVOICEPROCESSSTART_US {
            get {
                return ResourceManager.GetString("DALMEREN_PROCESS.INVOICEPROCESSEDEVENTRAISED.INVOICEPROCESSSTART.US", resourceCulture);
            }
        }
        
        internal static string DALMEREN_PROCESS_STARTKIREANPROCESS_INVOICEPROCESSSTART_FR {
            get {
                return ResourceManager.GetString("DALMEREN_PROCESS.STARTKIREANPROCESS.INVOICEPROCESSSTART.FR", resourceCulture);
            }
        }
        
        internal static string DALMEREN_PROCESS_STARTKIREANPROCESS_INVOICEPROCESSSTART_NL {
            get {
                return ResourceManager.GetString("DALMEREN_PROCESS.STARTKIREANPROCESS.INVOICEPROCESSSTART.NL", resourceCulture);
            }
        }
        
        internal static string DALMEREN_PROCESS_STARTKIREANPROCESS_INVOICEPROCESSSTART_US {
            get {
                return ResourceManager.GetString("DALMEREN_PROCESS.STARTKIREANPROCESS.INVOICEPROCESSSTART.US", resourceCulture);
            }
        }
        
        internal static string OCR_TORLATIX_ONDOCPAGES_NEWOCRWITHVALUE_FR {
            get {
                return ResourceManager.GetString("OCR_TORLATIX.ONDOCPAGES.NEWOCRWITHVALUE.FR", resourceCulture);
            }
        }
        
        internal static string OCR_TORLATIX_ONDOCPAGES_NEWOCRWITHVALUE_NL {
            get {
                return ResourceManager.GetString("OCR_TORLATIX.ONDOCPAGES.NEWOCRWITHVALUE.NL", resourceCulture);
            }
        }
        
        internal static string OCR_TORLATIX_ONDOCPAGES_NEWOCRWITHVALUE_US {
            get {
                return ResourceManager.GetString("OCR_TORLATIX.ONDOCPAGES.NEWOCRWITHVALUE.US", resourceCulture);
            }
        }
        
        internal static string OCR_TORLATIX_STARTOCRPROCESS_NEWOCRWITHVALUE_FR {
            get {
                return ResourceManager.GetString("OCR_TORLATIX.STARTOCRPROCESS.NEWOCRWITHVALUE.FR", resourceCulture);
            }
        }
        
        internal static string OCR_TORLATIX_STARTOCRPROCESS_NEWOCRWITHVALUE_NL {
            get {
                return ResourceManager.GetString("OCR_TORLATIX.STARTOCRPROCESS.NEWOCRWITHVALUE.NL", resourceCulture);
            }
        }
        
        internal static string OCR_TORLATIX_STARTOCRPROCESS_NEWOCRWITHVALUE_US {
            get {
                return ResourceManager.GetString("OCR_TORLATIX.STARTOCRPROCESS.NEWOCRWITHVALUE.US", resourceCulture);
            }
        }
        
        internal static string OCR_STARTOCRONBATCH_PROCESSING_FR {
            get {
                return ResourceManager.GetString("OCR.STARTOCRONBATCH.PROCESSING.FR", resourceCulture);
            }
        }
        
        internal static string OCR_STARTOCRONBATCH_PROCESSING_NL {
            get {
                return ResourceManager.GetString("OCR.STARTOCRONBATCH.PROCESSING.NL", resourceCulture);
            }
        }
        
        internal static string OCR_STARTOCRONBATCH_PROCESSING_US {
            get {
                return ResourceManager.GetString("OCR.STARTOCRONBATCH.PROCESSING.US", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_PROSCANPROGRESS_CREATEINVOICE_FR {
            get {
                return ResourceManager.GetString("PROSCANENGINE.PROSCANPROGRESS.CREATEINVOICE.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_PROSCANPROGRESS_CREATEINVOICE_NL {
            get {
                return ResourceManager.GetString("PROSCANENGINE.PROSCANPROGRESS.CREATEINVOICE.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_PROSCANPROGRESS_CREATEINVOICE_US {
            get {
                return ResourceManager.GetString("PROSCANENGINE.PROSCANPROGRESS.CREATEINVOICE.US", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_RETRIEVEINVOICEFORWEBSERVICE_INVOICEPROCESSSTART_FR {
            get {
                return ResourceManager.GetString("PROSCANENGINE.RETRIEVEINVOICEFORWEBSERVICE.INVOICEPROCESSSTART.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_RETRIEVEINVOICEFORWEBSERVICE_INVOICEPROCESSSTART_NL {
            get {
                return ResourceManager.GetString("PROSCANENGINE.RETRIEVEINVOICEFORWEBSERVICE.INVOICEPROCESSSTART.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_RETRIEVEINVOICEFORWEBSERVICE_INVOICEPROCESSSTART_US {
            get {
                return ResourceManager.GetString("PROSCANENGINE.RETRIEVEINVOICEFORWEBSERVICE.INVOICEPROCESSSTART.US", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTPROCESSOCR_NEWOCRCOUNT_FR {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTPROCESSOCR.NEWOCRCOUNT.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTPROCESSOCR_NEWOCRCOUNT_NL {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTPROCESSOCR.NEWOCRCOUNT.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTPROCESSOCR_NEWOCRCOUNT_US {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTPROCESSOCR.NEWOCRCOUNT.US", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTWEBSERVICENEWOCR_INVOICETREATEMENT_FR {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTWEBSERVICENEWOCR.INVOICETREATEMENT.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTWEBSERVICENEWOCR_INVOICETREATEMENT_NL {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTWEBSERVICENEWOCR.INVOICETREATEMENT.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTWEBSERVICENEWOCR_INVOICETREATEMENT_US {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTWEBSERVICENEWOCR.INVOICETREATEMENT.US", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTWEBSERVICENEWOCR_RECREATESTART_FR {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTWEBSERVICENEWOCR.RECREATESTART.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTWEBSERVICENEWOCR_RECREATESTART_NL {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTWEBSERVICENEWOCR.RECREATESTART.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANENGINE_STARTWEBSERVICENEWOCR_RECREATESTART_US {
            get {
                return ResourceManager.GetString("PROSCANENGINE.STARTWEBSERVICENEWOCR.RECREATESTART.US", resourceCulture);
            }
        }
        
        internal static string PROSCANOCRTEMPLATE_COPYTEMPLATELOCALTOTEMPLATEGLOBAL_NOVATNUMBER_FR {
            get {
                return ResourceManager.GetString("PROSCANOCRTEMPLATE.COPYTEMPLATELOCALTOTEMPLATEGLOBAL.NOVATNUMBER.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANOCRTEMPLATE_COPYTEMPLATELOCALTOTEMPLATEGLOBAL_NOVATNUMBER_NL {
            get {
                return ResourceManager.GetString("PROSCANOCRTEMPLATE.COPYTEMPLATELOCALTOTEMPLATEGLOBAL.NOVATNUMBER.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANOCRTEMPLATE_COPYTEMPLATELOCALTOTEMPLATEGLOBAL_NOVATNUMBER_US {
            get {
                return ResourceManager.GetString("PROSCANOCRTEMPLATE.COPYTEMPLATELOCALTOTEMPLATEGLOBAL.NOVATNUMBER.US", resourceCulture);
            }
        }
        
        internal static string PROSCANOCRTEMPLATE_SAVEGLOBALTEMPLATE_NOVATNUMBER_FR {
            get {
                return ResourceManager.GetString("PROSCANOCRTEMPLATE.SAVEGLOBALTEMPLATE.NOVATNUMBER.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANOCRTEMPLATE_SAVEGLOBALTEMPLATE_NOVATNUMBER_NL {
            get {
                return ResourceManager.GetString("PROSCANOCRTEMPLATE.SAVEGLOBALTEMPLATE.NOVATNUMBER.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANOCRTEMPLATE_SAVEGLOBALTEMPLATE_NOVATNUMBER_US {
            get {
                return ResourceManager.GetString("PROSCANOCRTEMPLATE.SAVEGLOBALTEMPLATE.NOVATNUMBER.US", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS__CTOR_TITLEFORM_FR {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS..CTOR.TITLEFORM.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS__CTOR_TITLEFORM_NL {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS..CTOR.TITLEFORM.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS__CTOR_TITLEFORM_US {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS..CTOR.TITLEFORM.US", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS__CTOR_TITLELABEL_FR {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS..CTOR.TITLELABEL.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS__CTOR_TITLELABEL_NL {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS..CTOR.TITLELABEL.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS__CTOR_TITLELABEL_US {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS..CTOR.TITLELABEL.US", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS_SETPROGRESSTITLE_TITLEFORM_FR {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS.SETPROGRESSTITLE.TITLEFORM.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS_SETPROGRESSTITLE_TITLEFORM_NL {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS.SETPROGRESSTITLE.TITLEFORM.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANPROGRESS_SETPROGRESSTITLE_TITLEFORM_US {
            get {
                return ResourceManager.GetString("PROSCANPROGRESS.SETPROGRESSTITLE.TITLEFORM.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_COPIEGLOLOC_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.COPIEGLOLOC.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_COPIEGLOLOC_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.COPIEGLOLOC.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_COPIEGLOLOC_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.COPIEGLOLOC.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_COPIELOCGLO_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.COPIELOCGLO.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_COPIELOCGLO_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.COPIELOCGLO.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_COPIELOCGLO_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.COPIELOCGLO.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DeletePage_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DeletePage.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DeletePage_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DeletePage.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DeletePage_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DeletePage.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DELGLO_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DELGLO.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DELGLO_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DELGLO.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DELGLO_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DELGLO.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DELLOC_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DELLOC.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DELLOC_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DELLOC.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_DELLOC_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.DELLOC.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_FitToPage_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.FitToPage.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_FitToPage_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.FitToPage.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_FitToPage_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.FitToPage.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_FitToWidth_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.FitToWidth.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_FitToWidth_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.FitToWidth.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_FitToWidth_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.FitToWidth.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_GLOBAL_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.GLOBAL.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_GLOBAL_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.GLOBAL.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_GLOBAL_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.GLOBAL.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_IMPORTFIRM_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.IMPORTFIRM.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_IMPORTFIRM_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.IMPORTFIRM.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_IMPORTFIRM_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.IMPORTFIRM.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_Invoice_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.Invoice.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_Invoice_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.Invoice.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_Invoice_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.Invoice.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_LOCAL_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.LOCAL.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_LOCAL_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.LOCAL.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_LOCAL_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.LOCAL.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_NextPage_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.NextPage.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_NextPage_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.NextPage.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_NextPage_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.NextPage.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceComment_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceComment.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceComment_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceComment.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceComment_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceComment.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDate_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDate.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDate_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDate.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDate_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDate.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDescription_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDescription.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDescription_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDescription.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDescription_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDescription.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDueDate_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDueDate.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDueDate_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDueDate.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceDueDate_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceDueDate.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceMainTable_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceMainTable.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceMainTable_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceMainTable.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceMainTable_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceMainTable.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceSubTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceSubTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceSubTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceSubTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceSubTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceSubTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceVATTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceVATTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceVATTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceVATTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceVATTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceVATTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceVCS_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceVCS.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceVCS_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceVCS.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrInvoiceVCS_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrInvoiceVCS.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrPurchases_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrPurchases.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrPurchases_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrPurchases.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrPurchases_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrPurchases.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrSales_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrSales.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrSales_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrSales.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrSales_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrSales.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_OcrTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.OcrTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PageCount_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PageCount.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PageCount_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PageCount.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PageCount_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PageCount.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PreviousPage_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PreviousPage.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PreviousPage_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PreviousPage.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PreviousPage_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PreviousPage.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ProSCANVerification_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ProSCANVerification.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ProSCANVerification_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ProSCANVerification.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ProSCANVerification_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ProSCANVerification.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyAccountNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyAccountNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyAccountNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyAccountNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyAccountNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyAccountNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyAddress_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyAddress.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyAddress_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyAddress.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyAddress_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyAddress.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyBIC_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyBIC.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyBIC_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyBIC.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyBIC_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyBIC.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyCity_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyCity.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyCity_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyCity.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyCity_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyCity.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyEmail_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyEmail.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyEmail_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyEmail.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyEmail_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyEmail.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyFaxNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyFaxNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyFaxNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyFaxNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyFaxNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyFaxNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyIBAN_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyIBAN.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyIBAN_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyIBAN.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyIBAN_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyIBAN.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyInternetAdress_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyInternetAdress.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyInternetAdress_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyInternetAdress.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyInternetAdress_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyInternetAdress.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyName_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyName.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyName_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyName.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyName_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyName.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyPhoneNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyPhoneNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyPhoneNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyPhoneNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyPhoneNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyPhoneNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanySpecialField_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanySpecialField.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanySpecialField_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanySpecialField.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanySpecialField_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanySpecialField.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyVATNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyVATNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyVATNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyVATNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyVATNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyVATNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyWebVATNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyWebVATNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyWebVATNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyWebVATNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyWebVATNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyWebVATNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyZipCode_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyZipCode.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyZipCode_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyZipCode.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_PurchOcrCompanyZipCode_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.PurchOcrCompanyZipCode.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RecognizedFields_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RecognizedFields.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RecognizedFields_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RecognizedFields.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RecognizedFields_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RecognizedFields.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RotateLeft_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RotateLeft.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RotateLeft_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RotateLeft.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RotateLeft_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RotateLeft.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RotateRight_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RotateRight.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RotateRight_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RotateRight.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_RotateRight_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.RotateRight.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_TemplateFields_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.TemplateFields.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_TemplateFields_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.TemplateFields.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_TemplateFields_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.TemplateFields.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_tsMenu_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.tsMenu.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_tsMenu_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.tsMenu.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_tsMenu_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.tsMenu.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ZoomIn_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ZoomIn.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ZoomIn_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ZoomIn.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ZoomIn_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ZoomIn.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ZoomOut_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ZoomOut.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ZoomOut_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ZoomOut.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION__CTOR_ZoomOut_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION..CTOR.ZoomOut.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_ADDTEMPLATEFIELD_NonExisting_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.ADDTEMPLATEFIELD.NonExisting.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_ADDTEMPLATEFIELD_NonExisting_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.ADDTEMPLATEFIELD.NonExisting.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_ADDTEMPLATEFIELD_NonExisting_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.ADDTEMPLATEFIELD.NonExisting.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_ADDTEMPLATEFIELD_NotAddTemplate_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.ADDTEMPLATEFIELD.NotAddTemplate.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_ADDTEMPLATEFIELD_NotAddTemplate_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.ADDTEMPLATEFIELD.NotAddTemplate.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_ADDTEMPLATEFIELD_NotAddTemplate_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.ADDTEMPLATEFIELD.NotAddTemplate.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_DELETEPAGE_DeletePage_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.DELETEPAGE.DeletePage.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_DELETEPAGE_DeletePage_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.DELETEPAGE.DeletePage.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_DELETEPAGE_DeletePage_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.DELETEPAGE.DeletePage.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceComment_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceComment.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceComment_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceComment.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceComment_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceComment.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceDate_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceDate.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceDate_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceDate.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceDate_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceDate.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceDueDate_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceDueDate.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceDueDate_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceDueDate.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceDueDate_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceDueDate.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceNumber_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceNumber.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceNumber_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceNumber.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceNumber_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceNumber.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceSubTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceSubTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceSubTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceSubTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceSubTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceSubTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceVATTotal_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceVATTotal.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceVATTotal_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceVATTotal.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceVATTotal_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceVATTotal.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceVCS_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceVCS.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceVCS_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceVCS.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_GETTRANSLATEDFIELD_OcrInvoiceVCS_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.GETTRANSLATEDFIELD.OcrInvoiceVCS.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_AddInfoCustomer_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.AddInfoCustomer.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_AddInfoCustomer_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.AddInfoCustomer.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_AddInfoCustomer_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.AddInfoCustomer.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_AddInfoSupplier_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.AddInfoSupplier.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_AddInfoSupplier_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.AddInfoSupplier.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_AddInfoSupplier_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.AddInfoSupplier.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_UpdatedInfo_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.UpdatedInfo.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_UpdatedInfo_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.UpdatedInfo.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_IMPORTFIRM_UpdatedInfo_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.IMPORTFIRM.UpdatedInfo.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKADDFIELD_CannotAddField_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKADDFIELD.CannotAddField.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKADDFIELD_CannotAddField_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKADDFIELD.CannotAddField.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKADDFIELD_CannotAddField_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKADDFIELD.CannotAddField.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKADDFIELD_overlapping_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKADDFIELD.overlapping.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKADDFIELD_overlapping_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKADDFIELD.overlapping.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKADDFIELD_overlapping_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKADDFIELD.overlapping.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_ADDTEMPLATEFIELD_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.ADDTEMPLATEFIELD.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_ADDTEMPLATEFIELD_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.ADDTEMPLATEFIELD.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_ADDTEMPLATEFIELD_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.ADDTEMPLATEFIELD.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_DELETETABLE_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.DELETETABLE.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_DELETETABLE_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.DELETETABLE.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_DELETETABLE_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.DELETETABLE.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_DELETETEMPLATEFIELD_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.DELETETEMPLATEFIELD.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_DELETETEMPLATEFIELD_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.DELETETEMPLATEFIELD.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_DELETETEMPLATEFIELD_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.DELETETEMPLATEFIELD.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_OCRONTHEFLY_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.OCRONTHEFLY.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_OCRONTHEFLY_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.OCRONTHEFLY.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT_OCRONTHEFLY_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.M_CTLPAGEPICTUREBOX_CLICKMENUCONTEXT.OCRONTHEFLY.US", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_UPDATEPAGECOUNTLABEL_Page_FR {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.UPDATEPAGECOUNTLABEL.Page.FR", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_UPDATEPAGECOUNTLABEL_Page_NL {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.UPDATEPAGECOUNTLABEL.Page.NL", resourceCulture);
            }
        }
        
        internal static string PROSCANVERIFICATION_UPDATEPAGECOUNTLABEL_Page_US {
            get {
                return ResourceManager.GetString("PROSCANVERIFICATION.UPDATEPAGECOUNTLABEL.Page.US", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSCANNINGFROMFILESYSTEM_COPYINGNOFILE_FR {
            get {
                return ResourceManager.GetString("SCANNING.STARTSCANNINGFROMFILESYSTEM.COPYINGNOFILE.FR", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSCANNINGFROMFILESYSTEM_COPYINGNOFILE_NL {
            get {
                return ResourceManager.GetString("SCANNING.STARTSCANNINGFROMFILESYSTEM.COPYINGNOFILE.NL", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSCANNINGFROMFILESYSTEM_COPYINGNOFILE_US {
            get {
                return ResourceManager.GetString("SCANNING.STARTSCANNINGFROMFILESYSTEM.COPYINGNOFILE.US", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGMULTIINVOICEMULTIPAGEWITHSEPARATOR_MERGINGCLEANFILE_FR {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGMULTIINVOICEMULTIPAGEWITHSEPARATOR.MERGINGCLEANFILE.FR", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGMULTIINVOICEMULTIPAGEWITHSEPARATOR_MERGINGCLEANFILE_NL {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGMULTIINVOICEMULTIPAGEWITHSEPARATOR.MERGINGCLEANFILE.NL", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGMULTIINVOICEMULTIPAGEWITHSEPARATOR_MERGINGCLEANFILE_US {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGMULTIINVOICEMULTIPAGEWITHSEPARATOR.MERGINGCLEANFILE.US", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGMULTIINVOICESINGLEPAGE_CLEANINGFILE_FR {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGMULTIINVOICESINGLEPAGE.CLEANINGFILE.FR", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGMULTIINVOICESINGLEPAGE_CLEANINGFILE_NL {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGMULTIINVOICESINGLEPAGE.CLEANINGFILE.NL", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGMULTIINVOICESINGLEPAGE_CLEANINGFILE_US {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGMULTIINVOICESINGLEPAGE.CLEANINGFILE.US", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGSINGLEINVOICEMULTIPAGE_CLEANINGFILE_FR {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGSINGLEINVOICEMULTIPAGE.CLEANINGFILE.FR", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGSINGLEINVOICEMULTIPAGE_CLEANINGFILE_NL {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGSINGLEINVOICEMULTIPAGE.CLEANINGFILE.NL", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGSINGLEINVOICEMULTIPAGE_CLEANINGFILE_US {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGSINGLEINVOICEMULTIPAGE.CLEANINGFILE.US", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGSINGLEINVOICEMULTIPAGE_MERGINGFILE_FR {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGSINGLEINVOICEMULTIPAGE.MERGINGFILE.FR", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGSINGLEINVOICEMULTIPAGE_MERGINGFILE_NL {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGSINGLEINVOICEMULTIPAGE.MERGINGFILE.NL", resourceCulture);
            }
        }
        
        internal static string SCANNING_STARTSEPARATINGSINGLEINVOICEMULTIPAGE_MERGINGFILE_US {
            get {
                return ResourceManager.GetString("SCANNING.STARTSEPARATINGSINGLEINVOICEMULTIPAGE.MERGINGFILE.US", resourceCulture);
            }
        }
        
        internal static string SCANNING_WRITEBATCHTODB_SAVINGFILE_FR {
            get {
                return ResourceManager.GetString("SCANNING.WRITEBATCHTODB.SAVINGFILE.FR", resourceCulture);
            }
        }
        
        internal static string SCANNING_WRITEBATCHTODB_SAVINGFILE_NL {
            get {
                return ResourceManager.GetString("SCANNING.WRITEBATCHTODB.SAVINGFILE.NL", resourceCulture);
            }
        }
        
        internal static string SCANNING_WRITEBATCHTODB_SAVINGFILE_US {
            get {
                return ResourceManager.GetString("SCANNING.WRITEBATCHTODB.SAVINGFILE.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkDuplex_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkDuplex.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkDuplex_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkDuplex.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkDuplex_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkDuplex.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkOCRAfterScan_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkOCRAfterScan.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkOCRAfterScan_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkOCRAfterScan.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkOCRAfterScan_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkOCRAfterScan.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkVerificationAfterOCR_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkVerificationAfterOCR.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkVerificationAfterOCR_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkVerificationAfterOCR.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_chkVerificationAfterOCR_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.chkVerificationAfterOCR.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdAddScan_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdAddScan.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdAddScan_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdAddScan.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdAddScan_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdAddScan.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdDeleteFileList_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdDeleteFileList.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdDeleteFileList_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdDeleteFileList.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdDeleteFileList_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdDeleteFileList.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdNext_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdNext.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdNext_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdNext.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_cmdNext_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.cmdNext.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep1_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep1.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep1_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep1.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep1_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep1.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep2_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep2.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep2_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep2.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep2_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep2.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep3_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep3.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep3_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep3.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_gbstep3_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.gbstep3.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblAccountingYear_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblAccountingYear.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblAccountingYear_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblAccountingYear.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblAccountingYear_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblAccountingYear.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblDeleteFile_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblDeleteFile.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblDeleteFile_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblDeleteFile.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblDeleteFile_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblDeleteFile.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblFileCount_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblFileCount.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblFileCount_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblFileCount.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblFileCount_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblFileCount.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblResolution_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblResolution.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblResolution_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblResolution.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblResolution_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblResolution.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblSeparator_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblSeparator.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblSeparator_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblSeparator.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_lblSeparator_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.lblSeparator.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbFileSystem_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbFileSystem.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbFileSystem_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbFileSystem.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbFileSystem_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbFileSystem.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbPurchases_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbPurchases.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbPurchases_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbPurchases.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbPurchases_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbPurchases.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbSales_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbSales.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbSales_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbSales.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbSales_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbSales.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbScanner_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbScanner.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbScanner_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbScanner.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbScanner_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbScanner.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbTalsatroStamp_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbTalsatroStamp.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbTalsatroStamp_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbTalsatroStamp.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_rbTalsatroStamp_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.rbTalsatroStamp.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_ScanCount_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.ScanCount.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_ScanCount_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.ScanCount.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_ScanCount_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.ScanCount.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_ScanProfileUI_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.ScanProfileUI.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_ScanProfileUI_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.ScanProfileUI.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI__CTOR_ScanProfileUI_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI..CTOR.ScanProfileUI.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_CMDADDSCAN_CLICK_NOSCANSELECTED_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.CMDADDSCAN_CLICK.NOSCANSELECTED.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_CMDADDSCAN_CLICK_NOSCANSELECTED_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.CMDADDSCAN_CLICK.NOSCANSELECTED.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_CMDADDSCAN_CLICK_NOSCANSELECTED_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.CMDADDSCAN_CLICK.NOSCANSELECTED.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_cmdAddScan_Click_UnableToScan_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.cmdAddScan_Click.UnableToScan.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_cmdAddScan_Click_UnableToScan_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.cmdAddScan_Click.UnableToScan.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_cmdAddScan_Click_UnableToScan_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.cmdAddScan_Click.UnableToScan.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_BarCode_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.BarCode.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_BarCode_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.BarCode.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_BarCode_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.BarCode.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_BlankPage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.BlankPage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_BlankPage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.BlankPage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_BlankPage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.BlankPage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_TalsatroStamp_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.TalsatroStamp.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_TalsatroStamp_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.TalsatroStamp.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_FILLSEPARATORDATATABLE_TalsatroStamp_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.FILLSEPARATORDATATABLE.TalsatroStamp.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbMultiInvoiceMultiPage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbMultiInvoiceMultiPage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbMultiInvoiceMultiPage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbMultiInvoiceMultiPage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbMultiInvoiceMultiPage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbMultiInvoiceMultiPage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbMultiInvoiceSinglePage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbMultiInvoiceSinglePage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbMultiInvoiceSinglePage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbMultiInvoiceSinglePage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbMultiInvoiceSinglePage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbMultiInvoiceSinglePage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbSingleInvoiceMultiPage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbSingleInvoiceMultiPage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbSingleInvoiceMultiPage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbSingleInvoiceMultiPage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBFILESYSTEM_CHECKEDCHANGED_rbSingleInvoiceMultiPage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBFILESYSTEM_CHECKEDCHANGED.rbSingleInvoiceMultiPage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbMultiInvoiceMultiPage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbMultiInvoiceMultiPage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbMultiInvoiceMultiPage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbMultiInvoiceMultiPage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbMultiInvoiceMultiPage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbMultiInvoiceMultiPage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbMultiInvoiceSinglePage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbMultiInvoiceSinglePage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbMultiInvoiceSinglePage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbMultiInvoiceSinglePage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbMultiInvoiceSinglePage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbMultiInvoiceSinglePage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbSingleInvoiceMultiPage_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbSingleInvoiceMultiPage.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbSingleInvoiceMultiPage_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbSingleInvoiceMultiPage.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbSingleInvoiceMultiPage_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbSingleInvoiceMultiPage.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbSingleInvoiceMultiPageFlatBed_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbSingleInvoiceMultiPageFlatBed.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbSingleInvoiceMultiPageFlatBed_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbSingleInvoiceMultiPageFlatBed.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_RBSCANNER_CHECKEDCHANGED_rbSingleInvoiceMultiPageFlatBed_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.RBSCANNER_CHECKEDCHANGED.rbSingleInvoiceMultiPageFlatBed.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_REFRESHFILESYSTEMCOUNTER_FILESELECTED_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.REFRESHFILESYSTEMCOUNTER.FILESELECTED.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_REFRESHFILESYSTEMCOUNTER_FILESELECTED_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.REFRESHFILESYSTEMCOUNTER.FILESELECTED.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_REFRESHFILESYSTEMCOUNTER_FILESELECTED_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.REFRESHFILESYSTEMCOUNTER.FILESELECTED.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_REFRESHSCANCOUNTER_SCANSELECTED_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.REFRESHSCANCOUNTER.SCANSELECTED.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_REFRESHSCANCOUNTER_SCANSELECTED_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.REFRESHSCANCOUNTER.SCANSELECTED.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_REFRESHSCANCOUNTER_SCANSELECTED_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.REFRESHSCANCOUNTER.SCANSELECTED.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_UPDATESTEP1FROMOBJECT_Scanner_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.UPDATESTEP1FROMOBJECT.Scanner.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_UPDATESTEP1FROMOBJECT_Scanner_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.UPDATESTEP1FROMOBJECT.Scanner.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_UPDATESTEP1FROMOBJECT_Scanner_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.UPDATESTEP1FROMOBJECT.Scanner.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFileList_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFileList.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFileList_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFileList.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFileList_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFileList.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFileSource_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFileSource.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFileSource_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFileSource.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFileSource_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFileSource.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFilesSelected_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFilesSelected.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFilesSelected_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFilesSelected.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoFilesSelected_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoFilesSelected.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoScanner_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoScanner.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoScanner_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoScanner.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP2_NoScanner_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP2.NoScanner.US", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP3_NoScansSelected_FR {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP3.NoScansSelected.FR", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP3_NoScansSelected_NL {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP3.NoScansSelected.NL", resourceCulture);
            }
        }
        
        internal static string SCANPROFILEUI_VALIDATESTEP3_NoScansSelected_US {
            get {
                return ResourceManager.GetString("SCANPROFILEUI.VALIDATESTEP3.NoScansSelected.US", resourceCulture);
            }
        }
        
        internal static string String {
            get {
                return ResourceManager.GetString("String", resourceCulture);
            }
        }
    }
}
