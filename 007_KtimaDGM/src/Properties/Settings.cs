using System.Configuration;

namespace KtimaDGM.Properties
{
    /// <summary>The user settings: ToleranceValueLib is the tolerance of the parcel checks, in drawing units.</summary>
    internal sealed partial class Settings : ApplicationSettingsBase
    {
        private static readonly Settings defaultInstance = (Settings)Synchronized(new Settings());

        public static Settings Default => defaultInstance;

        [UserScopedSetting]
        [DefaultSettingValue("0.01")]
        public double ToleranceValueLib
        {
            get { return (double)this["ToleranceValueLib"]; }
            set { this["ToleranceValueLib"] = value; }
        }
    }
}
