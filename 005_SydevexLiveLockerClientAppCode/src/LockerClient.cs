using System;
using System.ServiceModel;
using System.Threading;
using Sydevex.LiveLockerClient.AppCode.Crypto;
using Sydevex.LiveLockerClient.LockerService;
using Sydevex.LiveLockerClient.Properties;

namespace Sydevex.LiveLockerClient.AppCode
{
    /// <summary>
    ///     WCF client of the licence service (IService), one per call.
    /// </summary>
    internal class LockerClient : ClientBase<IService>, IService
    {
        internal const string AddressVariable = "LOCKER_SERVICE_ADDRESS";

        private LockerClient(BasicHttpBinding binding, EndpointAddress address) : base(binding, address)
        {
        }

        /// <summary>
        ///     A client of the service at the address of the setting (or of LOCKER_SERVICE_ADDRESS) on the given port.
        /// </summary>
        internal static LockerClient Create(LockerServicePorts port)
        {
            var address = Environment.GetEnvironmentVariable(AddressVariable);
            if (string.IsNullOrWhiteSpace(address))
                address = Settings.Default.LockerServiceAddress;
            var client = new LockerClient(new BasicHttpBinding(),
                new EndpointAddress(string.Format(address, (int)port)));
            client.ClientCredentials.UserName.UserName = WcfMessage.GetUid();
            client.ClientCredentials.UserName.Password = WcfMessage.GetPwd();
            return client;
        }

        /// <summary>
        ///     Makes the call outside the thread's synchronization context: Mono's HTTP channel completes its
        ///     requests through it, so a call from the UI thread (the licence form) would wait on itself.
        /// </summary>
        private T Call<T>(Func<IService, T> call)
        {
            var context = SynchronizationContext.Current;
            SynchronizationContext.SetSynchronizationContext(null);
            try
            {
                return call(Channel);
            }
            finally
            {
                SynchronizationContext.SetSynchronizationContext(context);
            }
        }

        public LockStatus GetLicenseStatus(ClientInfo info) => Call(c => c.GetLicenseStatus(info));

        public LockStatus RegisterPermanent(ClientInfo info) => Call(c => c.RegisterPermanent(info));

        public LockStatus ParkCurrentMachine(ClientInfo info) => Call(c => c.ParkCurrentMachine(info));

        public LockStatus ParkNonCurrentMachine(ClientInfo info) => Call(c => c.ParkNonCurrentMachine(info));

        public TrialResponse GetTrialLicenseStatus(ClientInfo info) => Call(c => c.GetTrialLicenseStatus(info));

        public TrialResponse SendConfirmationEmail(ClientInfo info) => Call(c => c.SendConfirmationEmail(info));

        public TrialResponse ConfirmTrialCode(ClientInfo info) => Call(c => c.ConfirmTrialCode(info));

        public string TestDatabase(ClientInfo input) => Call(c => c.TestDatabase(input));

        public string TestEmail(ClientInfo info) => Call(c => c.TestEmail(info));

        public string Test(string message) => Call(c => c.Test(message));
    }
}
