/*
 * Builds, in code, a fixed dialog that shows the locker's licence and trial status and lets the
 * user act on them. Each action button copies the four text boxes into the locker's client info,
 * calls one locker method, and then refreshes both status labels and the OK button from the
 * locker's LicenseStatus and TrialResponse. OK closes the dialog only when the licence is Ok or
 * the trial is ongoing; Cancel and Esc close it in any state.
 */
using System;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using Sydevex.LiveLockerClient.AppCode;
using Sydevex.LiveLockerClient.AppCode.Components;
using Sydevex.LiveLockerClient.LockerService;

namespace Sydevex.LiveLockerClient.UI
{
    /// <summary>
    ///     Licence and trial status of the application, with what the licence service offers: register the
    ///     licence, park this or the other machines, request a trial by e-mail, confirm the trial code, read
    ///     the EULA. Closes with OK only while the licence or the trial is valid.
    /// </summary>
    public class FrmLocker : Form
    {
        private readonly Locker _locker;
        private readonly MBoxes _boxes;
        private readonly Label _lblLicenseStatus = new Label { Name = "lblLicenseStatus", AutoSize = true };
        private readonly Label _lblTrialStatus = new Label { Name = "lblTrialStatus", AutoSize = true };
        private readonly TextBox _txtVatId = new TextBox { Name = "txtVatId" };
        private readonly TextBox _txtSn = new TextBox { Name = "txtSn" };
        private readonly TextBox _txtEmail = new TextBox { Name = "txtEmail" };
        private readonly TextBox _txtTrialCode = new TextBox { Name = "txtTrialCode" };
        private readonly Button _btnOk = new Button { Name = "btnOk", Text = "OK" };

        public FrmLocker(Locker locker)
        {
            _locker = locker ?? throw new ArgumentNullException(nameof(locker));
            _boxes = new MBoxes(locker.AssemblyDetails());
            Text = locker.AssemblyDetails();
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = MinimizeBox = false;
            StartPosition = FormStartPosition.CenterScreen;
            ClientSize = new Size(470, 330);

            // The boxes start from the values already in the locker's client info; the trial code
            // box starts empty.
            _txtVatId.Text = locker.Info.VatId;
            _txtSn.Text = locker.Info.Sn;
            _txtEmail.Text = locker.Info.RequestTrialEmail;

            var licence = new GroupBox { Text = "Licence", Location = new Point(10, 10), Size = new Size(450, 140) };
            licence.Controls.Add(_lblLicenseStatus);
            _lblLicenseStatus.Location = new Point(10, 20);
            // Row buttons are made at the default position and then placed by AddRow; the two park
            // buttons are placed here directly.
            AddRow(licence, 45, "VAT no.", _txtVatId, MakeButton("btnRegister", "Register", (s, e) => Run(_locker.RegisterPermanent)));
            AddRow(licence, 75, "Serial no.", _txtSn, null);
            licence.Controls.Add(MakeButton("btnParkCurrent", "Park this machine", (s, e) => Run(_locker.ParkCurrentMachine), 10, 105, 210));
            licence.Controls.Add(MakeButton("btnParkOthers", "Park the other machines", (s, e) => Run(_locker.ParkNonCurrentMachines), 230, 105, 210));

            var trial = new GroupBox { Text = "Trial", Location = new Point(10, 160), Size = new Size(450, 110) };
            trial.Controls.Add(_lblTrialStatus);
            _lblTrialStatus.Location = new Point(10, 20);
            AddRow(trial, 45, "E-mail", _txtEmail, MakeButton("btnRequestTrial", "Request trial", (s, e) => Run(_locker.SendConfirmationEmail)));
            AddRow(trial, 75, "Code", _txtTrialCode, MakeButton("btnConfirmTrial", "Confirm code", (s, e) => Run(_locker.ConfirmTrialCode)));

            var btnEula = MakeButton("btnEula", "EULA", (s, e) => ShowEula(), 10, 290, 100);
            _btnOk.SetBounds(270, 290, 90, 28);
            // The OK button has no DialogResult of its own, so a click closes the form only when
            // IsValid passes at that moment; RefreshStatus also disables the button while the
            // state is invalid.
            _btnOk.Click += (s, e) =>
            {
                if (IsValid())
                    DialogResult = DialogResult.OK;
            };
            var btnCancel = MakeButton("btnCancel", "Cancel", null, 370, 290, 90);
            btnCancel.DialogResult = DialogResult.Cancel;
            CancelButton = btnCancel;
            Controls.AddRange(new Control[] { licence, trial, btnEula, _btnOk, btnCancel });
            // The first status shown is whatever the locker holds before this form makes any
            // service call.
            RefreshStatus();
        }

        private bool IsValid()
        {
            // Only LockStatus.Ok counts for the licence, so OkByOldLocker, for instance, does not
            // enable OK. A null TrialResponse makes the lifted comparison false.
            return _locker.LicenseStatus == LockStatus.Ok ||
                   _locker.TrialResponse?.TrialStatus == TrialLicenseStatus.TrialOngoing;
        }

        /// <summary>Takes what the user typed into the locker's client info, calls the service, shows the new status.</summary>
        private void Run(Action serverAction)
        {
            // All four boxes are copied and trimmed on every action, whichever button was pressed.
            _locker.Info.VatId = _txtVatId.Text.Trim();
            _locker.Info.Sn = _txtSn.Text.Trim();
            _locker.Info.RequestTrialEmail = _txtEmail.Text.Trim();
            _locker.Info.TrialCode = _txtTrialCode.Text.Trim();
            Cursor = Cursors.WaitCursor;
            try
            {
                // If the call throws, the cursor is still restored, but RefreshStatus is skipped
                // and the exception leaves the click handler.
                serverAction();
            }
            finally
            {
                Cursor = Cursors.Default;
            }
            RefreshStatus();
        }

        private void ShowEula()
        {
            try
            {
                try
                {
                    // Opening through the shell lets the system pick the viewer. Under Mono, a
                    // Win32Exception for a file that exists is retried with xdg-open; any other
                    // failure, including a failed retry, ends in the cannot-open message.
                    Process.Start(_locker.EulaFile);
                }
                catch (System.ComponentModel.Win32Exception) when (Type.GetType("Mono.Runtime") != null && System.IO.File.Exists(_locker.EulaFile))
                {
                    // Mono's shell execute can't reach the desktop's opener: it is called directly.
                    Process.Start(new ProcessStartInfo("xdg-open", "\"" + _locker.EulaFile + "\"") { UseShellExecute = false });
                }
            }
            catch (Exception)
            {
                _boxes.ShowEulaFileCannotOpen();
            }
        }

        private void RefreshStatus()
        {
            _lblLicenseStatus.Text = "Status: " + Describe(_locker.LicenseStatus);
            // A missing trial response reads as NoTrial.
            _lblTrialStatus.Text = "Status: " + Describe(_locker.TrialResponse?.TrialStatus ?? TrialLicenseStatus.NoTrial);
            _btnOk.Enabled = IsValid();
        }

        private static string Describe(LockStatus status)
        {
            switch (status)
            {
                case LockStatus.Ok: return "licence active on this machine";
                case LockStatus.OtherActive: return "licence active on another machine";
                case LockStatus.NeedsRegister: return "licence found, register it on this machine";
                case LockStatus.LicenseExpired: return "licence expired";
                case LockStatus.OkByOldLocker: return "licence of an earlier registration";
                // Any status not listed above reads as no licence.
                default: return "no licence";
            }
        }

        private static string Describe(TrialLicenseStatus status)
        {
            switch (status)
            {
                case TrialLicenseStatus.TrialOngoing: return "trial ongoing";
                case TrialLicenseStatus.TrialUnconfirmed: return "trial requested, enter the code sent by e-mail";
                case TrialLicenseStatus.TrialExpired: return "trial expired";
                case TrialLicenseStatus.LicenseExists: return "a licence exists, no trial needed";
                default: return "no trial";
            }
        }

        /// <summary>
        /// Buttons are 26 pixels high. A button passed to AddRow keeps the default position and
        /// width only until AddRow places it.
        /// </summary>
        private static Button MakeButton(string name, string text, EventHandler click, int x = 0, int y = 0, int width = 110)
        {
            var button = new Button { Name = name, Text = text };
            button.SetBounds(x, y, width, 26);
            // Cancel passes no handler; it closes the dialog through its DialogResult.
            if (click != null)
                button.Click += click;
            return button;
        }

        private static void AddRow(Control parent, int y, string caption, TextBox box, Button button)
        {
            // The caption sits 3 pixels below the row's top so its text lines up with the 22-pixel
            // box.
            parent.Controls.Add(new Label { Text = caption, Location = new Point(10, y + 3), AutoSize = true });
            box.SetBounds(100, y, 210, 22);
            parent.Controls.Add(box);
            if (button == null)
                return;
            // A 26-pixel button at y − 2 extends 2 pixels past the 22-pixel box on each side, so
            // it is centred on the row: for y = 45 the box spans 45–67 and the button 43–69.
            button.SetBounds(320, y - 2, 120, 26);
            parent.Controls.Add(button);
        }
    }
}
