/*
 * Guesses the install source from case-insensitive substrings of the executable's folder and from
 * storefront environment variables; each check stands alone, so callers decide which one takes
 * precedence.
 */
namespace Crosshair.Helpers
{
    public static class AppInstallationChecker
    {
        public static bool IsInstalledFromMicrosoftStore()
        {
            return System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath).ToLower().Contains("windowsapps");
        }

        public static bool IsInstalledFromSteam()
        {
            var exePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);
            // A Microsoft Store path takes priority: a folder under WindowsApps returns false here
            // even when SteamAppId is set or the path contains "common".
            return (exePath.ToLower().Contains("steam") || exePath.ToLower().Contains("common") ||
                   System.Environment.GetEnvironmentVariable("SteamAppId") != null) && !IsInstalledFromMicrosoftStore();
        }

        public static bool IsInstalledFromEpicGames()
        {
            var exePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath);

            // Unlike the Steam test, this one does not exclude Microsoft Store installs.
            return exePath.ToLower().Contains("epic") || exePath.ToLower().Contains("epicgames") || exePath.ToLower().Contains("epic games") ||
                   System.Environment.GetEnvironmentVariable("EpicGamesAppId") != null;
        }
    }
}
