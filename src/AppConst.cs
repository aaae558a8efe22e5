/*
 * Constants shared by the promotion code. The store's app-details address can be pointed
 * elsewhere through the STEAM_API_URL environment variable, which replaces everything before
 * "appdetails".
 */
namespace Crosshair
{
    public static class AppConst
    {
        public const int CrosshairXSteamAppId = 1366800;

        public static string SpecialEventImagePath => Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "special_event.png");

        public static string SteamApiCrosshairXDetails =>
            (Environment.GetEnvironmentVariable("STEAM_API_URL") ?? "https://store.steampowered.com/api/") + "appdetails?appids=" + CrosshairXSteamAppId;
    }
}
