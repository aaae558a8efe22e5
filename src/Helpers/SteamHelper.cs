/*
 * Fetches the paid edition's details from the Steam API and caches the first successful result in
 * a static field. Only Steam installs make the request. An entry without data or a price overview,
 * or any request or parsing error, returns null without caching, so a later call tries again. The
 * three small classes mirror the response's JSON shape.
 */
using Newtonsoft.Json;
using System.IO;
using System.Net;

namespace Crosshair.Helpers
{
    /// <summary>
    /// Property names copy the JSON field names so Newtonsoft.Json maps them without attributes.
    /// </summary>
    public class AppDetails
    {
        public bool success { get; set; }
        public AppData data { get; set; }
    }

    public class AppData
    {
        public int appid { get; set; }
        public PriceOverview price_overview { get; set; }
    }

    public class PriceOverview
    {
        public string currency { get; set; }
        public int initial { get; set; }
        public int final { get; set; }
        public int discount_percent { get; set; }
    }

    public static class SteamHelper
    {
        private static AppData appData;

        public static AppData GetAppDetails()
        {
            if (appData != null)
            {
                return appData;
            }
            
            if (!AppInstallationChecker.IsInstalledFromSteam())
            {
                // appData is null at this point, so non-Steam installs get null.
                return appData;
            }

            try
            {
                HttpWebRequest request = (HttpWebRequest)WebRequest.Create(AppConst.SteamApiCrosshairXDetails);
                request.ContentType = "application/json; charset=utf-8";
                request.Method = "GET";

                using (HttpWebResponse response = (HttpWebResponse)request.GetResponse())
                {
                    using (StreamReader streamReader = new StreamReader(response.GetResponseStream()))
                    {
                        string apiResponse = streamReader.ReadToEnd();
                        // The response is an object keyed by app id; a missing key throws and
                        // lands in the general catch.
                        var result = JsonConvert.DeserializeObject<Dictionary<string, AppDetails>>(apiResponse);
                        var appDetails = result[AppConst.CrosshairXSteamAppId.ToString()];
                        if (appDetails.data != null && appDetails.data.price_overview != null)
                        {
                            appData = appDetails.data;
                            return appDetails.data;
                        }
                    }
                }
            }
            catch (WebException webEx)
            {
                Console.WriteLine("An error occurred while fetching app details from Steam API: " + webEx.Message);
            }
            catch (Exception ex)
            {
                Console.WriteLine("An error occurred: " + ex.Message);
            }

            return null;
        }
    }
}
