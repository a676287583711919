/*
 * Gates the program on the license only when the measure argument is present; otherwise Check
 * always returns true. With /m also given and no license file, it creates one for this machine
 * instead of checking.
 */
using System.Windows.Forms;
namespace CYDEVIK
{
    internal static class UserLimitation
    {
        private const string OPTION_DEBUGMODE = "livemode";
        private const string OPTION_MEASUREMENT = "measure";
        private const string OPTION_MANUFACTURER = "/m";

        private const string MESSAGE = "no user license.";

        public static bool IsDebugMode { get { return Options.Exists(OPTION_DEBUGMODE); } }
        public static bool IsMeasurementMode { get { return Options.Exists(OPTION_MEASUREMENT); } }
        public static bool IsManufacturerMode { get { return Options.Exists(OPTION_MANUFACTURER); } }

        public static bool Check()
        {
            if (IsMeasurementMode == true)
            {
                if (IsManufacturerMode == true && UserLicense.Exists() == false)
                {
                    UserLicense.Create();
                }
                else
                {
                    // This branch is also reached in manufacturer mode when a license file already
                    // exists, so an existing license is verified rather than replaced; any error
                    // shows a message box and returns false.
                    LicenseError error = UserLicense.Check();
                    if (error != LicenseError.None)
                    {
                        MessageBox.Show(MESSAGE, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error);
                        return false;
                    }
                }
            }
            return true;
        }
    }
}
