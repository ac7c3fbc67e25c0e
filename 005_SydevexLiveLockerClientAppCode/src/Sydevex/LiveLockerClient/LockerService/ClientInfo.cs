/*
 * Carries the application, licence, trial and SMTP settings, plus the name and a hardware id of
 * this machine, to the licence service as a WCF data contract. The internal constructor fills it
 * from the application's components and reads the machine's identity at construction. The
 * parameterless constructor leaves every member at its default.
 */
using System;
using System.Management;
using System.Runtime.Serialization;
using Sydevex.LiveLockerClient.AppCode.Components;

namespace Sydevex.LiveLockerClient.LockerService
{
    /// <summary>
    ///     What the client tells the licence service about the application, its user and this machine
    ///     (the data contract of every IService operation).
    /// </summary>
    [DataContract(Name = "ClientInfo", Namespace = "http://schemas.datacontract.org/2004/07/")]
    public class ClientInfo
    {
        [DataMember] public int AppId { get; set; }
        [DataMember] public int AppVersion { get; set; }
        [DataMember] public string VatId { get; set; }
        [DataMember] public string Sn { get; set; }
        [DataMember] public string MachineId { get; set; }
        [DataMember] public string MachineName { get; set; }
        [DataMember] public int TrialPeriod { get; set; }
        [DataMember] public int DeactivationDaysThreshold { get; set; }
        [DataMember] public int IssuerId { get; set; }
        [DataMember] public string SmtpServer { get; set; }
        [DataMember] public string SmtpUser { get; set; }
        [DataMember] public string SmtpPwd { get; set; }
        [DataMember] public int SmtpPort { get; set; }
        [DataMember] public string SmtpSenderName { get; set; }
        [DataMember] public string SmtpSenderAddress { get; set; }
        [DataMember] public string RequestTrialEmail { get; set; }
        [DataMember] public string TrialCode { get; set; }

        public ClientInfo() { }

        /// <summary>
        /// RequestTrialEmail and TrialCode are left null here; the locker form fills them from what
        /// the user types.
        /// </summary>
        internal ClientInfo(ApplicationInfo app, Vat vat, SerialNumber sn, TrialConfiguration trialConfig)
        {
            AppId = app.Id;
            AppVersion = app.Version;
            VatId = vat.Id;
            Sn = sn.Number;
            MachineName = Environment.MachineName;
            MachineId = GetMachineId();
            TrialPeriod = trialConfig.TrialPeriod;
            DeactivationDaysThreshold = trialConfig.DeactivationDaysThreshold;
            // IssuerId is set only for a TrialConfigurationFromIssuer; for any other configuration
            // it stays 0.
            if (trialConfig is TrialConfigurationFromIssuer issuer)
                IssuerId = issuer.IssuerId;
            var smtp = trialConfig.Smtp;
            // Without SMTP settings the Smtp strings stay null and SmtpPort stays 0.
            if (smtp != null)
            {
                SmtpServer = smtp.Server;
                SmtpUser = smtp.User;
                SmtpPwd = smtp.Pwd;
                SmtpPort = smtp.Port;
                SmtpSenderName = smtp.SenderName;
                SmtpSenderAddress = smtp.SenderAddress;
            }
        }

        /// <summary>The board's UUID from WMI; the machine name where WMI is not to be had (Mono).</summary>
        private static string GetMachineId()
        {
            try
            {
                // Only the first returned row is used: its UUID, or null when that property has no
                // value. When the query returns no row, or fails in any way (as where WMI is not
                // available), the method returns the machine name instead.
                using (var searcher = new ManagementObjectSearcher("SELECT UUID FROM Win32_ComputerSystemProduct"))
                    foreach (var item in searcher.Get())
                        return item["UUID"]?.ToString();
            }
            catch (Exception)
            {
            }
            return Environment.MachineName;
        }
    }
}
