/*
 * Defines the settings panel, styled like the main menu, with items for going back, changing
 * language, selecting a monitor and toggling autorun, above a hint about arrow-key offsets.
 * Construction loads the localization resources and fills in the labels. ShowLanguageSelector
 * opens a modal picker and then refills the labels, so the new language appears at once.
 */
using System;
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public class CrosshairSettingsMenu : Form
    {
        #region LocalizationResourcesConfiguration
        private readonly System.Resources.ResourceManager rm;
        #endregion

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label labelLogo;
        private System.Windows.Forms.Label label11;
        private MenuItem menuItem1;
        private MenuItem menuItem2;
        private MenuItem menuItem4;
        private MenuItem menuItem3;

        public EventHandler OnBackClick;

        public CrosshairSettingsMenu()
        {
            InitializeComponent();

            rm = ResourceHelper.GetLocalizationResourceManager();
            UpdateUIControls();
        }

        /// <summary>
        /// Does nothing when no resource manager was found. Otherwise it translates the labels and
        /// reads the current startup setting to label the autorun item. It then stretches every
        /// item to the form's width and re-anchors the form.
        /// </summary>
        private void UpdateUIControls()
        {
            if (rm != null)
            {
                menuItem1.TextOfDescription = rm.GetString("Back ({shortkey})");
                menuItem2.TextOfDescription = rm.GetString("Change Language");
                menuItem4.TextOfDescription = rm.GetString("Monitor Selection");
                label11.Text = rm.GetString("OffsetDescription");
                var isAutorunEnabled = StartupManager.GetLaunchOnStartupStatus();
                UpdateAutorunModeLabel(isAutorunEnabled);

                menuItem1.Width = this.Width;
                menuItem2.Width = this.Width;
                menuItem3.Width = this.Width;
                menuItem4.Width = this.Width;
                this.Refresh();
                this.UpdatePositionAndSize();
            }
        }

        /// <summary>
        /// The autorun item is hidden, and its text left unchanged, unless one of the two
        /// store-installation checks passes. A value adds a suffix, so true gives "Autorun (ON)".
        /// Null leaves the suffix empty, which produces the word followed by a trailing space.
        /// </summary>
        public void UpdateAutorunModeLabel(bool? isAutorunEnabled = null)
        {
            if (!AppInstallationChecker.IsInstalledFromSteam() && !AppInstallationChecker.IsInstalledFromEpicGames())
            {
                menuItem3.Visible = false;
                return;
            }

            string toggleText = "";
            if (isAutorunEnabled.HasValue)
            {
                toggleText = "(" + (isAutorunEnabled.Value ? "ON" : "OFF") + ")";
            }
            var autorunText = "Autorun " + toggleText;
            if (rm != null)
            {
                autorunText = rm.GetString("Autorun") + " " + toggleText;
            }
            menuItem3.TextOfDescription = autorunText;
        }

        public void ShowLanguageSelector()
        {
            using LanguageSelector languageSelectorForm = new LanguageSelector();
            languageSelectorForm.TopMost = true;
            languageSelectorForm.Owner = this;
            // ShowDialog blocks until the picker closes, so the relabel below runs only after the
            // picker is dismissed.
            languageSelectorForm.ShowDialog();
            UpdateUIControls();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            labelLogo = new Label();
            label11 = new Label();
            menuItem1 = new MenuItem();
            menuItem2 = new MenuItem();
            menuItem4 = new MenuItem();
            menuItem3 = new MenuItem();
            SuspendLayout();
            // 
            // labelLogo
            // 
            labelLogo.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            labelLogo.Image = Crosshair.Properties.Resources._logo;
            labelLogo.Location = new System.Drawing.Point(0, 0);
            labelLogo.Margin = new Padding(1, 0, 1, 0);
            labelLogo.Name = "labelLogo";
            labelLogo.Size = new System.Drawing.Size(296, 58);
            labelLogo.TabIndex = 0;
            // 
            // label11
            // 
            label11.Anchor = AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            label11.Font = new System.Drawing.Font("Arial", 10.8F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, 0);
            label11.ForeColor = System.Drawing.Color.Gainsboro;
            label11.Location = new System.Drawing.Point(13, 285);
            label11.Margin = new Padding(4, 0, 4, 0);
            label11.Name = "label11";
            label11.Size = new System.Drawing.Size(277, 83);
            label11.TabIndex = 26;
            label11.Text = "Use arrow keys to adjust pixel offset from center. Press R to reset position.";
            label11.TextAlign = System.Drawing.ContentAlignment.BottomCenter;
            // 
            // menuItem1
            // 
            menuItem1.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem1.Location = new System.Drawing.Point(2, 50);
            menuItem1.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem1.Name = "menuItem1";
            menuItem1.Size = new System.Drawing.Size(293, 32);
            menuItem1.TabIndex = 27;
            menuItem1.TextOfDescription = "Back";
            menuItem1.TextOfKey = "F4";
            // 
            // menuItem2
            // 
            menuItem2.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem2.Location = new System.Drawing.Point(2, 100);
            menuItem2.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem2.Name = "menuItem2";
            menuItem2.Size = new System.Drawing.Size(293, 32);
            menuItem2.TabIndex = 28;
            menuItem2.TextOfDescription = "Change Language";
            menuItem2.TextOfKey = "F6";
            // 
            // menuItem4
            // 
            menuItem4.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem4.Location = new System.Drawing.Point(2, 150);
            menuItem4.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem4.Name = "menuItem4";
            menuItem4.Size = new System.Drawing.Size(293, 32);
            menuItem4.TabIndex = 30;
            menuItem4.TextOfDescription = "Monitor Selection";
            menuItem4.TextOfKey = "F7";
            // 
            // menuItem3
            // 
            menuItem3.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem3.Location = new System.Drawing.Point(2, 200);
            menuItem3.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem3.Name = "menuItem3";
            menuItem3.Size = new System.Drawing.Size(293, 32);
            menuItem3.TabIndex = 29;
            menuItem3.TextOfDescription = "Autorun";
            menuItem3.TextOfKey = "F8";
            // 
            // CrosshairSettingsMenu
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(8F, 16F);
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = System.Drawing.Color.FromArgb(25, 25, 25);
            ClientSize = new System.Drawing.Size(300, 384);
            Controls.Add(menuItem1);
            Controls.Add(menuItem2);
            Controls.Add(menuItem4);
            Controls.Add(menuItem3);
            Controls.Add(labelLogo);
            Controls.Add(label11);
            DoubleBuffered = true;
            FormBorderStyle = FormBorderStyle.None;
            Margin = new Padding(4);
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "CrosshairSettingsMenu";
            Opacity = 0.8D;
            ShowIcon = false;
            ShowInTaskbar = false;
            SizeGripStyle = SizeGripStyle.Show;
            StartPosition = FormStartPosition.Manual;
            Text = "CrosshairMenu";
            TopMost = true;
            ResumeLayout(false);
        }
    }
}
