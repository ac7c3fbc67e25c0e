// Stands in for the licence service (the IService contract of 005's Reference.cs). It knows no
// licence and no trial: every request is refused, whatever it carries. Each request is logged.
using System;
using System.ServiceModel;
using Sydevex.LiveLockerClient.LockerService;

namespace LicenceServer
{
    /// <summary>
    /// One shared instance answers every call, concurrently, as the ServiceBehavior sets. Licence
    /// calls get LockStatus.NoLicense and trial calls get a TrialResponse with NoTrial.
    /// TestDatabase and TestEmail answer fixed text, and Test echoes its message without logging
    /// any client.
    /// </summary>
    [ServiceBehavior(InstanceContextMode = InstanceContextMode.Single, ConcurrencyMode = ConcurrencyMode.Multiple)]
    public class RefusingService : IService
    {
        public LockStatus GetLicenseStatus(ClientInfo info) => Refuse(nameof(GetLicenseStatus), info);

        public LockStatus RegisterPermanent(ClientInfo info) => Refuse(nameof(RegisterPermanent), info);

        public LockStatus ParkCurrentMachine(ClientInfo info) => Refuse(nameof(ParkCurrentMachine), info);

        public LockStatus ParkNonCurrentMachine(ClientInfo info) => Refuse(nameof(ParkNonCurrentMachine), info);

        public TrialResponse GetTrialLicenseStatus(ClientInfo info) => RefuseTrial(nameof(GetTrialLicenseStatus), info);

        public TrialResponse SendConfirmationEmail(ClientInfo info) => RefuseTrial(nameof(SendConfirmationEmail), info);

        public TrialResponse ConfirmTrialCode(ClientInfo info) => RefuseTrial(nameof(ConfirmTrialCode), info);

        public string TestDatabase(ClientInfo input)
        {
            Log(nameof(TestDatabase), input);
            return "no licence database";
        }

        public string TestEmail(ClientInfo info)
        {
            Log(nameof(TestEmail), info);
            return "no e-mail is sent";
        }

        public string Test(string message)
        {
            Console.WriteLine("Test \"{0}\"", message);
            return message;
        }

        private static LockStatus Refuse(string operation, ClientInfo info)
        {
            Log(operation, info);
            return LockStatus.NoLicense;
        }

        private static TrialResponse RefuseTrial(string operation, ClientInfo info)
        {
            Log(operation, info);
            return new TrialResponse { TrialStatus = TrialLicenseStatus.NoTrial };
        }

        private static void Log(string operation, ClientInfo info)
        {
            Console.WriteLine("{0} app {1} v{2} VAT \"{3}\" S/N \"{4}\" machine \"{5}\" e-mail \"{6}\" code \"{7}\": refused",
                operation, info?.AppId, info?.AppVersion, info?.VatId, info?.Sn, info?.MachineName,
                info?.RequestTrialEmail, info?.TrialCode);
        }
    }
}
