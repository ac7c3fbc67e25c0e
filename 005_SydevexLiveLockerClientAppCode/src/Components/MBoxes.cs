/*
 * Wraps MessageBox.Show with the fixed texts the locker shows to the user, and returns the
 * DialogResult to the caller. Most boxes use the caption given to the constructor, which Locker
 * builds from the entry assembly name and version. The fault and generic error boxes use their own
 * captions. The security box shows only its text, with the default caption, buttons and icon. The
 * machine-parking warning is the only Yes/No box, and Locker acts on its answer.
 */
using System;
using System.ServiceModel;
using System.Windows.Forms;

namespace Sydevex.LiveLockerClient.AppCode.Components
{
    class MBoxes
    {
        /// <summary>
        /// Caption for every box except the fault, generic error and security boxes.
        /// </summary>
        private readonly string _title;

        internal MBoxes(string boxesTitle)
        {
            _title = boxesTitle;
        }

        internal DialogResult ShowRegistrationCompleted()
        {
            return MessageBox.Show("License registration completed", _title, MessageBoxButtons.OK,
                MessageBoxIcon.Information);
        }

        internal DialogResult ShowLicenseNotFound()
        {
            return MessageBox.Show("Application license was not found for the S/N and VAT you provided.",
                _title, MessageBoxButtons.OK,
                MessageBoxIcon.Information);
        }

        internal DialogResult ShowTrialPeriodBegun()
        {
            return MessageBox.Show("Your trial has been confirmed. You can use the application for the following 15 days",
                _title, MessageBoxButtons.OK,
                MessageBoxIcon.Information);
        }

        internal DialogResult ShowConfirmationCodeInCorrect()
        {
            return MessageBox.Show("Confirmation code is not correct.",
                _title, MessageBoxButtons.OK,
                MessageBoxIcon.Warning);
        }

        internal DialogResult ShowEmailEnteredBadFormat()
        {
            return MessageBox.Show("The email format you entered is not correct.",
                _title, MessageBoxButtons.OK,
                MessageBoxIcon.Warning);
        }

        internal DialogResult ShowServerInternalError()
        {
            return MessageBox.Show("Server internal error", _title, MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        internal DialogResult ShowFaultException(FaultException exception)
        {
            // Shows the fault's Action on the first line and its message below, under the fixed
            // "Server fault" caption.
            return MessageBox.Show(
                 string.Format("")+
                 string.Format("Action: {0}\n", exception.Action) +  
                 exception.Message, "Server fault", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        internal DialogResult ShowMessageSecurityException()
        {
            // Uses the MessageBox.Show overload that takes text only, so the caption is empty, the
            // button is OK and there is no icon.
            return MessageBox.Show("Αδυναμία σύνδεσης με διακομιστή αδειών.\nΠαρακαλώ ελέγξτε την σύνδεση στο δίκτυο και δοκιμάστε να συγχρονίσετε το ρολόι του υπολογιστή.");
        }

        internal DialogResult ShowGenericException(Exception exception)
        {
            // string.Format renders a null inner message as an empty string, so an exception
            // without an inner exception ends its text with an empty third line.
            return MessageBox.Show(string.Format("{0}\n{1}\n{2}", exception.GetType().Name,
                exception.Message, exception.InnerException != null ? exception.InnerException.Message : null),
                "Generic error", MessageBoxButtons.OK, MessageBoxIcon.Error);
        }

        internal DialogResult ShowInternetConnectionNotFound()
        {
            return MessageBox.Show("No internet connection was found. license cannot be confirmed.",
                _title, MessageBoxButtons.OK,
                MessageBoxIcon.Warning);
        }

        internal DialogResult ShowEulaFileCannotOpen()
        {
            return MessageBox.Show("Pdf file is either used in another program or there is no pdf reader installed.",
                _title, MessageBoxButtons.OK,
                MessageBoxIcon.Error);
        }

        internal DialogResult ShowOffLineUseEnabled(DateTime expiration)
        {
            // Only the date part of the expiration is shown, in the current culture's short date
            // format.
            return MessageBox.Show("Application cannot connect to server. Application will be activated in offline mode until " +
                    expiration.Date.ToShortDateString(),
                    _title, MessageBoxButtons.OK,
                    MessageBoxIcon.Information);
        }

        internal DialogResult ShowParkNonCurrentMachineWarning(int timePeriod)
        {
            // The cutoff is today minus timePeriod days: with timePeriod 30 it shows the date 30
            // days ago, and the time of day is dropped.
            var text1 = (DateTime.Now - TimeSpan.FromDays(timePeriod)).Date.ToShortDateString();
            var text = "License will be deactivated from all machines used prior to " + text1 +
                       ".\n\nLicense will still remain active in machines used after this date.\n\nDo you want to continue";
            return MessageBox.Show(text,
                _title, MessageBoxButtons.YesNo,
                MessageBoxIcon.Warning);
        }
    }
}
