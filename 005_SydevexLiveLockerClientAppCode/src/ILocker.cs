using System;
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode
{
    /// <summary>
    /// Locker interface types shall be ordinary primitives and strings that interops with COM definitions.
    /// </summary>
    [Guid("cde63f4f-70d2-477f-b671-39ee53eab768"),  ComVisible(true)]
    public interface ILocker
    {
        /// <summary>
        /// Unlocks a (licensed) resource.
        /// </summary>
        /// <param name="trialPeriod">The number of days for the trial period.</param>
        bool Unlock(int appNameId, int appVer, string afm,
                    string serialNumber, string smtpServer,
                    string smtpUser, string smtpPwd, int smtpPort,
                    string smtpSenderName, string smtpSenderAddress,
                    int trialPeriod, int deactivationDays,
                    string entryAssemblyGuid, string entryAssemblyName, string entryAssemblyVersion,
                    string eulaFile);

        /// <summary>
        /// Same unlock inputs as Unlock, but an issuer id replaces the SMTP server, credentials,
        /// port and sender values.
        /// </summary>
        bool UnlockUsingIssuer(int appNameId, int appVer, string afm,
                    string serialNumber, int issuerId, int trialPeriod, 
                    int deactivationDays, string entryAssemblyGuid, string entryAssemblyName 
                    , string entryAssemblyVersion, string eulaFile);

        /// <summary>
        /// Takes the same arguments as UnlockUsingIssuer but returns nothing, so the COM caller
        /// gets no result back.
        /// </summary>
        void ShowLicenseInformationFromIssuer(int appNameId, int appVer, string afm,
           string serialNumber, int issuerId, int trialPeriod, int deactivationDays, string entryAssemblyGuid, string entryAssemblyName, string entryAssemblyVersion, string eulaFile);
        
        /// <summary>
        /// Keeps to primitives and strings so COM callers can consume the value.
        /// </summary>
        string GetAfmUsed();
        
        /// <summary>
        /// Keeps to primitives and strings so COM callers can consume the value.
        /// </summary>
        string GetSerialUsed();

        /// <summary>
        /// Test the status of the COM enabled client.
        /// </summary>
        /// <param name="input">Any text.</param>
        string TestCom(string input);

    }

    /// <summary>
    /// Service port numbers; the shown code does not show where they are used.
    /// </summary>
    enum LockerServicePorts
    {
        PrimaryPort = 443,
        AlternativePort = 444
    }
}
