using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Linq;
using System.Net;
using System.Net.Sockets;
using System.Reflection;
using System.Threading;
using System.Threading.Tasks;
using System.Windows.Forms;
using Sydevex.LiveLockerClient.AppCode;
using Sydevex.LiveLockerClient.AppCode.Components;
using Sydevex.LiveLockerClient.UI;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace SydevexLiveLockerClient.Tests
{
    /// <summary>The licence-service stand-in, started once on a free loopback port.</summary>
    public sealed class StandIn : IDisposable
    {
        private readonly Process _server;
        public string Address { get; }

        /// <summary>A loopback address where nothing listens: the service is out of reach.</summary>
        public static string Unreachable => $"http://127.0.0.1:{FreePort()}/LockerService";

        public StandIn()
        {
            // The service address uses a port found free at start-up.
            Address = $"http://127.0.0.1:{FreePort()}/LockerService";
            var exe = Path.Combine(Path.GetDirectoryName(typeof(StandIn).Assembly.Location), "LicenceServer.exe");
            // The address is passed as the only argument; both output streams are redirected so
            // readiness can be read and errors reported.
            _server = Process.Start(new ProcessStartInfo("mono", $"\"{exe}\" {Address}")
                { UseShellExecute = false, RedirectStandardOutput = true, RedirectStandardError = true });
            var first = _server.StandardOutput.ReadLineAsync();
            if (!first.Wait(TimeSpan.FromSeconds(30)) || first.Result?.Contains("licence service stand-in") != true)
            {
                Dispose();
                throw new InvalidOperationException("the licence-service stand-in did not start: " + _server.StandardError.ReadToEnd());
            }
            // Once started, both streams are drained in the background so the process never blocks
            // on a full pipe.
            Task.Run(() => _server.StandardOutput.ReadToEnd());
            Task.Run(() => _server.StandardError.ReadToEnd());
        }

        public void Dispose()
        {
            // The process is killed only if it is still running; it is disposed either way.
            if (!_server.HasExited)
                _server.Kill();
            _server.Dispose();
        }

        /// <summary>
        /// Binding to port 0 lets the OS pick a port, which is read and released at once.
        /// </summary>
        private static int FreePort()
        {
            var listener = new TcpListener(IPAddress.Loopback, 0);
            listener.Start();
            var port = ((IPEndPoint)listener.LocalEndpoint).Port;
            listener.Stop();
            return port;
        }
    }

    [CollectionDefinition("licence service")]
    public class LicenceServiceCollection : ICollectionFixture<StandIn>
    {
    }

    /// <summary>A locker of a test application, with its own record file, pointed at the given service.</summary>
    public abstract class LockerTestBase : IDisposable
    {
        /// <summary>
        /// A new value for each test instance, used both as the application GUID given to Locker
        /// and as the record directory name.
        /// </summary>
        protected readonly string Guid = System.Guid.NewGuid().ToString();

        /// <summary>
        /// The client reads the service address from the environment variable named by
        /// LockerClient.AddressVariable.
        /// </summary>
        protected static void UseService(string address) =>
            Environment.SetEnvironmentVariable(LockerClient.AddressVariable, address);

        /// <summary>
        /// Application 7/3 with a default VAT and serial, and a trial configuration of 15 and 30
        /// with placeholder SMTP settings.
        /// </summary>
        protected Locker NewLocker(string vat = "123456789", string sn = "TWM00001") =>
            new Locker(new ApplicationInfo(7, 3), new Vat(vat), new SerialNumber(sn),
                new TrialConfiguration(new SmptpConfiguration("smtp.invalid", "u", "p", 25, "App", "app@mail.invalid"), 15, 30),
                Guid, "TestApp", "1.0", "");

        protected string RecordDir => Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), Guid);

        public void Dispose()
        {
            // The address is cleared and this instance's record directory is deleted, so the next
            // test starts without a service or a record.
            Environment.SetEnvironmentVariable(LockerClient.AddressVariable, null);
            if (Directory.Exists(RecordDir))
                Directory.Delete(RecordDir, true);
        }
    }

    /// <summary>
    ///     Runs code that shows modal forms on a UI thread of its own, and answers every form from a timer
    ///     tick: message boxes are noted ("caption: text") and answered (Yes/OK), the licence form is handed
    ///     to the test's script. Nothing waits for a user; a form left open past the limit is closed.
    /// </summary>
    internal sealed class FormDriver
    {
        /// <summary>
        /// Read by reflection from a non-public nested form of MessageBox; if the type or field is
        /// absent, this is null and a box is noted by its caption only.
        /// </summary>
        private static readonly FieldInfo MessageText = typeof(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic)
            ?.GetField("msgbox_text", BindingFlags.NonPublic | BindingFlags.Instance);

        /// <summary>
        /// Each form, in the order it was first handled: a message box as "caption: text", the
        /// licence form by its class name.
        /// </summary>
        internal readonly List<string> Seen = new List<string>();
        /// <summary>
        /// A form goes into this set when first handled, so later ticks skip it.
        /// </summary>
        private readonly HashSet<Form> _handled = new HashSet<Form>();
        private readonly Action<FrmLocker> _script;
        private Exception _error;

        private FormDriver(Action<FrmLocker> script) => _script = script;

        internal static FormDriver Run(Action body, Action<FrmLocker> lockerFormScript = null)
        {
            // Without a script, the licence form is cancelled.
            var driver = new FormDriver(lockerFormScript ?? (f => f.Find<Button>("btnCancel").PerformClick()));
            var thread = new Thread(() =>
            {
                var watch = Stopwatch.StartNew();
                // A Windows Forms timer ticks from the thread's message loop, which modal forms
                // keep running, so ticks arrive while body is blocked in a dialog.
                using (var timer = new System.Windows.Forms.Timer { Interval = 100 })
                {
                    timer.Tick += (s, e) => driver.Tick(watch);
                    timer.Start();
                    try { body(); }
                    catch (Exception ex) { driver._error = driver._error ?? ex; }
                }
            }) { IsBackground = true };
            // Windows Forms needs a single-threaded apartment.
            thread.SetApartmentState(ApartmentState.STA);
            thread.Start();
            // 90 seconds is more than the 60-second form limit in Tick, so forms left open are
            // closed before the join gives up.
            Assert.True(thread.Join(TimeSpan.FromSeconds(90)), "the code under test did not return");
            if (driver._error != null)
                throw new Exception("on the UI thread, after " + string.Join(" | ", driver.Seen), driver._error);
            return driver;
        }

        private void Tick(Stopwatch watch)
        {
            // Copied to a list, since closing forms changes Application.OpenForms during the loop.
            foreach (var form in Application.OpenForms.Cast<Form>().ToList())
            {
                // After 60 seconds, every open form is cancelled and a timeout is recorded unless
                // an error is already there.
                if (watch.Elapsed > TimeSpan.FromSeconds(60))
                {
                    _error = _error ?? new TimeoutException("form left open: " + form.Text);
                    form.DialogResult = DialogResult.Cancel;
                    continue;
                }
                // Hidden forms, forms without a handle, and forms already in _handled are skipped;
                // Add returns false for a form already there.
                if (!form.Visible || !form.IsHandleCreated || !_handled.Add(form))
                    continue;
                if (form is FrmLocker locker)
                {
                    Seen.Add(nameof(FrmLocker));
                    // The script is queued on the form's message loop, so it runs after this tick
                    // returns and its clicks can open further dialogs.
                    form.BeginInvoke(new Action(() =>
                    {
                        try { _script(locker); }
                        catch (Exception ex) { _error = ex; locker.DialogResult = DialogResult.Cancel; }
                    }));
                }
                else
                {
                    Seen.Add(form.Text + ": " + MessageText?.GetValue(form));
                    // Setting DialogResult closes the modal box with Yes.
                    form.DialogResult = DialogResult.Yes;
                }
            }
        }
    }

    internal static class ControlSearch
    {
        /// <summary>
        /// Searches all nested controls; Single throws unless exactly one control has the name.
        /// </summary>
        internal static T Find<T>(this Control parent, string name) where T : Control =>
            (T)parent.Controls.Find(name, true).Single();
    }
}
