namespace Sage.Integration.Client.Properties
{
    /// <summary>
    /// The settings of the library (application scope; an application's config file may set them).
    /// RootAuthority: the issuer a server certificate of the store must have (a root authority of this
    /// machine). Timeout: milliseconds a request may take.
    /// </summary>
    [global::System.Runtime.CompilerServices.CompilerGeneratedAttribute()]
    internal sealed partial class Settings : global::System.Configuration.ApplicationSettingsBase
    {
        private static Settings defaultInstance = ((Settings)(global::System.Configuration.ApplicationSettingsBase.Synchronized(new Settings())));

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("CN=localhost")]
        public string RootAuthority
        {
            get { return ((string)(this["RootAuthority"])); }
        }

        [global::System.Configuration.ApplicationScopedSettingAttribute()]
        [global::System.Configuration.DefaultSettingValueAttribute("100000")]
        public int Timeout
        {
            get { return ((int)(this["Timeout"])); }
        }
    }
}
