using System.Configuration;

namespace Sydevex.LiveLockerClient.Properties
{
    /// <summary>
    ///     The client's settings (section Sydevex.LiveLockerClient.Properties.Settings of the host's .config).
    /// </summary>
    internal sealed class Settings : ApplicationSettingsBase
    {
        internal static Settings Default { get; } = (Settings)Synchronized(new Settings());

        /// <summary>
        ///     Address of the licence service; {0} takes the port (443, or 444 when 443 does not answer).
        ///     The environment variable LOCKER_SERVICE_ADDRESS, when set, takes its place.
        /// </summary>
        [ApplicationScopedSetting]
        [DefaultSettingValue("http://127.0.0.1:{0}/LockerService")]
        public string LockerServiceAddress
        {
            get { return (string)this["LockerServiceAddress"]; }
        }
    }
}
