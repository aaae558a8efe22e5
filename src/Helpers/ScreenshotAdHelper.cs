/*
 * Rotates a promotion index through 0 to 8 at most once per calendar day, keeping both the index
 * and the day in the registry.
 */
namespace Crosshair.Helpers
{
    public static class ScreenshotAdHelper
    {
        private static int maxIndex = 8;

        public static void UpdateAdIndex()
        {
            DateTime.TryParse(RegistryHelper.GetValue(RegistryHelper.ScreenshotAdLastUpdated), out var lastUpdated);
            // Today's midnight is stored, so any run on a later day passes this test; an
            // unreadable date parses as the minimum value and also passes.
            if (DateTime.Now - lastUpdated > TimeSpan.FromDays(1))
            {
                var index = GetCurrentIndex();
                var newIndex = (index + 1).ToString();
                // GetCurrentIndex already limits the index to 0..8, so 8 wraps to 0 and 3 becomes
                // 4.
                if (index >= maxIndex)
                {
                    newIndex = "0";
                }

                RegistryHelper.SetValue(RegistryHelper.ScreenshotAdIndex, newIndex);
                RegistryHelper.SetValue(RegistryHelper.ScreenshotAdLastUpdated, DateTime.Today.ToString());
            }
        }

        public static int GetCurrentIndex()
        {
            int.TryParse(RegistryHelper.GetValue(RegistryHelper.ScreenshotAdIndex), out var index);
            if (index < 0 || index > maxIndex)
            {
                index = 0;
                RegistryHelper.SetValue(RegistryHelper.ScreenshotAdIndex, "0");
            }

            return index;
        }
    }
}
