/*
 * Saves the chosen monitor's device name in the registry, cycles through monitors and centres a
 * form on one. A saved name that matches no connected monitor counts as absent: selection falls
 * back to the primary screen, and the index lookup returns -1.
 */
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Crosshair.Helpers
{
    public static class ScreenHelper
    {
        public static string GetScreenProgress()
        {
            // With three monitors and the second one saved, this gives "2 / 3"; an unknown name
            // gives "0 / 3".
            var screenIndex = GetScreenIndexByName(GetSavedScreenName()) + 1;
            return $"{screenIndex} / {Screen.AllScreens.Length}";
        }

        public static int GetScreenIndexByName(string screenName)
        {
            var allScreens = Screen.AllScreens;

            for (var i = 0; i < allScreens.Length; i++)
            {
                var currentScreen = allScreens[i];
                // This comparison ignores case, while GetSelectedScreen's does not; a null name
                // matches nothing.
                if (currentScreen.DeviceName.Equals(screenName, StringComparison.OrdinalIgnoreCase))
                {
                    return i;
                }
            }

            return -1;
        }

        private static string? GetSavedScreenName()
        {
            return RegistryHelper.GetValue(RegistryHelper.CurrentScreenName);
        }

        public static Screen GetSelectedScreen()
        {
            var screenName = GetSavedScreenName();
            Screen? savedScreen = null;
            if (!string.IsNullOrEmpty(screenName))
            {
                savedScreen = Screen.AllScreens.FirstOrDefault(x => x.DeviceName == screenName);
            }

            return savedScreen ?? Screen.PrimaryScreen;
        }

        public static Screen SelectNextScreen()
        {
            Screen screen;
            if (Screen.AllScreens.Length < 2)
            {
                screen = Screen.PrimaryScreen;
            }
            else
            {
                var currentIndex = GetScreenIndexByName(GetSavedScreenName());
                // Wraps past the last index: with three screens, index 2 goes to 0, and an unknown
                // saved name (-1) also goes to 0.
                var nextIndex = currentIndex == Screen.AllScreens.Length - 1 ? 0 : currentIndex + 1;
                screen = Screen.AllScreens[nextIndex];
            }

            RegistryHelper.SetValue(RegistryHelper.CurrentScreenName, screen.DeviceName);
            return screen;
        }

        public static Point GetScreenCenterFormPosition(Screen screen, int formWidth, int formHeight)
        {
            // Uses the full Bounds, so the taskbar is ignored. A 2560x1440 screen at left 1920
            // with a 100x60 form gives a centre of (3200, 720) and a position of (3150, 690).
            var screenCenterX = screen.Bounds.Left + screen.Bounds.Width / 2;
            var screenCenterY = screen.Bounds.Top + screen.Bounds.Height / 2;

            var formX = screenCenterX - formWidth / 2;
            var formY = screenCenterY - formHeight / 2;

            return new Point(formX, formY);
        }
    }
}
