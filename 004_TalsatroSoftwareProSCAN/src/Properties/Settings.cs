/*
 * Reads application-scoped settings through one shared instance; the web service address comes
 * from configuration, or from the built-in default when none is configured.
 */
namespace Talsatro.Software.ProSCAN.Properties
{
    
    
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.VisualStudio.Editors.SettingsDesigner.SettingsSingleFileGenerator", "11.0.0.0")]
    internal sealed class Settings : global::System.Configuration.ApplicationSettingsBase {
        
        /// <summary>
        /// Synchronized wraps the new instance so that threads reading settings through Default
        /// share one thread-safe object.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));
        
        public static Settings Default {
            get {
                return defaultInstance;
            }
        }
        
        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("http://webbroker.calvivan.example/Service.asmx")]
        [global::System.Configuration.SpecialSettingAttribute(global::System.Configuration.SpecialSetting.WebServiceUrl)]
        public string ProSCANEngine_com_calvivan_webbroker_Service {
            // The setting is application-scoped, so it has no setter; the base indexer looks up
            // the value by name and it is cast to string.
            get {
                return ((string)(this["ProSCANEngine_com_calvivan_webbroker_Service"]));
            }
        }
    }
}
