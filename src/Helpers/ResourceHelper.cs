/*
 * Builds a new resource manager on every call, for either the localization strings or the
 * Properties resources.
 */
using System.Reflection;
using System.Resources;
using System.Windows.Forms;

namespace Crosshair.Helpers
{
    public static class ResourceHelper
    {
        public static ResourceManager? GetLocalizationResourceManager()
        {
            try
            {
                var assembly = Assembly.GetExecutingAssembly();
                // Construction only records the base name; a missing resource set shows up at
                // lookup time, not in this catch.
                return new ResourceManager("Crosshair.Resources.Localization.Localization", assembly);
            }
            catch (Exception e)
            {
                // On failure the error is shown to the user and null is returned.
                MessageBox.Show(e.Message);
            }

            return null;
        }

        public static ResourceManager? GetVideoResourceManager()
        {
            try
            {
                var assembly = Assembly.GetExecutingAssembly();
                return new ResourceManager("Crosshair.Properties.Resources", assembly);
            }
            catch (Exception e)
            {
                MessageBox.Show(e.Message);
            }

            return null;
        }
    }
}
