namespace XMultiViewer {
    /// <summary>
    ///   Une classe de ressource fortement typée destinée, entre autres, à la consultation des chaînes localisées.
    /// </summary>
    // Cette classe a été générée automatiquement par la classe StronglyTypedResourceBuilder
    // à l'aide d'un outil, tel que ResGen ou Visual Studio.
    // Pour ajouter ou supprimer un membre, modifiez votre fichier .ResX, puis réexécutez ResGen
    // avec l'option /str ou régénérez votre projet VS.
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal class TranslationsTable {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        [global::System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")]
        internal TranslationsTable() {
        }
        
        /// <summary>
        ///   Retourne l'instance ResourceManager mise en cache utilisée par cette classe.
        /// </summary>
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        internal static global::System.Resources.ResourceManager ResourceManager {
            get {
                if ((object.ReferenceEquals(resourceMan, null))) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("XMultiViewer.TranslationsTable", typeof(TranslationsTable).Assembly);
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
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vous êtes sur le point de supprimer le document. 
        ///Voulez-vous continuer ?
        /// </summary>
        internal static string IDS_CONFIRM_DELETE_DOC_FR {
            get {
                return ResourceManager.GetString("IDS_CONFIRM_DELETE_DOC_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à U staat op het punt om het document te verwijderen. 
        ///Wilt U doorgaan?
        /// </summary>
        internal static string IDS_CONFIRM_DELETE_DOC_NL {
            get {
                return ResourceManager.GetString("IDS_CONFIRM_DELETE_DOC_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à You are on the point of removing the document. 
        ///Do you know ?
        /// </summary>
        internal static string IDS_CONFIRM_DELETE_DOC_US {
            get {
                return ResourceManager.GetString("IDS_CONFIRM_DELETE_DOC_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vous êtes sur le point de supprimer la page. 
        ///Voulez-vous continuer ?
        /// </summary>
        internal static string IDS_CONFIRM_DELETE_PAGE_FR {
            get {
                return ResourceManager.GetString("IDS_CONFIRM_DELETE_PAGE_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à U staat op het punt om de pagina te verwijderen. 
        ///Wilt U doorgaan?
        /// </summary>
        internal static string IDS_CONFIRM_DELETE_PAGE_NL {
            get {
                return ResourceManager.GetString("IDS_CONFIRM_DELETE_PAGE_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à You are on the point of removing the page. 
        ///Do you know ?
        /// </summary>
        internal static string IDS_CONFIRM_DELETE_PAGE_US {
            get {
                return ResourceManager.GetString("IDS_CONFIRM_DELETE_PAGE_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Supprimer le document.
        /// </summary>
        internal static string IDS_DELETE_DOCUMENT_FR {
            get {
                return ResourceManager.GetString("IDS_DELETE_DOCUMENT_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Verwijder het document.
        /// </summary>
        internal static string IDS_DELETE_DOCUMENT_NL {
            get {
                return ResourceManager.GetString("IDS_DELETE_DOCUMENT_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Delete document.
        /// </summary>
        internal static string IDS_DELETE_DOCUMENT_US {
            get {
                return ResourceManager.GetString("IDS_DELETE_DOCUMENT_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Supprimer la page.
        /// </summary>
        internal static string IDS_DELETE_PAGE_FR {
            get {
                return ResourceManager.GetString("IDS_DELETE_PAGE_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Verwijder de pagina.
        /// </summary>
        internal static string IDS_DELETE_PAGE_NL {
            get {
                return ResourceManager.GetString("IDS_DELETE_PAGE_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Delete page.
        /// </summary>
        internal static string IDS_DELETE_PAGE_US {
            get {
                return ResourceManager.GetString("IDS_DELETE_PAGE_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document.
        /// </summary>
        internal static string IDS_DOC_FR {
            get {
                return ResourceManager.GetString("IDS_DOC_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document.
        /// </summary>
        internal static string IDS_DOC_NL {
            get {
                return ResourceManager.GetString("IDS_DOC_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Le document n&apos;est plus en vue..
        /// </summary>
        internal static string IDS_DOC_NOTVIEW_FR {
            get {
                return ResourceManager.GetString("IDS_DOC_NOTVIEW_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Het document is niet meer te zien.
        /// </summary>
        internal static string IDS_DOC_NOTVIEW_NL {
            get {
                return ResourceManager.GetString("IDS_DOC_NOTVIEW_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à The view document lost.
        /// </summary>
        internal static string IDS_DOC_NOTVIEW_US {
            get {
                return ResourceManager.GetString("IDS_DOC_NOTVIEW_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document.
        /// </summary>
        internal static string IDS_DOC_US {
            get {
                return ResourceManager.GetString("IDS_DOC_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Le fichier est vide.
        /// </summary>
        internal static string IDS_FILEISEMPTY_FR {
            get {
                return ResourceManager.GetString("IDS_FILEISEMPTY_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Het bestand is leeg.
        /// </summary>
        internal static string IDS_FILEISEMPTY_NL {
            get {
                return ResourceManager.GetString("IDS_FILEISEMPTY_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à The file is empty.
        /// </summary>
        internal static string IDS_FILEISEMPTY_US {
            get {
                return ResourceManager.GetString("IDS_FILEISEMPTY_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Premier document.
        /// </summary>
        internal static string IDS_FORM_FIRST_DOC_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_FIRST_DOC_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Eerste document.
        /// </summary>
        internal static string IDS_FORM_FIRST_DOC_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_FIRST_DOC_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à First document.
        /// </summary>
        internal static string IDS_FORM_FIRST_DOC_US {
            get {
                return ResourceManager.GetString("IDS_FORM_FIRST_DOC_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Dernier document.
        /// </summary>
        internal static string IDS_FORM_LAST_DOC_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_LAST_DOC_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Laatste document.
        /// </summary>
        internal static string IDS_FORM_LAST_DOC_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_LAST_DOC_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Last document.
        /// </summary>
        internal static string IDS_FORM_LAST_DOC_US {
            get {
                return ResourceManager.GetString("IDS_FORM_LAST_DOC_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document suivant.
        /// </summary>
        internal static string IDS_FORM_NEXT_DOC_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_NEXT_DOC_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Volgende document.
        /// </summary>
        internal static string IDS_FORM_NEXT_DOC_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_NEXT_DOC_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Next document.
        /// </summary>
        internal static string IDS_FORM_NEXT_DOC_US {
            get {
                return ResourceManager.GetString("IDS_FORM_NEXT_DOC_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Page suivante.
        /// </summary>
        internal static string IDS_FORM_NEXT_PAGE_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_NEXT_PAGE_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Volgende pagina.
        /// </summary>
        internal static string IDS_FORM_NEXT_PAGE_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_NEXT_PAGE_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Next page.
        /// </summary>
        internal static string IDS_FORM_NEXT_PAGE_US {
            get {
                return ResourceManager.GetString("IDS_FORM_NEXT_PAGE_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document précédent.
        /// </summary>
        internal static string IDS_FORM_PREVIOUS_DOC_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_PREVIOUS_DOC_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vorige document.
        /// </summary>
        internal static string IDS_FORM_PREVIOUS_DOC_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_PREVIOUS_DOC_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Previous document.
        /// </summary>
        internal static string IDS_FORM_PREVIOUS_DOC_US {
            get {
                return ResourceManager.GetString("IDS_FORM_PREVIOUS_DOC_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Page précédente.
        /// </summary>
        internal static string IDS_FORM_PREVIOUS_PAGE_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_PREVIOUS_PAGE_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vorige pagina.
        /// </summary>
        internal static string IDS_FORM_PREVIOUS_PAGE_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_PREVIOUS_PAGE_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Previous page.
        /// </summary>
        internal static string IDS_FORM_PREVIOUS_PAGE_US {
            get {
                return ResourceManager.GetString("IDS_FORM_PREVIOUS_PAGE_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document viewer.
        /// </summary>
        internal static string IDS_FORM_TITLE_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_TITLE_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document viewer.
        /// </summary>
        internal static string IDS_FORM_TITLE_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_TITLE_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Document viewer.
        /// </summary>
        internal static string IDS_FORM_TITLE_US {
            get {
                return ResourceManager.GetString("IDS_FORM_TITLE_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Agrandir.
        /// </summary>
        internal static string IDS_FORM_ZOOM_IN_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_ZOOM_IN_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Vergroten.
        /// </summary>
        internal static string IDS_FORM_ZOOM_IN_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_ZOOM_IN_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Zoom in.
        /// </summary>
        internal static string IDS_FORM_ZOOM_IN_US {
            get {
                return ResourceManager.GetString("IDS_FORM_ZOOM_IN_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Réduire.
        /// </summary>
        internal static string IDS_FORM_ZOOM_OUT_FR {
            get {
                return ResourceManager.GetString("IDS_FORM_ZOOM_OUT_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Verkleinen.
        /// </summary>
        internal static string IDS_FORM_ZOOM_OUT_NL {
            get {
                return ResourceManager.GetString("IDS_FORM_ZOOM_OUT_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Zoom out.
        /// </summary>
        internal static string IDS_FORM_ZOOM_OUT_US {
            get {
                return ResourceManager.GetString("IDS_FORM_ZOOM_OUT_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Page.
        /// </summary>
        internal static string IDS_PAGE_FR {
            get {
                return ResourceManager.GetString("IDS_PAGE_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Pagina.
        /// </summary>
        internal static string IDS_PAGE_NL {
            get {
                return ResourceManager.GetString("IDS_PAGE_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Page.
        /// </summary>
        internal static string IDS_PAGE_US {
            get {
                return ResourceManager.GetString("IDS_PAGE_US", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Imprimer.
        /// </summary>
        internal static string IDS_PRINT_FR {
            get {
                return ResourceManager.GetString("IDS_PRINT_FR", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Afdrukken.
        /// </summary>
        internal static string IDS_PRINT_NL {
            get {
                return ResourceManager.GetString("IDS_PRINT_NL", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Recherche une chaîne localisée semblable à Print.
        /// </summary>
        internal static string IDS_PRINT_US {
            get {
                return ResourceManager.GetString("IDS_PRINT_US", resourceCulture);
            }
        }
    }
}
