/*
 * Bundles optional SMTP settings with a trial length and a deactivation day threshold, stored
 * unvalidated. Locker reads the threshold to build the machine-parking warning.
 */
using System.Runtime.InteropServices;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    [ComVisible(false)]
    public class TrialConfiguration
    {
        internal SmptpConfiguration Smtp { get; }
        internal int TrialPeriod { get; }
        internal int DeactivationDaysThreshold { get; }

        public TrialConfiguration(SmptpConfiguration smtp, int trialPeriod, int deactivationDays)
        {
            TrialPeriod = trialPeriod;
            DeactivationDaysThreshold = deactivationDays;
            Smtp = smtp;
        }
    }
}
