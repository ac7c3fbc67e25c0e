/*
 * Keeps a tolerance value and writes it into the application's saved user settings on request.
 */
namespace KtimaDGM
{
    public class ToleranceValueLib
    {
        public double toleranceValue { get; set; }

        public void copyValueToSettings()
        {
            KtimaDGM.Properties.Settings.Default.ToleranceValueLib = toleranceValue;
            KtimaDGM.Properties.Settings.Default.Save();
        }
    }
}
