namespace Sydevex.Maps.UrlTemplateTiles.Properties
{
    using System.Configuration;

    /// <summary>
    /// User settings of the URL template manager
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default
        {
            get { return defaultInstance; }
        }

        /// <summary>
        /// Folder the XML import dialog opens in
        /// </summary>
        [UserScopedSetting]
        [DefaultSettingValue("")]
        public string LoadFromLastPath
        {
            get { return (string)this["LoadFromLastPath"]; }
            set { this["LoadFromLastPath"] = value; }
        }
    }
}
