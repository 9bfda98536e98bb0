/*
 * Holds the two web-service addresses as application-scoped settings, read through one shared
 * synchronized instance. The default values apply until the configuration file gives others. Both
 * properties are read-only, since application-scoped settings cannot be written from code.
 */
namespace SEP.Properties
{
    /// <summary>
    /// Addresses of the web services (URL behaviour "dynamic"): the defaults point at this machine and the
    /// application's config file (applicationSettings/SEP.Properties.Settings) may point elsewhere.
    /// </summary>
    internal sealed partial class Settings : System.Configuration.ApplicationSettingsBase
    {
        /// <summary>
        /// Synchronized wraps the instance so that access from several threads is serialized;
        /// Default hands out this single wrapper.
        /// </summary>
        private static Settings defaultInstance = ((Settings)(System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [System.Configuration.ApplicationScopedSettingAttribute()]
        [System.Configuration.SpecialSettingAttribute(System.Configuration.SpecialSetting.WebServiceUrl)]
        [System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:8731/popsysepinterfaces/JallavioSepInterfaces.asmx")]
        public string SEP_JallavioSepInterfaces
        {
            // The indexer key must match the property name, because ApplicationSettingsBase looks
            // settings up by that name.
            get { return ((string)(this["SEP_JallavioSepInterfaces"])); }
        }

        [System.Configuration.ApplicationScopedSettingAttribute()]
        [System.Configuration.SpecialSettingAttribute(System.Configuration.SpecialSetting.WebServiceUrl)]
        [System.Configuration.DefaultSettingValueAttribute("http://127.0.0.1:61828/TalsatroSoftwareServer/TalsatroSoftwareServer.asmx")]
        public string ZenneBex_TalsatroSoftwareServer
        {
            get { return ((string)(this["ZenneBex_TalsatroSoftwareServer"])); }
        }
    }
}
