/*
 * Holds the SMTP server, credentials, port and sender identity as values fixed by the constructor.
 * Nothing is checked, so nulls or a zero port pass through as given. An instance travels inside a
 * TrialConfiguration.
 */
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    [ComVisible(false)]
    public class SmptpConfiguration
    {
        internal string Server { get; }
        internal string User { get; }
        internal string Pwd { get; }
        internal int Port { get; }
        internal string SenderName { get; }
        internal string SenderAddress { get; }

        public SmptpConfiguration(string smtpServer, string smtpUser, string smtpPwd, int smtpPort, string smtpSenderName,
                                  string smtpSenderAddress)
        {
            Server = smtpServer;
            User = smtpUser;
            Pwd = smtpPwd;
            Port = smtpPort;
            SenderName = smtpSenderName;
            SenderAddress = smtpSenderAddress;
        }
    }
}
