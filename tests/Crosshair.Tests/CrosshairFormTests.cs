/*
 * Drives CrosshairForm end to end against the current user's registry on an X display. Each test
 * first clears the app's registry key, SteamHelper's cached appData, the special event picture and
 * SteamAppId, then builds the form, which opens its start-up dialogs while it is being
 * constructed. Modal dialogs are answered by WhenShown, whose timer fires inside their modal loop.
 * Keys go straight to gHook_KeyDown, except in the F3 test, which starts Crosshair.exe under mono
 * and types through xdotool. Private controls are reached by field name through reflection.
 * Parallel runs are off because every test shares the registry, the environment and
 * Application.OpenForms.
 */
using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Windows.Forms;
using Crosshair;
using Crosshair.Helpers;
using Microsoft.Win32;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Crosshair.Tests
{
    // Each test starts CrosshairForm the way Program.Main does, on an empty CrosshairV2 key.
    public class CrosshairFormTests : IDisposable
    {
        /// <summary>
        /// F8 stores the executable path in this key under RegistryHelper.AppName.
        /// </summary>
        private const string RunKey = "SOFTWARE\\Microsoft\\Windows\\CurrentVersion\\Run";

        public CrosshairFormTests()
        {
            // Passing false means a key that does not exist yet raises no error, as on a first
            // run.
            Registry.CurrentUser.DeleteSubKeyTree(RegistryHelper.AppName, false);
            // Makes sure the Run key exists so the F8 test can open it. The handle is closed at
            // once because only the key's presence matters.
            Registry.CurrentUser.CreateSubKey(RunKey)!.Close();
            // Clears SteamHelper's private static appData so store details fetched in one test
            // don't carry over. Renaming that field makes this line throw.
            typeof(SteamHelper).GetField("appData", BindingFlags.NonPublic | BindingFlags.Static)!.SetValue(null, null);
            // File.Delete raises nothing when the file is absent. Removing the file keeps the
            // special event from showing unless a test copies a picture here.
            File.Delete(AppConst.SpecialEventImagePath);
            Environment.SetEnvironmentVariable("SteamAppId", null);
        }

        public void Dispose()
        {
            // ToList copies the forms first, because disposing a form removes it from
            // Application.OpenForms while the loop would still be walking it.
            foreach (var form in Application.OpenForms.Cast<Form>().ToList())
            {
                form.Dispose();
            }
            File.Delete(AppConst.SpecialEventImagePath);
            Environment.SetEnvironmentVariable("SteamAppId", null);
        }

        /// <summary>
        /// A missing field throws at the null-forgiving operator, and a wrong T throws
        /// InvalidCastException.
        /// </summary>
        private static T Field<T>(object owner, string name) =>
            (T)owner.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance)!.GetValue(owner);

        private static bool IsOpen<T>() => Application.OpenForms.OfType<T>().Any();

        // Acts on the first open form of type T once a modal loop shows it.
        private static void WhenShown<T>(Action<T> action) where T : Form
        {
            // A WinForms timer ticks on the UI thread, so it still fires every 100 ms while
            // ShowDialog pumps its own loop inside the CrosshairForm constructor.
            var timer = new System.Windows.Forms.Timer { Interval = 100 };
            timer.Tick += (sender, e) =>
            {
                var form = Application.OpenForms.OfType<T>().FirstOrDefault();
                // A form that is listed but not yet visible is tried again on the next tick.
                if (form != null && form.Visible)
                {
                    // The timer is stopped before the action, so the action runs at most once.
                    timer.Dispose();
                    action(form);
                }
            };
            timer.Start();
        }

        /// <summary>
        /// The flag and English are stored before construction, so the wizard is skipped and the
        /// menu reads, for example, Change Color.
        /// </summary>
        private static CrosshairForm StartAfterOnboarding()
        {
            RegistryHelper.SetValue(RegistryHelper.OnboardingCompleted, "1");
            RegistryHelper.SetValue(RegistryHelper.Language, "en-US");
            return new CrosshairForm();
        }

        private static string MenuText(CrosshairForm form) =>
            Field<MenuItem>(Field<CrosshairMainMenu>(form, "_Menu"), "menuItem2_color").TextOfDescription;

        /// <summary>
        /// For a 1920x1080 screen at (0,0) and an 18x18 form, integer division gives (960-9, 540-9)
        /// = (951, 531).
        /// </summary>
        private static System.Drawing.Point CentreOn(Screen screen, Form form) =>
            new System.Drawing.Point(screen.Bounds.Left + screen.Bounds.Width / 2 - form.Width / 2,
                                     screen.Bounds.Top + screen.Bounds.Height / 2 - form.Height / 2);

        /// <summary>
        /// xdotool search exits nonzero while no window matches, which is what the F3 test's wait
        /// loop relies on.
        /// </summary>
        private static int Run(string program, string arguments)
        {
            using var process = Process.Start(new ProcessStartInfo(program, arguments) { UseShellExecute = false })!;
            process.WaitForExit();
            return process.ExitCode;
        }

        // Holds a key long enough for the keyboard stand-in's 30 ms poll to see it.
        private static void Press(string key)
        {
            // 300 ms covers ten 30 ms polls, so both the down state and the up state are seen.
            Run("xdotool", "keydown " + key);
            Thread.Sleep(300);
            Run("xdotool", "keyup " + key);
            Thread.Sleep(300);
        }

        [Fact]
        public void FirstRunWizardStoresTheLanguageAndTheFlagAndSkipsTheAd()
        {
            // The action is queued before construction, because new CrosshairForm() blocks in the
            // wizard's modal loop until Finish is clicked.
            WhenShown<OnboardingWizard>(wizard =>
            {
                // If de-DE were not offered, FindIndex would give -1, which clears the selection.
                Field<ListBox>(wizard, "listLanguages").SelectedIndex = LocalizationHelper.Languages().FindIndex(c => c.Name == "de-DE");
                Field<Button>(wizard, "buttonFinish").PerformClick();
            });

            var form = new CrosshairForm();

            Assert.Equal("de-DE", RegistryHelper.GetValue(RegistryHelper.Language));
            Assert.Equal("1", RegistryHelper.GetValue(RegistryHelper.OnboardingCompleted));
            // The German text shows that the language chosen in the wizard reaches menus built
            // during the same constructor call.
            Assert.Equal("Farbe ändern", MenuText(form));
            Assert.False(IsOpen<ScreenshotAd>());
        }

        [Fact]
        public void ClosingTheWizardLeavesOnboardingUndoneAndShowsTheAd()
        {
            // Closing leaves DialogResult other than OK, so neither the flag nor a language is
            // written.
            WhenShown<OnboardingWizard>(wizard => wizard.Close());

            new CrosshairForm();

            Assert.Null(RegistryHelper.GetValue(RegistryHelper.OnboardingCompleted));
            Assert.True(IsOpen<ScreenshotAd>());
        }

        [Fact]
        public void StoredLanguageWithoutTheFlagCompletesOnboardingWithoutTheWizard()
        {
            // Nothing answers a wizard here, so construction would hang if one appeared. Returning
            // shows that a stored language alone counts as finished onboarding.
            RegistryHelper.SetValue(RegistryHelper.Language, "de-DE");

            var form = new CrosshairForm();

            Assert.Equal("1", RegistryHelper.GetValue(RegistryHelper.OnboardingCompleted));
            Assert.Equal("Farbe ändern", MenuText(form));
        }

        [Fact]
        public void F6LanguagePickRelabelsTheMenus()
        {
            var form = StartAfterOnboarding();
            Assert.Equal("Change Color", MenuText(form));
            // Single finds the German button by the CultureInfo in its Tag and throws if there are
            // none or several.
            WhenShown<LanguageSelector>(selector =>
                Field<FlowLayoutPanel>(selector, "panelLanguages").Controls.OfType<Button>()
                    .Single(b => ((CultureInfo)b.Tag).Name == "de-DE").PerformClick());

            // F6 opens the picker modally inside gHook_KeyDown, so this call returns only after
            // the queued click.
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F6));

            Assert.Equal("de-DE", RegistryHelper.GetValue(RegistryHelper.Language));
            Assert.Equal("Farbe ändern", MenuText(form));
        }

        // The tray icon's text must stay under 64 characters in each language, or the start fails.
        [Fact]
        public void StartsInEachOfferedLanguage()
        {
            RegistryHelper.SetValue(RegistryHelper.OnboardingCompleted, "1");
            foreach (var culture in LocalizationHelper.Languages())
            {
                RegistryHelper.SetValue(RegistryHelper.Language, culture.Name);
                new CrosshairForm().Dispose();
            }
        }

        [Fact]
        public void SpecialEventFileShowsTheSpecialEvent()
        {
            // Any valid picture works. The logo is taken from the source tree, five folders above
            // the test output.
            File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../src/Resources/LogoV2.png"), AppConst.SpecialEventImagePath);

            StartAfterOnboarding();

            Assert.True(IsOpen<SpecialEvent>());
            Assert.False(IsOpen<ScreenshotAd>());
        }

        [Fact]
        public void NoAppDetailsShowsTheAdEveryTime()
        {
            StartAfterOnboarding();

            Assert.True(IsOpen<ScreenshotAd>());
            // Without store details the ad still opens but stores no time, so no once-a-day limit
            // applies next time.
            Assert.Null(RegistryHelper.GetValue(RegistryHelper.ProsightAdLastShow));
        }

        [Fact]
        public void InstalledProductShowsNoPromotion()
        {
            // With this flag set to 1, the start opens no ScreenshotAd.
            RegistryHelper.SetValue("IS_PROSIGHT_INSTALLED", "1");

            StartAfterOnboarding();

            Assert.False(IsOpen<ScreenshotAd>());
        }

        [Fact]
        public void DiscountFromTheStoreApiShowsTheAdOnceADay()
        {
            var port = 8190;
            using var api = Process.Start(new ProcessStartInfo("python3", $"../../../../../stubs/steam_api.py {port}") { UseShellExecute = false });
            try
            {
                Environment.SetEnvironmentVariable("STEAM_API_URL", $"http://127.0.0.1:{port}/api/");
                Environment.SetEnvironmentVariable("SteamAppId", "1366800");
                // Gives the python3 server a second to start listening before the form asks it for
                // details.
                Thread.Sleep(1000);

                StartAfterOnboarding();
                Assert.True(IsOpen<ScreenshotAd>());
                Assert.NotNull(RegistryHelper.GetValue(RegistryHelper.ProsightAdLastShow));
                // Disposes every form, but the registry key stays, so the second start finds the
                // stored time.
                Dispose();

                StartAfterOnboarding();
                Assert.False(IsOpen<ScreenshotAd>());
            }
            finally
            {
                api.Kill();
            }
        }

        [Theory]
        [InlineData("SteamAppId", "steam://openurl/https://store.steampowered.com/app/1366800/Crosshair_X/?utm_source=crosshairv2&utm_campaign=menu_click")]
        [InlineData("EpicGamesAppId", "com.epicgames.launcher://store/product/crosshair-x-5d70eb")]
        [InlineData("NoStoreAppId", "ms-windows-store://pdp/?ProductId=9p8prdd1zm6l&cid=cv2app&cid=crosshairv2_menu_click")]
        public void F9OpensTheStoreLinkOfTheInstallSource(string storeVariable, string link)
        {
            var log = Path.GetTempFileName();
            // The form's opened links are expected to appear in this file, each followed by a
            // newline.
            Environment.SetEnvironmentVariable("XDG_OPEN_LOG", log);
            // Pointing the details address at local port 9 keeps any request away from the real
            // store.
            Environment.SetEnvironmentVariable("STEAM_API_URL", "http://127.0.0.1:9/api/");
            // Only one install-source variable is set. The expected link shows the store picked:
            // Steam, Epic, or the Microsoft Store when neither is set.
            Environment.SetEnvironmentVariable(storeVariable, "1366800");
            try
            {
                StartAfterOnboarding().gHook_KeyDown(this, new KeyEventArgs(Keys.F9));
                // Waits up to 50 × 100 ms, five seconds, since the log can still be empty when
                // gHook_KeyDown returns.
                for (var i = 0; i < 50 && File.ReadAllText(log) == ""; i++)
                {
                    Thread.Sleep(100);
                }
                Assert.Equal(link + "\n", File.ReadAllText(log));
            }
            finally
            {
                // This variable is removed here because Dispose clears only SteamAppId.
                Environment.SetEnvironmentVariable(storeVariable, null);
                File.Delete(log);
            }
        }

        [Fact]
        public void ShapeColourAndSizeKeysActOnlyWhileTheMenuIsOpen()
        {
            var form = StartAfterOnboarding();
            var bitmaps = Field<List<List<System.Drawing.Bitmap>>>(form, "_CrosshairImages");

            // The main menu is open after start, so X, Z and C take effect.
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.X));
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.Z));
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.C));
            // After one press each, the picture shown is bitmaps[1][1] and the window is 18 by 18
            // pixels.
            Assert.Same(bitmaps[1][1], form.BlendedBackground);
            Assert.Equal(new System.Drawing.Size(18, 18), form.Size);

            // F2 closes the menu, so the following Z leaves the picture unchanged.
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F2));
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.Z));
            Assert.Same(bitmaps[1][1], form.BlendedBackground);
        }

        [Fact]
        public void F4SettingsMenuLetsTheArrowsMoveTheCrosshairAndRResetIt()
        {
            var form = StartAfterOnboarding();
            var centre = CentreOn(Screen.PrimaryScreen, form);
            // Offsets are stored per screen, under a name built from the device name with X and Y
            // appended.
            var offset = "SCREEN_" + Screen.PrimaryScreen.DeviceName + "_OFFSET_";
            Assert.Equal(centre, form.Location);

            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F4));
            Assert.True(Field<CrosshairSettingsMenu>(form, "_MenuExtra").Visible);
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.Up));
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.Left));
            // Up lowers Y by one and Left lowers X by one, so the window moves to (centre.X - 1,
            // centre.Y - 1) and both stored offsets are -1.
            Assert.Equal(new System.Drawing.Point(centre.X - 1, centre.Y - 1), form.Location);
            Assert.Equal(new[] { "-1", "-1" }, new[] { RegistryHelper.GetValue(offset + "X"), RegistryHelper.GetValue(offset + "Y") });

            form.gHook_KeyDown(this, new KeyEventArgs(Keys.R));
            Assert.Equal(centre, form.Location);
            Assert.Equal(new[] { "0", "0" }, new[] { RegistryHelper.GetValue(offset + "X"), RegistryHelper.GetValue(offset + "Y") });

            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F4));
            Assert.False(Field<CrosshairSettingsMenu>(form, "_MenuExtra").Visible);
            // With the settings menu closed, the arrows neither move the window nor change the
            // stored offset.
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.Up));
            Assert.Equal(centre, form.Location);
            Assert.Equal("0", RegistryHelper.GetValue(offset + "Y"));
        }

        // On a display of one screen, F7 keeps that screen.
        [Fact]
        public void F7CentresTheCrosshairOnTheNextScreen()
        {
            var screens = Screen.AllScreens;
            RegistryHelper.SetValue(RegistryHelper.CurrentScreenName, screens[0].DeviceName);
            var form = StartAfterOnboarding();

            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F7));

            // Index 1 when there are two or more screens, otherwise 0.
            var next = screens[Math.Min(1, screens.Length - 1)];
            Assert.Equal(next.DeviceName, RegistryHelper.GetValue(RegistryHelper.CurrentScreenName));
            Assert.Equal(CentreOn(next, form), form.Location);
        }

        // F3 ends the process, so the program runs as its own process here, as start.sh a starts it.
        [Fact]
        public void F3SavesShapeColourAndSizeAndExits()
        {
            RegistryHelper.SetValue(RegistryHelper.OnboardingCompleted, "1");
            RegistryHelper.SetValue(RegistryHelper.Language, "en-US");
            // With this flag set, no promotion window opens on this start.
            RegistryHelper.SetValue("IS_PROSIGHT_INSTALLED", "1");
            var start = new ProcessStartInfo("mono", Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Crosshair.exe")) { UseShellExecute = false };
            start.EnvironmentVariables["XDG_OPEN_LOG"] = Path.Combine(Path.GetTempPath(), "crosshair-test-links.log");
            using var program = Process.Start(start)!;
            // Polls up to 100 × 100 ms until xdotool finds a window titled exactly crosshair.
            for (var i = 0; i < 100 && Run("xdotool", "search --name ^crosshair$") != 0; i++)
            {
                Thread.Sleep(100);
            }
            Thread.Sleep(1000);

            // One x changes the shape once, so the saved Shape is 1 while Color and Size keep 0.
            Press("x");
            Press("F3");

            // WaitForExit returns false if the program is still running after ten seconds.
            Assert.True(program.WaitForExit(10000));
            Assert.Equal(0, program.ExitCode);
            Assert.Equal(new[] { "1", "0", "0" }, new[] { "Shape", "Color", "Size" }.Select(RegistryHelper.GetValue));
        }

        [Fact]
        public void F8TurnsAutorunOnThenOff()
        {
            var form = StartAfterOnboarding();

            // The first F8 writes Application.ExecutablePath under the app name, and the second F8
            // removes it.
            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F8));
            using (var key = Registry.CurrentUser.OpenSubKey(RunKey))
            {
                Assert.Equal(Application.ExecutablePath, key!.GetValue(RegistryHelper.AppName));
            }

            form.gHook_KeyDown(this, new KeyEventArgs(Keys.F8));
            using (var key = Registry.CurrentUser.OpenSubKey(RunKey))
            {
                Assert.Null(key!.GetValue(RegistryHelper.AppName));
            }
        }
    }
}
