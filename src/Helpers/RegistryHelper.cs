/*
 * Stores every setting as a named value under the current user's CrosshairV2 key, and keeps the
 * crosshair offset separately for each monitor. GetValue and SetValue open the key on each call
 * and dispose it afterwards. The offset methods build per-monitor value names from the screen that
 * ScreenHelper reports as selected, so switching monitors changes which offset is read or written.
 */
using Microsoft.Win32;
using System.Drawing;
using System.Windows.Forms;

namespace Crosshair.Helpers
{
    public static class RegistryHelper
    {
        /// <summary>
        /// These names locate stored data; renaming one leaves values saved under the old name
        /// unread.
        /// </summary>
        public const string AppName = "CrosshairV2";
        public const string Language = "LANGUAGE";
        public const string CurrentScreenName = "CURRENT_SCREEN_NAME";
        public const string ProsightAdCounter = "PROSIGHT_AD_COUNTER";
        public const string ProsightAdLastShow = "PROSIGHT_AD_LAST_SHOW";
        public const string ScreenshotAdIndex = "SCREENSHOT_AD_INDEX";
        public const string ScreenshotAdLastUpdated = "SCREENSHOT_AD_LAST";
        public const string OnboardingCompleted = "ONBOARDING_COMPLETED";
        public const string HideBorderlessWarning = "HIDE_BORDERLESS_WARNING";

        public static string? GetValue(string name)
        {
            // CreateSubKey opens the key or creates it, so even a read leaves the key in place.
            using (var key = Registry.CurrentUser.CreateSubKey(AppName))
            {
                if (key != null && key.GetValue(name) != null)
                {
                    return key.GetValue(name)!.ToString();
                }
            }

            return null;
        }

        public static void SetValue(string name, string? value)
        {
            using (RegistryKey key = Registry.CurrentUser.CreateSubKey(AppName))
            {
                key.SetValue(name, value);
            }
        }

        public static Point GetOffset()
        {
            var screen = ScreenHelper.GetSelectedScreen();
            var screenName = screen.DeviceName;

            // Value names look like SCREEN_\\.\DISPLAY1_OFFSET_X; a missing or non-numeric value
            // gives 0.
            int.TryParse(GetValue("SCREEN_" + screenName + "_OFFSET_X"), out var offsetX);
            int.TryParse(GetValue("SCREEN_" + screenName + "_OFFSET_Y"), out var offsetY);
            return new Point(offsetX, offsetY);
        }

        public static void SetOffset(Point offset)
        {
            var screen = ScreenHelper.GetSelectedScreen();
            var screenName = screen.DeviceName;

            SetValue("SCREEN_" + screenName + "_OFFSET_X", offset.X.ToString());
            SetValue("SCREEN_" + screenName + "_OFFSET_Y", offset.Y.ToString());
        }
    }
}
