/*
 * Counts startups since the promotion was last shown, keeping the count in the registry.
 */
namespace Crosshair.Helpers
{
    public static class DailyAdHelper
    {
        public static void IncrementNumberOfStartupsSinceLastAd(int adCount)
        {
            var value = GetNumberOfStartupsSinceLastAd();
            // The caller's adCount, not the stored value, decides the reset: a stored 4 with
            // adCount 2 becomes 5, and with adCount 3 becomes 0.
            if (adCount < 3)
            {
                RegistryHelper.SetValue(RegistryHelper.ProsightAdCounter, (value + 1).ToString());
            }
            else
            {
                RegistryHelper.SetValue(RegistryHelper.ProsightAdCounter, "0");
            }
        }

        public static int GetNumberOfStartupsSinceLastAd()
        {
            // A missing or non-numeric value reads as 0.
            int.TryParse(RegistryHelper.GetValue(RegistryHelper.ProsightAdCounter), out var value);
            return value;
        }
    }
}
