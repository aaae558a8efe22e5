/*
 * Turns launch at login on or off through a value named CrosshairV2 in the current user's Run key;
 * the value holds the executable's path.
 */
using Microsoft.Win32;
using System.Windows.Forms;

namespace Crosshair.Helpers
{
    public static class StartupManager
    {
        private const string StartupRegistryKey = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Run";

        public static bool GetLaunchOnStartupStatus()
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(StartupRegistryKey, false))
            {
                // Only the value's presence counts; the stored path is not compared with the
                // current executable.
                return key.GetValue(RegistryHelper.AppName) != null;
            }
        }

        public static void SetLaunchOnStartupStatus(bool isEnabled)
        {
            using (RegistryKey key = Registry.CurrentUser.OpenSubKey(StartupRegistryKey, true))
            {
                if (isEnabled)
                {
                    key.SetValue(RegistryHelper.AppName, Application.ExecutablePath);
                }
                else
                {
                    // Passing false makes removing an absent value do nothing.
                    key.DeleteValue(RegistryHelper.AppName, false);
                }
            }
        }
    }
}
