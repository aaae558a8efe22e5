/*
 * Runs a borderless, click-through, top-most window that shows one bitmap from a shape-by-colour
 * grid, placed at the centre of the selected screen plus a stored offset and sized by one of five
 * size steps. The constructor runs the first-run language setup, then the promotion check, then
 * loads the grid and the saved shape, colour and size indexes from the CrosshairV2 registry key,
 * opens the main menu and installs a global keyboard hook. Key presses from the hook change those
 * indexes, the menus, the offset, the screen and the start-up setting. A once-a-second loop keeps
 * the window visible, on top and centred unless pauseWork is set, and the three indexes are
 * written back to the registry only on the F3 exit path.
 */
using Microsoft.Win32;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Threading.Tasks;
using System.Windows.Forms;
using System.Resources;
using System.Globalization;
using Crosshair.Helpers;
using Crosshair.Properties;
using System.ComponentModel;
using System.IO;

namespace Crosshair
{
    public class CrosshairForm : AlphaForms.AlphaForm
    {
        /// <summary>
        /// Outer index is the shape (six lists filled by LoadCrosshairImages) and inner index is the
        /// colour (seven bitmaps per shape, in the order green, red, cyan, pink, yellow, white, blue).
        /// </summary>
        private List<List<Bitmap>> _CrosshairImages;

        /// <summary>
        /// Colour index into an inner list, valid from 0 to 6; the Z key wraps it back to 0 after
        /// 6.
        /// </summary>
        private int _CurrentColor = 0;
        /// <summary>
        /// Shape index into the outer list, valid from 0 to 5; the X key wraps it back to 0 past
        /// the last list.
        /// </summary>
        private int _CurrentShape = 0;
        /// <summary>
        /// Size step, valid from 0 to 4, indexing both size tables; a saved value outside that
        /// range makes the table lookup throw.
        /// </summary>
        private int _CurrentSize = 0;
        /// <summary>
        /// True while the main menu is open; the shape, colour, size, exit, settings, language and
        /// ad hotkeys only act while it is true.
        /// </summary>
        public bool _MenuState = false;
        GlobalKeyboardHook gHook;

        /// <summary>
        /// Sizes used only for the last shape (index 5), whose bitmaps are the dot images, so the
        /// dot stays small at every step.
        /// </summary>
        private static readonly System.Drawing.Size[] CircleCrosshairSizes =
        {
            new System.Drawing.Size(2, 2),
            new System.Drawing.Size(3, 3),
            new System.Drawing.Size(6, 6),
            new System.Drawing.Size(9, 9),
            new System.Drawing.Size(12, 12)
        };

        /// <summary>
        /// Sizes for shapes 0 to 4, one per size step.
        /// </summary>
        private static readonly System.Drawing.Size[] DefaultSizes =
        {
            new System.Drawing.Size(10, 10),
            new System.Drawing.Size(18, 18),
            new System.Drawing.Size(26, 26),
            new System.Drawing.Size(36, 36),
            new System.Drawing.Size(46, 46)
        };

        private CrosshairMainMenu _Menu;
        private CrosshairSettingsMenu _MenuExtra;
        /// <summary>
        /// Null until the constructor assigns it after InitializeSettings has already run, so
        /// UpdateUIControls checks it first.
        /// </summary>
        private ResourceManager rm;
        /// <summary>
        /// Set on the first F3 press so a repeated press cannot start a second save and exit.
        /// </summary>
        private bool _appIsClosing = false;
        /// <summary>
        /// While true, the once-a-second loop skips re-centring and re-showing, so the settings
        /// menu is not pushed behind the main menu.
        /// </summary>
        private bool pauseWork = false;
        /// <summary>
        /// Set only when the first-run wizard closes with OK, so the promotion check that runs next
        /// skips its ad once.
        /// </summary>
        private bool _onboardingJustCompleted;
        /// <summary>
        /// The last shape, whose dot images take the smaller size table.
        /// </summary>
        private const int CIRCLE_SHAPE_INDEX = 5;

        protected override bool ShowWithoutActivation
        {
            get
            {
                //Prevents window focus on click
                return true;
            }
        }

        protected override CreateParams CreateParams
        {
            get
            {
                // The three flags are added to whatever styles the base form already requests, so
                // its layered drawing keeps working.
                CreateParams createParams = base.CreateParams;
                createParams.ExStyle |= 0x00080000; //WS_EX_LAYERED - Support for layered windows.
                createParams.ExStyle |= 0x00000020; //WS_EX_TRANSPARENT - Mouse input passes through form into the underlying window.
                createParams.ExStyle |= 0x00000080; //WS_EX_TOOLWINDOW - Keeps the window out of the taskbar.
                return createParams;
            }
        }

        /// <summary>
        /// Order matters: the wizard must run before the promotion check so its OK result can
        /// suppress the ad, and the language it sets must be in place before the resource manager
        /// is fetched.
        /// </summary>
        public CrosshairForm()
        {
            InitializeComponent();
            ShowOnboardingWizardIfNeeded();
            PotentiallyDisplayProSightAd();
            InitializeSettings();

            rm = ResourceHelper.GetLocalizationResourceManager();
            UpdateUIControls();
            SystemEvents.DisplaySettingsChanged += new EventHandler(SystemEvents_DisplaySettingsChanged);
        }

        /// <summary>
        /// Both menus are repositioned because their placement depends on the current screen
        /// layout.
        /// </summary>
        private void SystemEvents_DisplaySettingsChanged(object sender, EventArgs e) {
            // Used when user changes Windows screen properties
            CrosshairMenuBase.UpdatePositionAndSize(_Menu);
            CrosshairMenuBase.UpdatePositionAndSize(_MenuExtra);
        }
        
        //Because of a bug with alpha forms, if you update the form's width or height you also have to update the minimum and maximum size or alpha forms will cause an issue.
        private void UpdateCrosshairSize() {
            // Example: shape 5 with size step 2 gives 6 by 6, while shape 3 with size step 2 gives
            // 26 by 26.
            System.Drawing.Size size = _CurrentShape == CIRCLE_SHAPE_INDEX ? 
                                CircleCrosshairSizes[_CurrentSize] : 
                                DefaultSizes[_CurrentSize];
            this.MinimumSize = size;
            this.MaximumSize = size;
            this.Size = size;
        }

        private void UpdateUIControls()
        {
            // Replaces the designer's fixed tray text and Exit caption with the localized strings.
            if (rm != null)
            {
                notifyIcon.Text = rm.GetString("Notification_Running");
                exitToolStripMenuItem.Text = rm.GetString("Exit");
            }
        }

        /// <summary>
        /// Called from the constructor without awaiting: everything up to the first Task.Delay in
        /// KeepCrosshairOnTop, including one Show and one centring, runs before the constructor
        /// returns. Any exception on the way, such as a non-numeric or out-of-range saved index,
        /// silently ends initialization at that point.
        /// </summary>
        async void InitializeSettings()
        {
            try
            {
                _CrosshairImages = new List<List<Bitmap>>();
                // Six lists, one per shape; LoadCrosshairImages relies on all six existing before it
                // adds the bitmaps.
                for (int i = 0; i < 6; i++)
                {
                    _CrosshairImages.Add(new List<Bitmap>());
                }
                LoadCrosshairImages();
                // CreateSubKey opens the key or creates it if absent, so on a first run all three
                // values are missing and the indexes stay at 0.
                RegistryKey key = Registry.CurrentUser.CreateSubKey("CrosshairV2");
                // The values are stored as strings by the F3 handler; a missing or empty value
                // keeps the default index.
                if (key != null && key.GetValue("Shape") != null && !Equals("", (key.GetValue("Shape") as string)))
                {
                    _CurrentShape = int.Parse((key.GetValue("Shape") as string));
                }

                if (key != null && key.GetValue("Color") != null && !Equals("", (key.GetValue("Color") as string)))
                {
                    _CurrentColor = int.Parse((key.GetValue("Color") as string));
                }

                if (key != null && key.GetValue("Size") != null && !Equals("", (key.GetValue("Size") as string)))
                {
                    _CurrentSize = int.Parse((key.GetValue("Size") as string));
                }

                // Closed before any sizing so the handle is not held for the lifetime of the loop
                // below.
                key.Close();

                // Must follow the registry reads because the size depends on both the saved shape
                // and the saved size step.
                UpdateCrosshairSize();
                
                //background init
                BlendedBackground = new Bitmap(_CrosshairImages[_CurrentShape][_CurrentColor]);
                //background init done
                
                //photo init
                SizeMode = SizeModes.Stretch;
                // Settings for the layered drawing of the base form, applied after the bitmap is
                // assigned.
                DrawControlBackgrounds = true;
                EnhancedRendering = true;
                SetOpacity(1.0);
                //photo init done

                //Menu init
                _MenuState = true;
                // The main menu starts open, matching _MenuState set just above.
                _Menu = new CrosshairMainMenu();

                _Menu.BackColor = Color.FromArgb(25, 25, 25);
                _Menu.TopMost = true;
                _Menu.BringToFront();
                _Menu.Show();
                //Menu init done

                //Menu2 init
                _MenuExtra = new CrosshairSettingsMenu();
                _MenuExtra.TopMost = true;

                // The hook only reports the keys added to HookedKeys below; any other key never
                // reaches gHook_KeyDown.
                gHook = new GlobalKeyboardHook();
                gHook.KeyDown += new KeyEventHandler(gHook_KeyDown);
                gHook.KeyUp += new KeyEventHandler(GHook_KeyUp);

                gHook.HookedKeys.Add(Keys.LControlKey);//CONTROL 1
                gHook.HookedKeys.Add(Keys.G);//CROSSHAIRTOGGLE 2
                gHook.HookedKeys.Add(Keys.Z);//CROSSHAIRCOLOR 3
                gHook.HookedKeys.Add(Keys.X);//CROSSHAIRIMAGE 4
                gHook.HookedKeys.Add(Keys.C);//CROSSHAIRSTYLE 5
                gHook.HookedKeys.Add(Keys.F2);//MENUSTATE 6
                gHook.HookedKeys.Add(Keys.F3);//EXIT 7
                gHook.HookedKeys.Add(Keys.F4);//SETTINGS 8
                gHook.HookedKeys.Add(Keys.F6);//LANGUAGE 9
                gHook.HookedKeys.Add(Keys.F7);//DISPLAY 10
                gHook.HookedKeys.Add(Keys.F8);//AUTORUN 11
                gHook.HookedKeys.Add(Keys.F9);//AD 12
                gHook.HookedKeys.Add(Keys.Up);//UP 13
                gHook.HookedKeys.Add(Keys.Down);//DOWN 14
                gHook.HookedKeys.Add(Keys.Left);//LEFT 15
                gHook.HookedKeys.Add(Keys.Right);//RIGHT 16
                gHook.HookedKeys.Add(Keys.R);//RESET 17
                // Installed last, after both menus exist, because the key handlers use _Menu and
                // _MenuExtra directly.
                gHook.hook();

                // The loop never ends, so this await never resumes the method.
                await KeepCrosshairOnTop();
            }
            catch (Exception)
            {
            }
        }

        /// <summary>
        /// Three cases: no completion flag but a stored language marks setup complete and applies
        /// that language; no flag and no language runs the modal wizard; a set flag applies the
        /// saved language or asks for one.
        /// </summary>
        private void ShowOnboardingWizardIfNeeded()
        {
            if (RegistryHelper.GetValue("ONBOARDING_COMPLETED") == null)
            {
                string? language = RegistryHelper.GetValue("LANGUAGE");

                if (language != null)
                {
                    //Setting onboarding to complete
                    RegistryHelper.SetValue("ONBOARDING_COMPLETED", "1");

                    try
                    {
                        // An invalid culture name throws here; the exception is swallowed and the
                        // default UI language stays.
                        LocalizationHelper.SetCurrentUILanguage(new CultureInfo(language));
                    }
                    catch (Exception)
                    {

                    }
                }
                else
                {
                    //Show onboarding wizard
                    OnboardingWizard onboardingWizard = new OnboardingWizard();
                    var result = onboardingWizard.ShowDialog();
                    // Any result other than OK, such as closing the wizard, leaves the flag false,
                    // so the ad check still runs.
                    _onboardingJustCompleted = result == DialogResult.OK;
                }
            }
            else
            {
                //Updating language if settings were cleared
                var language = LocalizationHelper.GetSelectedLanguage();

                if (language == null)
                {
                    // Reached when setup was done before but the saved language is gone.
                    PotentiallyDisplayLanguageSelectorAsDialog();
                }
                else
                {
                    //Setting the current language
                    LocalizationHelper.SetCurrentUILanguage(language);
                }
            }
        }

        private void PotentiallyDisplayBorderlessWarning()
        {
            // The modal warning is shown unless the registry holds the value "1" for
            // HIDE_BORDERLESS_WARNING.
            bool hideBorderlessWarning = HideBorderlessWarning();

            if (!hideBorderlessWarning)
            {
                BorderlessWarningForm borderlessWarningForm = new BorderlessWarningForm();
                borderlessWarningForm.ShowDialog();
            }
        }

        public bool HideBorderlessWarning()
        {
            string? hideBorderlessWarning = RegistryHelper.GetValue("HIDE_BORDERLESS_WARNING");
            // A missing value or any text other than exactly "1" returns false.
            return hideBorderlessWarning == "1";
        }

        private void PotentiallyDisplayLanguageSelectorAsDialog()
        {
            var language = LocalizationHelper.GetSelectedLanguage();
            using var key = Registry.CurrentUser.OpenSubKey("CrosshairV2");

            // The selector is offered only when the CrosshairV2 key is missing or has no subkeys
            // and no language is saved.
            if (key == null || key.SubKeyCount == 0)
            {
                if (language == null)
                {
                    //Show language selector
                    using LanguageSelector languageSelector =
                        new LanguageSelector();
                    languageSelector.ShowDialog();

                    //Getting the selected language
                    language = LocalizationHelper.GetSelectedLanguage();
                }
            }

            //Setting the current language
            LocalizationHelper.SetCurrentUILanguage(language);
        }

        /// <summary>
        /// Decision order: skip right after a completed wizard, skip when the companion product is
        /// marked installed, show the special event form when its image file exists, otherwise show
        /// the ad at most once a day during a discount and every time when there is no discount or
        /// no app details.
        /// </summary>
        private void PotentiallyDisplayProSightAd()
        {
            try
            {
                //First load after the onboarding is completed
                if (_onboardingJustCompleted)
                {
                    // Cleared so the skip applies to this one check only.
                    _onboardingJustCompleted = false;

                    return;
                }

                //If the pro version is installed don't show anything.
                if (IsProSightInstalled())
                {
                    return;
                }

                //We display special event first
                if (File.Exists(AppConst.SpecialEventImagePath))
                {
                    ShowSpecialEventForm();
                }
                else
                {
                    //Get product info
                    AppData appDetails = SteamHelper.GetAppDetails();

                    // A null result falls to the else branch, so the ad is still shown, just
                    // without the once-a-day limit.
                    if (appDetails != null && appDetails.price_overview.discount_percent > 0)
                    {
                        //Checking if the ad was already shown today
                        var isAdShowedToday = IsAdShowedToday();

                        if (!isAdShowedToday)
                        {
                            //Showing the ad
                            ShowProAd();

                            //Setting the ad shown time
                            SetAdShownToday();
                        }
                    }
                    else
                    {
                        ShowProAd();
                    }
                }
            }
            catch (Exception)
            {
            }

        }

        /// <summary>
        /// Centres on the primary screen whatever screen the mark uses. Example: a 1920 by 1080
        /// screen and a 400 by 300 form give (760, 390).
        /// </summary>
        private Point GetScreenCenterPoint(Form form)
        {
            int centerX = Screen.PrimaryScreen.Bounds.Width / 2;
            int centerY = Screen.PrimaryScreen.Bounds.Height / 2;

            // Calculate the position to center the form on the screen.
            int posx = centerX - form.Width / 2;
            int posy = centerY - form.Height / 2;

            // Return center point
            return new Point(posx, posy);
        }

        // Show form and make sure it is in the center
        // Use for menu dialog boxes
        private void ShowForm(Form form)
        {
            // A form already disposed is skipped, since showing it would throw.
            if (!form.IsDisposed)
            {
                form.Show();
                // Set after Show, using the form's own width and height.
                form.Location = GetScreenCenterPoint(form);
            }
        }

        private ScreenshotAd ShowProAd()
        {
            // Only delegates to ShowScreenshotAd; the form is shown right away and returned to the
            // caller.
            return ShowScreenshotAd();
        }

        private ScreenshotAd ShowScreenshotAd()
        {
            ScreenshotAd screenshotAd = new ScreenshotAd();
            ShowForm(screenshotAd);

            return screenshotAd;
        }

        private void ShowSpecialEventForm()
        {
            SpecialEvent specialEvent = new SpecialEvent();
            ShowForm(specialEvent);
        }

        public bool IsProSightInstalled()
        {
            // CreateSubKey creates the key when it is absent, so a missing key simply reads as not
            // installed; any value under the marker name counts, whatever it holds.
            RegistryKey key = Registry.CurrentUser.CreateSubKey("CrosshairV2");
            bool installed = key != null && key.GetValue("IS_PROSIGHT_INSTALLED") != null;
            key.Close();
            return installed;
        }

        public bool IsAdShowedToday()
        {
            //Getting the last ad time shown.
            string? lastAdShowTime = RegistryHelper.GetValue("PROSIGHT_AD_LAST_SHOW");

            // A missing or empty value means no ad was shown yet, so it returns false.
            if (!string.IsNullOrEmpty(lastAdShowTime))
            {
                //Checking when the ad was last shown.
                DateTime lastAdShowDate = DateTime.ParseExact(lastAdShowTime, "yyyy-MM-dd HH:mm:ss",
                                       System.Globalization.CultureInfo.InvariantCulture);

                // Only the calendar day is compared in local time, so an ad shown late one day
                // allows another right after midnight.
                if (lastAdShowDate.Date == DateTime.Now.Date)
                {
                    //Did not show the ad. Already shown today.
                    return true;
                }
            }

            return false;
        }

        public void SetAdShownToday()
        {
            // Written in the invariant culture and in the exact format that IsAdShowedToday parses
            // back.
            string currentTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss",
                                       System.Globalization.CultureInfo.InvariantCulture);

            RegistryHelper.SetValue(
                "PROSIGHT_AD_LAST_SHOW", 
                currentTime
            );
        }

        /// <summary>
        /// Each second, unless pauseWork is set, it re-centres the mark, forces it visible and
        /// top-most, shows it again and raises the main menu. The Task.Delay await is what lets key
        /// handling and painting run between passes.
        /// </summary>
        async Task<bool> KeepCrosshairOnTop()
        {
            //We will do something for infinity
            while (true)
            {
                if (pauseWork == false)
                {
                    //Keep crosshair centered, just in case something pushed it out of the center
                    Center();

                    //Always should be visible
                    Visible = true;

                    //Always using TopMost
                    TopMost = true;

                    //If the form was closed - we re-open it
                    Show();

                    //Always should be above the main menu if it accidentely switched places
                    _Menu.BringToFront();
                }

                await Task.Delay(1000);
            }
        }

        /// <summary>
        /// Every shape list gets the seven colours in the same order so that one colour index means
        /// the same colour for every shape; if a resource fails to load, the lists stay partly
        /// filled and the exception is swallowed.
        /// </summary>
        private void LoadCrosshairImages() {
            try
            {
                _CrosshairImages[0].Add(Resources._2green);
                _CrosshairImages[0].Add(Resources._2red);
                _CrosshairImages[0].Add(Resources._2cyan);
                _CrosshairImages[0].Add(Resources._2pink);
                _CrosshairImages[0].Add(Resources._2yellow);
                _CrosshairImages[0].Add(Resources._2white);
                _CrosshairImages[0].Add(Resources._2blue);

                _CrosshairImages[1].Add(Resources._3green);
                _CrosshairImages[1].Add(Resources._3red);
                _CrosshairImages[1].Add(Resources._3cyan);
                _CrosshairImages[1].Add(Resources._3pink);
                _CrosshairImages[1].Add(Resources._3yellow);
                _CrosshairImages[1].Add(Resources._3white);
                _CrosshairImages[1].Add(Resources._3blue);

                _CrosshairImages[2].Add(Resources._4green);
                _CrosshairImages[2].Add(Resources._4red);
                _CrosshairImages[2].Add(Resources._4cyan);
                _CrosshairImages[2].Add(Resources._4pink);
                _CrosshairImages[2].Add(Resources._4yellow);
                _CrosshairImages[2].Add(Resources._4white);
                _CrosshairImages[2].Add(Resources._4blue);

                _CrosshairImages[3].Add(Resources._7green);
                _CrosshairImages[3].Add(Resources._7red);
                _CrosshairImages[3].Add(Resources._7cyan);
                _CrosshairImages[3].Add(Resources._7pink);
                _CrosshairImages[3].Add(Resources._7yellow);
                _CrosshairImages[3].Add(Resources._7white);
                _CrosshairImages[3].Add(Resources._7blue);

                _CrosshairImages[4].Add(Resources._crossgreen);
                _CrosshairImages[4].Add(Resources._crossred);
                _CrosshairImages[4].Add(Resources._crosscyan);
                _CrosshairImages[4].Add(Resources._crosspink);
                _CrosshairImages[4].Add(Resources._crossyellow);
                _CrosshairImages[4].Add(Resources._crosswhite);
                _CrosshairImages[4].Add(Resources._crossblue);

                _CrosshairImages[5].Add(Resources._dotgreen);
                _CrosshairImages[5].Add(Resources._dotred);
                _CrosshairImages[5].Add(Resources._dotcyan);
                _CrosshairImages[5].Add(Resources._dotpink);
                _CrosshairImages[5].Add(Resources._dotyellow);
                _CrosshairImages[5].Add(Resources._dotwhite);
                _CrosshairImages[5].Add(Resources._dotblue);
            }
            catch(Exception) {
                
            }
        }

        /// <summary>
        /// Releasing G makes the mark visible again.
        /// </summary>
        private void GHook_KeyUp(object sender, KeyEventArgs e)
        {
            try
            {
                if (e.KeyCode == Keys.G)
                {
                    Visible = true;
                }
            }
            catch (Exception)
            {
                
            }



        } //Show Crosshair

        /// <summary>
        /// Each press runs only the first branch whose key and state match. Shape, size and colour
        /// need the main menu open; F2, F7 and F8 work at any time; arrow keys and R act only while
        /// the settings menu is visible. Exceptions are swallowed, so a failed action leaves the
        /// earlier state.
        /// </summary>
        public void gHook_KeyDown(object sender, KeyEventArgs e)
        {
            try{
                if (e.KeyCode == Keys.X && _MenuState)
                {
                    // Example: with six shape lists, index 5 plus one is 6, which is past Count -
                    // 1, so it wraps to 0.
                    _CurrentShape++;
                    if (_CurrentShape > _CrosshairImages.Count - 1 && _MenuState)
                    {
                        _CurrentShape = 0;
                    }
                    // Size must change before Center, because the centre position is computed from
                    // the new width and height.
                    UpdateCrosshairSize();
                    Center();
                    BlendedBackground = _CrosshairImages[_CurrentShape][_CurrentColor];
                }
                else if (e.KeyCode == Keys.C && _MenuState)
                {
                    // Five size steps, so 4 wraps to 0.
                    _CurrentSize = (_CurrentSize + 1) % 5;
                    UpdateCrosshairSize();
                    Center();
                }
                else if (e.KeyCode == Keys.Z && _MenuState)
                {
                    _CurrentColor++;
                    // Seven colours, 0 to 6, so 7 wraps to 0.
                    if (_CurrentColor > 6 && _MenuState)
                    {
                        _CurrentColor = 0;
                    }
                    BlendedBackground =  _CrosshairImages[_CurrentShape][_CurrentColor];

                }
                else if (e.KeyCode == Keys.F2)
                {
                    if (_MenuState)
                    {
                        _MenuState = false;
                        // Only the menu is collapsed; the mark itself stays on screen.
                        _Menu.CollapseMenu();
                    }
                    else
                    {
                        _MenuState = true;
                        CrosshairMenuBase.ShowMenu(_Menu);
                    }

                }
                else if (e.KeyCode == Keys.F3 && _MenuState && !_appIsClosing)
                {
                    _Menu.Visible = false;
                    _appIsClosing = true;
                    // Runs before the settings are saved and the process exits.
                    AdHelper.OpenAd("on_exit");

                    RegistryKey key = Registry.CurrentUser.CreateSubKey("CrosshairV2");
                    // Saved as strings, the form InitializeSettings parses back with int.Parse on
                    // the next start.
                    key.SetValue("Shape", _CurrentShape.ToString());
                    key.SetValue("Color", _CurrentColor.ToString());
                    key.SetValue("Size", _CurrentSize.ToString());
                    key.Close();
                    exit();
                }
                else if (e.KeyCode == Keys.F4 && _MenuState)
                {

                    //If main menu if Visible - switching to Setting menu
                    if (_Menu.Visible)
                    {
                        // Pauses the loop so it does not call _Menu.BringToFront while the
                        // settings menu is shown.
                        pauseWork = true;
                        _Menu.CollapseMenu();
                        CrosshairMenuBase.ShowMenu(_MenuExtra);
                        _MenuExtra.OnBackClick -= _MenuExtra_OnBackClick;
                        _MenuExtra.OnBackClick += _MenuExtra_OnBackClick;
                    }
                    //If Setting menu if Visible - switching to Main Menu
                    else
                    {
                        CloseExtraMenuAndShowMainMenu();
                    }



                }
                else if (e.KeyCode == Keys.F6 && _MenuState)
                {
                    // The loop is paused while the language selector is open and resumed after the
                    // main menu texts are refreshed in the new language.
                    pauseWork = true;
                    _MenuExtra.ShowLanguageSelector();

                    _Menu.UpdateUIControls();
                    pauseWork = false;
                }
                else if (e.KeyCode == Keys.F9 && _MenuState)//Ad
                {
                    AdHelper.OpenAd("menu_click");
                }
                else if (e.KeyCode == Keys.F7)
                {
                    ScreenHelper.SelectNextScreen();
                    // Re-centres on the screen that was just selected.
                    Center();
                } else if (e.KeyCode == Keys.F8) 
                {
                    // Reads the current start-up state and writes its opposite, then shows the new
                    // state in the settings menu.
                    var enabled = StartupManager.GetLaunchOnStartupStatus();
                    StartupManager.SetLaunchOnStartupStatus(!enabled);
                    _MenuExtra.UpdateAutorunModeLabel(!enabled);
                } 
                else if (_MenuExtra.Visible)
                {
                    if(e.KeyCode == Keys.R || e.KeyCode == Keys.Up || e.KeyCode == Keys.Down || e.KeyCode == Keys.Left || e.KeyCode == Keys.Right)
                    {
                        UpdateCrosshairOffset(e.KeyCode);
                        Center();
                    }
                }
            }
            catch (Exception)
            {
                
            }
        }

        /// <summary>
        /// Raised by the settings menu's back action; does the same as a second F4 press.
        /// </summary>
        private void _MenuExtra_OnBackClick(object? sender, EventArgs e)
        {
            CloseExtraMenuAndShowMainMenu();
        }

        private void CloseExtraMenuAndShowMainMenu()
        {
            // Resumes the once-a-second loop before the main menu comes back.
            pauseWork = false;
            _MenuExtra.Hide();
            _Menu.UpdateUIControls();
            CrosshairMenuBase.ShowMenu(_Menu);
        }

        private void SetTransparency() {
            // Each colour index gets a key colour used as both background and transparency key, so
            // those pixels are not drawn; an index outside 0 to 6 leaves both unchanged.
            if (_CurrentColor == 0)
            {
                TransparencyKey = Color.DarkGreen;
                BackColor = Color.DarkGreen;
            }
            else if (_CurrentColor == 1)
            {
                TransparencyKey = Color.Orange;
                BackColor = Color.Orange;
            }
            else if (_CurrentColor == 2)
            {
                TransparencyKey = Color.Cyan;
                BackColor = Color.Cyan;
            }
            else if (_CurrentColor == 3)
            {
                TransparencyKey = Color.Magenta;
                BackColor = Color.Magenta;
            }
            else if (_CurrentColor == 4)
            {
                TransparencyKey = Color.Yellow;
                BackColor = Color.Yellow;
            }
            else if (_CurrentColor == 5)
            {
                TransparencyKey = Color.White;
                BackColor = Color.White;
            }
            else if (_CurrentColor == 6)
            {
                TransparencyKey = Color.Blue;
                BackColor = Color.Blue;
            }
        }

        /// <summary>
        /// Reads the stored offset, moves it by one pixel or resets it to zero, and writes it back;
        /// the caller then re-centres. Example: an offset of (2, -1) with Up becomes (2, -2).
        /// </summary>
        private void UpdateCrosshairOffset(Keys keyCode)
        {
            var point = RegistryHelper.GetOffset();

            switch (keyCode)
            {
                case Keys.Up:
                    point.Y -= 1;
                    break;

                case Keys.Down:
                    point.Y += 1;
                    break;

                case Keys.Left:
                    point.X -= 1;
                    break;

                case Keys.Right:
                    point.X += 1;
                    break;

                case Keys.R:
                    point.X = 0;
                    point.Y = 0;
                    break;
            }

            RegistryHelper.SetOffset(point);
        }

        private void Center()
        {
            try
            {
                // The top-left that centres a form of this size on the selected screen, before the
                // offset is added.
                Point topleft = ScreenHelper.GetScreenCenterFormPosition(ScreenHelper.GetSelectedScreen(), this.Width, this.Height);
                Point offset = RegistryHelper.GetOffset();

                topleft.X += offset.X;
                topleft.Y += offset.Y;

                Location = topleft;
                // Pins the main menu 20 pixels from the right edge and top of the primary working
                // area. Example: a working width of 1920 and a menu width of 300 put its left edge
                // at 1600.
                _Menu.Left = Screen.PrimaryScreen.WorkingArea.Width - _Menu.Width - 20;
                _Menu.Top = 20;
            } 
            catch(Exception) {
                
            }


        }

        private void crosshair_Load(object sender, EventArgs e) {

            try
            {
                // Centres as soon as the form loads, before the first pass of the loop.
                Center();
            }
            catch (Exception)
            {
                
            }

        }

        /// <summary>
        /// Closing the form by any means ends the whole process through exit, without saving the
        /// indexes.
        /// </summary>
        private void crosshair_FormClosed(object? sender, FormClosedEventArgs e) {
            try
            {
                exit();
            }
            catch (Exception)
            {
                
            }



        }

        /// <summary>
        /// Removes the keyboard hook and the tray icon before ending the process, so neither is
        /// left behind. Environment.Exit ends the process even though the loop is still running.
        /// </summary>
        private void exit() {
            try
            {
                gHook.unhook();
                notifyIcon.Visible = false;
                _Menu.Close();
                Environment.Exit(0);
            }
            catch (Exception)
            {
                
            }
            
        }

        /// <summary>
        /// The tray Exit item ends the app the same way, without the F3 save.
        /// </summary>
        private void exitToolStripMenuItem_Click(object sender, EventArgs e) {
            try
            {
                exit();
            }
            catch (Exception)
            {
                
            }

        }

        private IContainer components;

        private NotifyIcon notifyIcon;

        private ContextMenuStrip contextMenuStrip;

        private ToolStripMenuItem exitToolStripMenuItem;

        /// <summary>
        /// Disposing the container also disposes the tray icon and its context menu created with
        /// it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Builds the tray icon with a one-item Exit menu and a 32 by 32 borderless top-most form
        /// with black as the transparency key. UpdateCrosshairSize later replaces the fixed size,
        /// and Load and FormClosed are wired to Center and exit.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            ComponentResourceManager resources = new ComponentResourceManager(typeof(CrosshairForm));
            notifyIcon = new System.Windows.Forms.NotifyIcon(components);
            contextMenuStrip = new System.Windows.Forms.ContextMenuStrip(components);
            exitToolStripMenuItem = new System.Windows.Forms.ToolStripMenuItem();
            contextMenuStrip.SuspendLayout();
            SuspendLayout();
            notifyIcon.ContextMenuStrip = contextMenuStrip;
            notifyIcon.Icon = (System.Drawing.Icon)resources.GetObject("notifyIcon.Icon");
            notifyIcon.Text = "Crosshair is running. Right click for options.\r\n";
            notifyIcon.Visible = true;
            contextMenuStrip.Items.AddRange(new System.Windows.Forms.ToolStripItem[1] { exitToolStripMenuItem });
            contextMenuStrip.Name = "contextMenuStrip";
            contextMenuStrip.Size = new System.Drawing.Size(94, 26);
            exitToolStripMenuItem.Name = "exitToolStripMenuItem";
            exitToolStripMenuItem.Size = new System.Drawing.Size(93, 22);
            exitToolStripMenuItem.Text = "Exit";
            exitToolStripMenuItem.Click += new System.EventHandler(exitToolStripMenuItem_Click);
            AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            BackColor = System.Drawing.Color.Black;
            TransparencyKey = System.Drawing.Color.Black;
            BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch;
            base.ClientSize = new System.Drawing.Size(32, 32);
            ControlBox = false;
            DoubleBuffered = true;
            FormBorderStyle = System.Windows.Forms.FormBorderStyle.None;
            base.Icon = (System.Drawing.Icon)resources.GetObject("$this.Icon");
            MaximumSize = new System.Drawing.Size(32, 32);
            MinimumSize = new System.Drawing.Size(32, 32);
            base.Name = "crosshair";
            SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide;
            StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen;
            Text = "crosshair";
            TopMost = true;
            base.FormClosed += new System.Windows.Forms.FormClosedEventHandler(crosshair_FormClosed);
            base.Load += new System.EventHandler(crosshair_Load);
            contextMenuStrip.ResumeLayout(false);
            ResumeLayout(false);
        }
    }
}
