/*
 * Decides whether the application may run without a server connection, using two timestamps kept
 * in TimeFile: an expiration and the last use. Locker loads an instance with Desiarilize before
 * each unlock, then calls CanApplicationBeUsedOffline when the server is unreachable. Afterwards
 * it calls SetLastUseDate or ResetDates. Every change is written back to the file at once.
 */
using System;
using System.Net;
using Sydevex.LiveLockerClient.AppCode.Components;

namespace Sydevex.LiveLockerClient.AppCode.Crypto
{
    class Offline
    {
        /// <summary>
        /// Length in days of an offline window, counted from the first offline check that finds no
        /// stored expiration.
        /// </summary>
        internal const Int32 PERIOD = 4;
        private DateTime? ExpirationDate { get; set; }
        private DateTime? AppLastUse { get; set; }
        /// <summary>
        /// Static, so the offline message appears at most once per process, however many instances
        /// are created.
        /// </summary>
        private static bool _messageHasShownOnce = false;

        internal void Serialize()
        {
            TimeFile.Serialize(ExpirationDate, AppLastUse);
        }

        internal static Offline Desiarilize()
        {
            var dates = TimeFile.Deserialize();
            return new Offline {ExpirationDate = dates.Item1, AppLastUse= dates.Item2};
        }

        internal Boolean CanApplicationBeUsedOffline()
        {
            // Starts a window if none is stored. A first offline check sets the expiration to now
            // plus 4 days, and later checks pass until that moment.
            SetExpirationDate();
            // The last use must exist and lie in the past. A clock set earlier than the stored
            // last use fails this test.
            var isMaxLimitNOTReached = (AppLastUse.HasValue) && (AppLastUse < DateTime.Now);
            var isOffline = (AppLastUse.HasValue) && (DateTime.Now <= ExpirationDate);
            if (isMaxLimitNOTReached && isOffline)
                return true;
            // Any failure clears both dates, so a later offline attempt must first be preceded by
            // another recorded use.
            ResetDates();
            return false;
        }

        internal void ResetDates()
        {
            ExpirationDate = null;
            AppLastUse = null;
            Serialize();
        }

        internal void SetLastUseDate()
        {
            AppLastUse = DateTime.Now;
            Serialize();
        }

        internal Boolean CheckForInternetConnection()
        {
            try
            {
                // Any exception from creating the client or opening the URL counts as no
                // connection. The response stream is disposed straight away because only
                // reachability matters.
                using (var client = new WebClient())
                using (client.OpenRead("http://google.com/generate_204"))
                    return true;
            }
            catch
            {
                return false;
            }
        }

        internal void ShowOffLineMessage()
        {
            // Shows nothing until an expiration exists, and shows nothing again after the first
            // time in this process.
            if (ExpirationDate.HasValue && !_messageHasShownOnce)
            {
                var mBox = new MBoxes("Offline Mode");
                mBox.ShowOffLineUseEnabled(ExpirationDate.Value);
                _messageHasShownOnce = true;
            }
        }

        #region Helper Functions

        private void SetExpirationDate()
        {
            if (ExpirationDate == null)
            {
                ExpirationDate = DateTime.Now.AddDays(PERIOD);
                Serialize();
            }
        }

        #endregion
    }
}
