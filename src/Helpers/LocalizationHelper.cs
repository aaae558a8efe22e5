/*
 * Lists the fifteen supported UI cultures, stores the user's pick in the registry and applies it
 * to the current thread's UI culture. The sidebar width reads that culture at call time, so set
 * the language before asking for the width.
 */
using System.Globalization;
using System.Threading;

namespace Crosshair.Helpers
{
    public static class LocalizationHelper
    {
        public static List<CultureInfo> Languages()
        {
            var languageCodes = new[]
            {
                "en-US",
                "cs-CZ",
                "de-DE",
                "es-AR",
                "es-ES",
                "fr-FR",
                "it-IT",
                "ja-JP",
                "ko-KR",
                "pl-PL",
                "pt-BR",
                "ru-RU",
                "sv-SE",
                "tr-TR",
                "zh-CN",
            };

            // Passing false builds each culture from its defaults and ignores the user's regional
            // overrides.
            return languageCodes.Select(x => new CultureInfo(x, false)).ToList();
        }

        public static void SetSelectedLanguage(string languageCode)
        {
            RegistryHelper.SetValue(RegistryHelper.Language, languageCode);
            SetCurrentUILanguage(new CultureInfo(languageCode));
        }

        public static void SetCurrentUILanguage(CultureInfo? culture)
        {
            // Only the calling thread changes; null falls back to the invariant culture, which
            // then gets the 270 width.
            Thread.CurrentThread.CurrentUICulture = culture ?? CultureInfo.InvariantCulture;
        }

        public static CultureInfo? GetSelectedLanguage()
        {
            var selectedLanguage = RegistryHelper.GetValue(RegistryHelper.Language);
            // Returns null when nothing is stored, the stored value is empty, or no culture can be
            // built from it.
            if (!string.IsNullOrEmpty(selectedLanguage))
            {
                try
                {
                    return new CultureInfo(selectedLanguage);
                }
                catch (Exception)
                {
                }
            }

            return null;
        }

        //Each languange has different text length and requires different sidebar width
        public static int GetMenuWidthByLocalization()
        {
            //English
            int menuWidth = 270;
            var ru_DE_FR = new[] {"ru-RU", "de-DE", "fr-FR"};
            var cs_ES_IT_PT_TR = new[] {"cs-CZ", "es-AR", "es-ES", "it-IT", "pt-BR", "tr-TR"};

            // Names must match exactly: "de-DE" gives 340 and "es-AR" gives 310, while "pl-PL",
            // "ja-JP" or the invariant culture keep 270.
            if(ru_DE_FR.Contains(Thread.CurrentThread.CurrentUICulture.Name)){
                menuWidth=340;
            }else if(cs_ES_IT_PT_TR.Contains(Thread.CurrentThread.CurrentUICulture.Name)){
                menuWidth=310;
            }
            
            return menuWidth;
        }
    }
}
