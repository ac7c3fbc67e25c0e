/*
 * Licensing entry point for .NET callers and, through the parameterless constructor, for COM
 * clients. A Locker builds a ClientInfo from the component objects and chooses a server port by
 * probing the primary and then the alternative endpoint. It then either validates the license
 * online, showing FrmLocker when needed, or falls back to the offline window kept by Offline and
 * TimeFile. Every server call goes through CallServer, which turns exceptions into message boxes
 * and default results. The COM methods create a separate inner Locker per call and keep only the
 * VAT and serial it ended with, for GetAfmUsed and GetSerialUsed.
 */
using System;
using System.Management;
using System.Reflection;
using System.Runtime.InteropServices;
using System.ServiceModel;
using System.ServiceModel.Security;
using System.Windows.Forms;
using Sydevex.LiveLockerClient.AppCode.Components;
using Sydevex.LiveLockerClient.AppCode.Crypto;
using Sydevex.LiveLockerClient.UI;
using Sydevex.LiveLockerClient.LockerService;
using System.IO;

namespace Sydevex.LiveLockerClient.AppCode
{
    [ClassInterface(ClassInterfaceType.None)]
    [Guid("37b420aa-a476-4521-b725-99bd77af7c27")]
    [ComVisible(true)]
    [ProgId("Sydevex.LiveLockerClient.AppCode.Locker")]
    public class Locker : ILocker
    {
        private readonly string _entryAssemblyName;
        private readonly string _entryAssemblyVersion;
        /// <summary>
        /// Static, so it is shared by all instances and the most recent constructor wins. TimeFile
        /// reads it to locate the offline record.
        /// </summary>
        internal static string _entryAssemblyGuid;
        public LockStatus LicenseStatus { get; private set; }
        public TrialResponse TrialResponse { get; private set; }
        public ClientInfo Info { get; }
        public string EulaFile { get; }


        //To be used with COM interop -> these fields are populated by the appropriate overloads of unlock method
        private string _afmForComInterop;
        private string _serialForComInterop;
        /// <summary>
        /// Reassigned by TestInternetConnection. Each later LockerClient.Create call uses whichever
        /// endpoint was probed last.
        /// </summary>
        private LockerServicePorts _port = LockerServicePorts.PrimaryPort;
        private readonly MBoxes _boxes;


        public Locker(ApplicationInfo app, Vat vat, SerialNumber sn, TrialConfiguration trialConfig, Assembly entryAssembly, string eulaFile)
        {
            _entryAssemblyName = entryAssembly.GetName().Name;
            _entryAssemblyVersion = entryAssembly.GetName().Version.ToString();
            // Reads the first GuidAttribute of the entry assembly, so an assembly without one
            // throws here. Parsing and re-formatting gives the standard hyphenated form whatever
            // the attribute's spelling.
            _entryAssemblyGuid = Guid
                                     .Parse(
                                         ((GuidAttribute)
                                          entryAssembly.GetCustomAttributes(typeof(GuidAttribute), true)[0]).Value)
                                     .ToString();

            this._boxes = new MBoxes(this.AssemblyDetails());
            Info = new ClientInfo(app, vat, sn, trialConfig);
            // A null EULA path becomes empty here. The string-based constructor stores it as
            // given.
            EulaFile = eulaFile ?? string.Empty;
            LicenseStatus = LockStatus.NoLicense;
            TrialResponse = new TrialResponse();
        }


       
        /// <summary>
        ///     Constructor taking the entry assembly details as strings
        /// </summary>
        /// <param name="app">Application Data</param>
        /// <param name="vat">User VAT</param>
        /// <param name="sn">User SN</param>
        /// <param name="conf">Configuration for SMPTP and Trial Length</param>
        public Locker(ApplicationInfo app, Vat vat, SerialNumber sn, TrialConfiguration conf, string guid, string entryAssemblyName,
             string entryAssemblyVersion, string eulaFile)
        {
            _entryAssemblyName = entryAssemblyName;

            _entryAssemblyVersion = entryAssemblyVersion;

            _entryAssemblyGuid = guid;

            this._boxes = new MBoxes(this.AssemblyDetails());

            Info = new ClientInfo(app, vat, sn, conf);
            EulaFile = eulaFile;
            LicenseStatus = LockStatus.NoLicense;
            TrialResponse = new TrialResponse();
        }
        /// <summary>
        /// Parameterless so COM can create the object. Info, _boxes and the assembly fields stay
        /// unset, so only the COM methods that build their own inner Locker work on such an
        /// instance.
        /// </summary>
        public Locker() { }


        #region COM Interop cocde


        [ComVisible(true)]
        public bool Unlock(int appId, int appVer, string afm, string serialNumber, string smtpServer, string smtpUser, string smtpPwd, int smtpPort, string smtpSenderName,
            string smtpSenderAddress, int trialPeriod, int deactivationDays, string entryAssemblyGuid, string entryAssemblyName,
             string entryAssemblyVersion, string eulaFile)
        {
            var appData = new ApplicationInfo(appId, appVer);
            var vat = new Vat(afm);
            var sn = new SerialNumber(serialNumber);
            var smtpConfig = new SmptpConfiguration(smtpServer, smtpUser, smtpPwd, smtpPort, smtpSenderName,
                smtpSenderAddress);
            var trialConfig = new TrialConfiguration(smtpConfig, trialPeriod, deactivationDays);
            // A fresh inner Locker does the work. This instance only records which VAT and serial
            // were used.
            var lib = new Locker(appData, vat, sn, trialConfig, entryAssemblyGuid, entryAssemblyName,
             entryAssemblyVersion, eulaFile);
            try
            {
                var ret = lib.UnlockApplication();
                // Stores the values held by the inner ClientInfo after unlocking, or empty strings
                // if they are null.
                _afmForComInterop = lib.Info?.VatId ?? String.Empty;
                _serialForComInterop = lib.Info?.Sn ?? String.Empty;
                return ret;
            }
            catch (Exception)
            {
                // On any exception the caller's own arguments are kept, and false is returned
                // instead of throwing through COM.
                _afmForComInterop = afm;
                _serialForComInterop = serialNumber;
                return false;
            }
        }



        //This is used by COM interop
        [ComVisible(true)]
        public bool UnlockUsingIssuer(int appNameId, int appVer, string afm, string serialNumber,
            int issuerId, int trialPeriod, int deactivationDays, string entryAssemblyGuid, string entryAssemblyName,
             string entryAssemblyVersion, string eulaFile)
        {
            var appData = new ApplicationInfo(appNameId, appVer);
            var vat = new Vat(afm);
            var sn = new SerialNumber(serialNumber);
            // The issuer variant carries no SMTP settings, since its base Smtp is null.
            var trial = new TrialConfigurationFromIssuer(issuerId, trialPeriod, deactivationDays);
            var lib = new Locker(appData, vat, sn, trial, entryAssemblyGuid, entryAssemblyName,
             entryAssemblyVersion, eulaFile);
            try
            {
                var ret = lib.UnlockApplication();
                _afmForComInterop = lib.Info?.VatId ?? String.Empty;
                _serialForComInterop = lib.Info?.Sn ?? String.Empty;
                return ret;
            }
            catch (Exception)
            {
                _afmForComInterop = afm;
                _serialForComInterop = serialNumber;
                return false;
            }
        }


        //This is used by COM interop
        [ComVisible(true)]
        public void ShowLicenseInformationFromIssuer(int appNameId, int appVer, string afm, string serialNumber,
            int issuerId, int trialPeriod, int deactivationDays, string entryAssemblyGuid, string entryAssemblyName,
             string entryAssemblyVersion, string eulaFile)
        {
            var appData = new ApplicationInfo(appNameId, appVer);
            var vat = new Vat(afm);
            var sn = new SerialNumber(serialNumber);
            var trial = new TrialConfigurationFromIssuer(issuerId, trialPeriod, deactivationDays);
            var lib = new Locker(appData, vat, sn, trial, entryAssemblyGuid, entryAssemblyName,
             entryAssemblyVersion, eulaFile);
            // Unlike the unlock methods, this call has no catch, so exceptions reach the COM
            // caller.
            lib.ShowLicenseInformation();
        }


        /// <summary>
        ///     This is used by COM interop for testing purposes. If you call this and you get your input back,
        ///     COM interop is working
        /// </summary>
        [ComVisible(true)]
        public string TestCom(string input)
        {
            return input;
        }


        /// <summary>
        ///     After calling Unlock, you can call this method to get the Afm (so that you can store it in common
        ///     storage area for apps)
        /// </summary>
        [ComVisible(true)]
        public string GetAfmUsed()
        {
            return _afmForComInterop ?? String.Empty;
        }


        /// <summary>
        ///     After calling Unlock, you can call this method to get the Serial Number (so that you can store it in
        ///     common storage area for apps)
        /// </summary>
        [ComVisible(true)]
        public string GetSerialUsed()
        {
            return _serialForComInterop ?? String.Empty;
        }

        #endregion

        internal string AssemblyDetails()
        {
            return this._entryAssemblyName + " version " + this._entryAssemblyVersion;
        }

        #region Public Functions (Used also by Controller)

        public bool UnlockApplication()
        {
            // Loads the offline record before probing, so it can be checked if the server turns
            // out to be unreachable.
            var localData = Offline.Desiarilize();
            // Also selects _port for every server call that follows.
            var isConnected = TestInternetConnection();
            bool isActivated;
            // Offline use is considered only when no endpoint answered. A connected client always
            // goes through the server check and possibly the form.
            if (!isConnected && localData.CanApplicationBeUsedOffline())
                isActivated = true;
            else if (isConnected && EnableLockerForm())
                isActivated = true;
            else
                isActivated = false;

            // A missing trial or an existing full license counts as a normal licensed run. Only
            // then is the last use recorded.
            var isTrialInValid = TrialResponse.TrialStatus == TrialLicenseStatus.NoTrial ||
                                 TrialResponse.TrialStatus == TrialLicenseStatus.LicenseExists;

            if (isActivated && isTrialInValid)
            {
                localData.SetLastUseDate();
            }
            else
            {
                // Any other outcome, including activation during a trial, clears both offline
                // dates.
                localData.ResetDates();
            }

            if (isActivated && !isConnected)
            {
                // Shown only for offline activation, and at most once per process.
                localData.ShowOffLineMessage();
            }

            return isActivated;

        }

        public void ShowLicenseInformation()
        {
            // Without a reachable endpoint this returns without any message.
            if (TestInternetConnection())
            {
                UpdateStatusFromServer();
                using (var form = new FrmLocker(this))
                    form.ShowDialog();
            }
        }

        #endregion

        #region Server Get Functions

        internal void RegisterPermanent()
        {
            LicenseStatus = CallServer(LockerClient.Create(_port).RegisterPermanent);
            // OtherActive shows no box. Any other non-Ok result, including NoLicense produced
            // after CallServer has already shown an error, shows the not-found box.
            if (LicenseStatus == LockStatus.Ok) //Registration Successful
                _boxes.ShowRegistrationCompleted();
            else if (LicenseStatus != LockStatus.OtherActive) //Show No License Found
                _boxes.ShowLicenseNotFound();
        }

        internal void RegisterPermanentSilently()
        {
            LicenseStatus = CallServer(LockerClient.Create(_port).RegisterPermanent);
        }

        internal void ParkCurrentMachine()
        {
            LicenseStatus = CallServer(LockerClient.Create(_port).ParkCurrentMachine);
        }

        internal void ParkNonCurrentMachines()
        {
            var timePeriod = Info.DeactivationDaysThreshold;
            // The server is called only if the user answers Yes. Otherwise LicenseStatus stays
            // unchanged.
            if (_boxes.ShowParkNonCurrentMachineWarning(timePeriod) == DialogResult.Yes)
            {
                LicenseStatus = CallServer(LockerClient.Create(_port).ParkNonCurrentMachine);
            }
        }

        internal void SendConfirmationEmail()
        {
            // The address is checked locally first, so a malformed email never reaches the server.
            if (EmailVerifier.IsValidEmail(Info.RequestTrialEmail))
            {
                TrialResponse = CallServer(LockerClient.Create(_port).SendConfirmationEmail);
            }
            else
                _boxes.ShowEmailEnteredBadFormat();
        }

        internal void ConfirmTrialCode()
        {
            TrialResponse = CallServer(LockerClient.Create(_port).ConfirmTrialCode);
            // Any status other than TrialOngoing, including the empty response returned after an
            // error, is reported as an incorrect code.
            if (TrialResponse.TrialStatus == TrialLicenseStatus.TrialOngoing)
                _boxes.ShowTrialPeriodBegun();
            else
                _boxes.ShowConfirmationCodeInCorrect();
        }


        /// <summary>
        /// Passes Info to the given client operation. FaultException is caught before Exception
        /// because it is the more specific type. Either failure shows a box and yields NoLicense.
        /// </summary>
        private LockStatus CallServer(Func<ClientInfo, LockStatus> serverCall)
        {
            try
            {
                return serverCall.Invoke(Info);
            }
            catch (FaultException ex)
            {
                _boxes.ShowFaultException(ex);
                return LockStatus.NoLicense;
            }
            catch (Exception ex)
            {
                _boxes.ShowGenericException(ex);
                return LockStatus.NoLicense;
            }
        }

        /// <summary>
        /// Same pattern for trial operations, but a failure yields a new empty TrialResponse.
        /// </summary>
        private TrialResponse CallServer(Func<ClientInfo, TrialResponse> serverCall)
        {
            try
            {
                return serverCall.Invoke(Info);
            }
            catch (FaultException ex)
            {
                _boxes.ShowFaultException(ex);
                return new TrialResponse();
            }
            catch (Exception ex)
            {
                _boxes.ShowGenericException(ex);
                return new TrialResponse();
            }
        }

        #endregion

        #region Helper Functions

        private void UpdateStatusFromServer()
        {
            // Each status query creates its own client on the currently selected port.
            LicenseStatus = CallServer(LockerClient.Create(_port).GetLicenseStatus);
            TrialResponse = CallServer(LockerClient.Create(_port).GetTrialLicenseStatus);
        }

        private bool EnableLockerForm()
        {
            UpdateStatusFromServer();

            // A license reported as OkByOldLocker is re-registered without any message. If that
            // returns Ok, the check below skips the form.
            if (LicenseStatus == LockStatus.OkByOldLocker) RegisterPermanentSilently();

            if (LicenseStatus == LockStatus.Ok)
                return true;
            // Only closing the form with DialogResult.OK counts as activation.
            using (var form = new FrmLocker(this))
                return form.ShowDialog() == DialogResult.OK;
        }

        private bool TestInternetConnection()
        {
            _port = LockerServicePorts.PrimaryPort;
            // The primary endpoint is probed silently, so its failure shows no box.
            bool isAvailable = TestServerConnection(LockerClient.Create(_port), handleException: false);
            if (!isAvailable)
            {
                _port = LockerServicePorts.AlternativePort;
                // Only the fallback probe reports errors to the user. If both probes fail, _port
                // stays on the alternative port.
                isAvailable = TestServerConnection(LockerClient.Create(_port), handleException: true);
            }
            return isAvailable;
        }

        /// <summary>
        /// Sends a test request. Any exception returns false, and handleException only controls
        /// whether a box is shown.
        /// </summary>
        private bool TestServerConnection(LockerClient client, bool handleException)
        {
            if (client == null)
                throw new ArgumentNullException(nameof(client));
            try
            {
                client.Test("testing");
                return true;
            }
            catch (MessageSecurityException)
            {
                if (handleException)
                    _boxes.ShowMessageSecurityException();
                return false;
            }
            catch (FaultException ex)
            {
                if (handleException)
                    _boxes.ShowFaultException(ex);
                return false;
            }
            catch (EndpointNotFoundException ex)
            {
                if (handleException)
                    _boxes.ShowGenericException(ex);
                return false;
            }
            catch (Exception ex)
            {
                if (handleException)
                    _boxes.ShowGenericException(ex);

                return false;
            }
        }




        #endregion
    }
}
