using System;
using System.Globalization;
using System.Threading;
using Sydevex.LiveLockerClient.AppCode;
using Sydevex.LiveLockerClient.AppCode.Crypto;
using Xunit;

namespace SydevexLiveLockerClient.Tests
{
    /// <summary>The offline grace: up to Offline.PERIOD days from the first start without the service,
    /// only after an earlier activation, kept in the machine-protected record file.</summary>
    public class OfflineTests : LockerTestBase
    {
        public OfflineTests() => Locker._entryAssemblyGuid = Guid;

        [Theory]
        [InlineData(null, null, false)] // never activated
        [InlineData(null, -1.0, true)] // activated an hour ago, first start offline
        [InlineData(24.0, -1.0, true)] // within the grace begun earlier
        [InlineData(-0.1, -120.0, false)] // grace over
        [InlineData(null, 24.0, false)] // last use in the future: the clock was turned back
        public void CanApplicationBeUsedOffline_FollowsTheGraceRules(double? expirationHours, double? lastUseHours, bool allowed)
        {
            var now = DateTime.Now;
            TimeFile.Serialize(Offset(now, expirationHours), Offset(now, lastUseHours));

            Assert.Equal(allowed, Offline.Desiarilize().CanApplicationBeUsedOffline());

            var stored = TimeFile.Deserialize();
            if (!allowed)
            {
                Assert.Null(stored.Item1);
                Assert.Null(stored.Item2);
                return;
            }
            var expected = Offset(now, expirationHours) ?? now.AddDays(Offline.PERIOD);
            Assert.InRange(stored.Item1.Value, expected.AddSeconds(-2), expected.AddSeconds(2));
        }

        [Fact]
        public void RecordFile_KeepsItsDatesUnderAnotherCalendar()
        {
            var culture = Thread.CurrentThread.CurrentCulture;
            var when = new DateTime(2026, 3, 4, 5, 6, 7);
            try
            {
                Thread.CurrentThread.CurrentCulture = new CultureInfo("th-TH");
                TimeFile.Serialize(when.AddDays(Offline.PERIOD), when);
            }
            finally
            {
                Thread.CurrentThread.CurrentCulture = culture;
            }

            var stored = TimeFile.Deserialize();
            Assert.Equal(when.AddDays(Offline.PERIOD), stored.Item1);
            Assert.Equal(when, stored.Item2);
        }

        private static DateTime? Offset(DateTime now, double? hours) => hours.HasValue ? now.AddHours(hours.Value) : (DateTime?)null;
    }
}
