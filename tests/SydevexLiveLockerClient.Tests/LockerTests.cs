using System;
using System.IO;
using System.Windows.Forms;
using Sydevex.LiveLockerClient.AppCode;
using Sydevex.LiveLockerClient.AppCode.Crypto;
using Sydevex.LiveLockerClient.LockerService;
using Sydevex.LiveLockerClient.UI;
using Xunit;

namespace SydevexLiveLockerClient.Tests
{
    /// <summary>
    /// Tests in this collection share one StandIn fixture, which is passed to the constructor.
    /// </summary>
    [Collection("licence service")]
    public class LockerTests : LockerTestBase
    {
        private const string NotFound = "Application license was not found for the S/N and VAT you provided.";
        private readonly StandIn _service;

        public LockerTests(StandIn service) => _service = service;

        [Fact]
        public void UnlockApplication_RefusedByTheService_ShowsTheFormWithoutOkAndWipesTheOfflineDates()
        {
            UseService(_service.Address);
            var locker = NewLocker();
            string licence = null, trial = null;
            // Both flags start true, so the assertions show they were set to false and were not
            // just left at a default.
            var okEnabled = true;
            var activated = true;
            // The script reads the labels and the OK button while the licence form is open, then
            // cancels it.
            var driver = FormDriver.Run(() => activated = locker.UnlockApplication(), form =>
            {
                licence = form.Find<Label>("lblLicenseStatus").Text;
                trial = form.Find<Label>("lblTrialStatus").Text;
                okEnabled = form.Find<Button>("btnOk").Enabled;
                form.Find<Button>("btnCancel").PerformClick();
            });

            Assert.False(activated);
            // Only the licence form was shown, with no message box.
            Assert.Equal(new[] { nameof(FrmLocker) }, driver.Seen);
            Assert.Equal(LockStatus.NoLicense, locker.LicenseStatus);
            Assert.Equal(TrialLicenseStatus.NoTrial, locker.TrialResponse.TrialStatus);
            Assert.Contains("no licence", licence);
            Assert.Contains("no trial", trial);
            Assert.False(okEnabled);
            // After the refusal, both dates in the record file are null.
            var dates = TimeFile.Deserialize();
            Assert.Null(dates.Item1);
            Assert.Null(dates.Item2);
        }

        [Fact]
        public void UnlockApplication_Offline_WithoutAnEarlierActivation_IsRefusedAfterTheErrorOfTheSecondPort()
        {
            UseService(StandIn.Unreachable);
            var locker = NewLocker();
            var activated = true;
            var driver = FormDriver.Run(() => activated = locker.UnlockApplication());

            Assert.False(activated);
            // Exactly one message box was shown and no licence form; its caption names
            // EndpointNotFoundException.
            var seen = Assert.Single(driver.Seen);
            Assert.StartsWith("Generic error: EndpointNotFoundException", seen);
            // No last-use date is written.
            Assert.Null(TimeFile.Deserialize().Item2);
        }

        [Fact]
        public void ServerActions_AreRefusedWithTheCodesMessages()
        {
            UseService(_service.Address);
            var locker = NewLocker();
            // The default script cancels any licence form; every message box is noted in order and
            // answered Yes.
            var driver = FormDriver.Run(() =>
            {
                locker.RegisterPermanent();
                locker.ParkNonCurrentMachines();
                locker.Info.RequestTrialEmail = "user@mail.example";
                locker.SendConfirmationEmail();
                locker.Info.RequestTrialEmail = "user at mail";
                locker.SendConfirmationEmail();
                locker.Info.TrialCode = "123456";
                locker.ConfirmTrialCode();
            });

            // Five calls give four messages, in this order: the registration refusal, the warning
            // about parking other machines, the bad email format, and the wrong code.
            Assert.Equal(4, driver.Seen.Count);
            Assert.EndsWith(NotFound, driver.Seen[0]);
            Assert.Contains("License will be deactivated from all machines used prior to", driver.Seen[1]);
            Assert.EndsWith("The email format you entered is not correct.", driver.Seen[2]);
            Assert.EndsWith("Confirmation code is not correct.", driver.Seen[3]);
            Assert.Equal(LockStatus.NoLicense, locker.LicenseStatus);
            Assert.Equal(TrialLicenseStatus.NoTrial, locker.TrialResponse.TrialStatus);
        }

        [Fact]
        public void ComUnlock_RefusedByTheService_ReturnsFalseAndReportsTheValuesUsed()
        {
            UseService(_service.Address);
            // The parameterless COM constructor reports an empty VAT until an unlock is attempted,
            // and TestCom returns its argument.
            var com = new Locker();
            Assert.Equal("", com.GetAfmUsed());
            Assert.Equal("echo", com.TestCom("echo"));

            var driver = FormDriver.Run(() => Assert.False(com.Unlock(7, 3, "111111111", "TWM00002", "smtp.invalid", "u", "p", 25,
                "App", "app@mail.invalid", 15, 30, Guid, "TestApp", "1.0", "")));

            Assert.Equal(new[] { nameof(FrmLocker) }, driver.Seen);
            // After the refusal, the reported values are the ones passed to Unlock.
            Assert.Equal("111111111", com.GetAfmUsed());
            Assert.Equal("TWM00002", com.GetSerialUsed());
        }

        [Fact]
        public void ComUnlockUsingIssuer_ReportsWhatTheUserTypedIntoTheForm()
        {
            UseService(_service.Address);
            var com = new Locker();
            var driver = FormDriver.Run(() => Assert.False(com.UnlockUsingIssuer(7, 3, "111111111", "TWM00002", 4, 15, 30,
                Guid, "TestApp", "1.0", "")), form =>
            {
                // The VAT is typed with surrounding spaces; it is reported as "222222222", so the
                // value is trimmed.
                form.Find<TextBox>("txtVatId").Text = " 222222222 ";
                form.Find<TextBox>("txtSn").Text = "TWM00003";
                // Register shows the refusal message box (the second entry in Seen), and OK stays
                // disabled afterwards.
                form.Find<Button>("btnRegister").PerformClick();
                Assert.False(form.Find<Button>("btnOk").Enabled);
                form.Find<Button>("btnCancel").PerformClick();
            });

            // The message box caption is built from the application name and version.
            Assert.Equal(new[] { nameof(FrmLocker), "TestApp version 1.0: " + NotFound }, driver.Seen);
            Assert.Equal("222222222", com.GetAfmUsed());
            Assert.Equal("TWM00003", com.GetSerialUsed());
        }

        [Fact]
        public void ComUnlock_WithARecordFileOfAnotherMachine_ReturnsFalseAndReportsTheValuesPassed()
        {
            UseService(_service.Address);
            Directory.CreateDirectory(RecordDir);
            // Eight arbitrary bytes as the record file, which this machine did not write.
            File.WriteAllBytes(Path.Combine(RecordDir, "record.dll"), new byte[] { 1, 2, 3, 4, 5, 6, 7, 8 });
            var com = new Locker();

            var driver = FormDriver.Run(() => Assert.False(com.Unlock(7, 3, "333333333", "TWM00004", "s", "u", "p", 25,
                "App", "a@b.c", 15, 30, Guid, "TestApp", "1.0", "")));

            // No form or message box is shown at all.
            Assert.Empty(driver.Seen);
            Assert.Equal("333333333", com.GetAfmUsed());
            Assert.Equal("TWM00004", com.GetSerialUsed());
        }
    }
}
