/*
 * Opens the paid edition's store page in the storefront the app seems to be installed from: Steam
 * first, then Epic Games, and otherwise the Microsoft Store. Only the Steam and Microsoft Store
 * links carry the campaign tag.
 */
using System.Diagnostics;

namespace Crosshair.Helpers
{
    public static class AdHelper
    {
        /// <summary>
        /// Shell execution passes a custom URI scheme to whichever client is registered for it.
        /// </summary>
        private static void LaunchProcess(string strPath)
        {
            var crossHairProcess = new Process { StartInfo = { UseShellExecute = true, FileName = strPath } };
            crossHairProcess.Start();
        }

        public static void OpenAd(string utmCampaign)
        {
            // Any failure, such as a scheme with no registered handler, is discarded, so nothing
            // opens and no error shows.
            try
            {
                var utmSource = "crosshairv2";
                if (AppInstallationChecker.IsInstalledFromSteam())
                {
                    var url = "https://store.steampowered.com/app/1366800/Crosshair_X/?utm_source=" + utmSource + "&utm_campaign=" + utmCampaign;
                    LaunchProcess($"steam://openurl/{url}");
                }
                else if (AppInstallationChecker.IsInstalledFromEpicGames())
                {
                    LaunchProcess("com.epicgames.launcher://store/product/crosshair-x-5d70eb");
                }
                else
                {
                    LaunchProcess($"ms-windows-store://pdp/?ProductId=9p8prdd1zm6l&cid=cv2app&cid={utmSource}_{utmCampaign}");
                }
            }
            catch (Exception)
            {
            }
        }
    }
}
