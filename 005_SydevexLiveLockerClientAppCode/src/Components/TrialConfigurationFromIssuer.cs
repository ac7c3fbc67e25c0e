/*
 * Trial configuration keyed by an issuer id in place of SMTP settings. The base Smtp is always
 * null, and IssuerId is set only by the constructor.
 */
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    [ComVisible(false)]
    public class TrialConfigurationFromIssuer : TrialConfiguration
    {
        internal int IssuerId { get; private set; }

        public TrialConfigurationFromIssuer(int issuerId, int trialPeriod, int deactivationDays)
            : base(null, trialPeriod, deactivationDays)
        {
            IssuerId = issuerId;
        }
    }
}
