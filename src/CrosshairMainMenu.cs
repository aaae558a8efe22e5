/*
 * Defines a borderless, semi-transparent, always-on-top menu panel that lists the tool's hotkeys
 * beside their descriptions. The constructor builds the controls, loads the shared localization
 * resource manager, and then translates the labels. It also places the panel near the top-right
 * corner of the primary screen through the UpdatePositionAndSize extension. CollapseMenu hides the
 * panel without disposing it, so the panel can be shown again later.
 */
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public class CrosshairMainMenu : Form
    {
        #region LocalizationResourcesConfiguration
        private readonly System.Resources.ResourceManager rm;
        #endregion

        private System.ComponentModel.IContainer components = null;
        private System.Windows.Forms.Label labelLogo;
        private MenuItem menuItem1_show_hide;
        private MenuItem menuItem2_color;
        private MenuItem menuItem4_size;
        private MenuItem menuItem3_shape;
        private MenuItem menuItem5_exit;
        private MenuItem menuItem6_settings;
        private MenuItem menuItem7_getcrosshairx;

        public CrosshairMainMenu()
        {
            InitializeComponent();
            // This runs after InitializeComponent because UpdateUIControls writes to the menu
            // items that InitializeComponent creates.
            rm = ResourceHelper.GetLocalizationResourceManager();
            UpdateUIControls();
        }

        protected override bool ShowWithoutActivation => true;

        protected override CreateParams CreateParams
        {
            get
            {
                CreateParams @params = base.CreateParams;
                // Adds the Win32 tool-window, transparent and layered extended styles. The panel
                // stays out of the task switcher, mouse input passes through to the window
                // beneath, and the 0.8 Opacity can take effect.
                @params.ExStyle |= 0x80 | 0x20 | 0x80000;
                return @params;
            }
        }

        public void CollapseMenu()
        {
            System.Console.WriteLine("CollapseMenu()");
            try
            {
                Visible = false;
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// This can be called again after a language change. When no resource manager was found,
        /// the designer's English text stays. The panel is resized last because its width depends
        /// on the current language.
        /// </summary>
        public void UpdateUIControls()
        {
            if (rm != null)
            {
                menuItem1_show_hide.TextOfDescription = rm.GetString("Hide/Show Menu");
                menuItem2_color.TextOfDescription = rm.GetString("Change Color");
                menuItem3_shape.TextOfDescription = rm.GetString("Change Shape");
                menuItem4_size.TextOfDescription = rm.GetString("Change Size");
                menuItem5_exit.TextOfDescription = rm.GetString("Exit Crosshair");
                menuItem6_settings.TextOfDescription = rm.GetString("Settings");
                menuItem7_getcrosshairx.TextOfDescription = rm.GetString("TRY CROSSHAIR X 2");
            }
            this.UpdatePositionAndSize();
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
            menuItem7_getcrosshairx = new MenuItem();
            menuItem6_settings = new MenuItem();
            menuItem1_show_hide = new MenuItem();
            menuItem2_color = new MenuItem();
            menuItem4_size = new MenuItem();
            menuItem3_shape = new MenuItem();
            menuItem5_exit = new MenuItem();
            SuspendLayout();
            // 
            // labelLogo
            // 
            labelLogo.Anchor = AnchorStyles.Top | AnchorStyles.Left | AnchorStyles.Right;
            labelLogo.Image = Crosshair.Properties.Resources._logo;
            labelLogo.Location = new System.Drawing.Point(0, 0);
            labelLogo.Margin = new Padding(1, 0, 1, 0);
            labelLogo.Name = "labelLogo";
            labelLogo.Size = new System.Drawing.Size(222, 47);
            labelLogo.TabIndex = 0;
            // 
            // menuItem7_getcrosshairx
            // 
            menuItem7_getcrosshairx.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem7_getcrosshairx.DescriptionBold = true;
            menuItem7_getcrosshairx.DescriptionColor = System.Drawing.Color.FromArgb(252, 150, 72);
            menuItem7_getcrosshairx.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem7_getcrosshairx.Location = new System.Drawing.Point(2, 350);
            menuItem7_getcrosshairx.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem7_getcrosshairx.Name = "menuItem7_getcrosshairx";
            menuItem7_getcrosshairx.Size = new System.Drawing.Size(220, 32);
            menuItem7_getcrosshairx.TabIndex = 38;
            menuItem7_getcrosshairx.TextOfDescription = "TRY CROSSHAIR X 2";
            menuItem7_getcrosshairx.TextOfKey = "F9";
            // 
            // menuItem6_settings
            // 
            menuItem6_settings.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem6_settings.DescriptionBold = false;
            menuItem6_settings.DescriptionColor = System.Drawing.Color.White;
            menuItem6_settings.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem6_settings.Location = new System.Drawing.Point(2, 300);
            menuItem6_settings.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem6_settings.Name = "menuItem6_settings";
            menuItem6_settings.Size = new System.Drawing.Size(220, 32);
            menuItem6_settings.TabIndex = 37;
            menuItem6_settings.TextOfDescription = "Settings";
            menuItem6_settings.TextOfKey = "F4";
            // 
            // menuItem1_show_hide
            // 
            menuItem1_show_hide.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem1_show_hide.DescriptionBold = false;
            menuItem1_show_hide.DescriptionColor = System.Drawing.Color.White;
            menuItem1_show_hide.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem1_show_hide.Location = new System.Drawing.Point(2, 50);
            menuItem1_show_hide.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem1_show_hide.Name = "menuItem1_show_hide";
            menuItem1_show_hide.Size = new System.Drawing.Size(220, 32);
            menuItem1_show_hide.TabIndex = 32;
            menuItem1_show_hide.TextOfDescription = "Hide/Show Menu";
            menuItem1_show_hide.TextOfKey = "F2";
            // 
            // menuItem2_color
            // 
            menuItem2_color.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem2_color.DescriptionBold = false;
            menuItem2_color.DescriptionColor = System.Drawing.Color.White;
            menuItem2_color.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem2_color.Location = new System.Drawing.Point(2, 100);
            menuItem2_color.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem2_color.Name = "menuItem2_color";
            menuItem2_color.Size = new System.Drawing.Size(220, 32);
            menuItem2_color.TabIndex = 33;
            menuItem2_color.TextOfDescription = "Change Color";
            menuItem2_color.TextOfKey = "Z";
            // 
            // menuItem4_size
            // 
            menuItem4_size.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem4_size.DescriptionBold = false;
            menuItem4_size.DescriptionColor = System.Drawing.Color.White;
            menuItem4_size.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem4_size.Location = new System.Drawing.Point(2, 150);
            menuItem4_size.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem4_size.Name = "menuItem4_size";
            menuItem4_size.Size = new System.Drawing.Size(220, 32);
            menuItem4_size.TabIndex = 35;
            menuItem4_size.TextOfDescription = "Change Size";
            menuItem4_size.TextOfKey = "C";
            // 
            // menuItem3_shape
            // 
            menuItem3_shape.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem3_shape.DescriptionBold = false;
            menuItem3_shape.DescriptionColor = System.Drawing.Color.White;
            menuItem3_shape.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem3_shape.Location = new System.Drawing.Point(2, 200);
            menuItem3_shape.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem3_shape.Name = "menuItem3_shape";
            menuItem3_shape.Size = new System.Drawing.Size(220, 32);
            menuItem3_shape.TabIndex = 34;
            menuItem3_shape.TextOfDescription = "Change Shape";
            menuItem3_shape.TextOfKey = "X";
            // 
            // menuItem5_exit
            // 
            menuItem5_exit.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            menuItem5_exit.DescriptionBold = false;
            menuItem5_exit.DescriptionColor = System.Drawing.Color.White;
            menuItem5_exit.KeyColor = System.Drawing.Color.FromArgb(0, 122, 204);
            menuItem5_exit.Location = new System.Drawing.Point(2, 250);
            menuItem5_exit.Margin = new System.Windows.Forms.Padding(2, 2, 2, 2);
            menuItem5_exit.Name = "menuItem5_exit";
            menuItem5_exit.Size = new System.Drawing.Size(220, 32);
            menuItem5_exit.TabIndex = 36;
            menuItem5_exit.TextOfDescription = "Exit Crosshair";
            menuItem5_exit.TextOfKey = "F3";
            // 
            // CrosshairMainMenu
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            BackColor = System.Drawing.Color.FromArgb(25, 25, 25);
            ClientSize = new System.Drawing.Size(225, 400);
            ControlBox = false;
            Controls.Add(menuItem7_getcrosshairx);
            Controls.Add(menuItem6_settings);
            Controls.Add(menuItem1_show_hide);
            Controls.Add(menuItem2_color);
            Controls.Add(menuItem4_size);
            Controls.Add(menuItem3_shape);
            Controls.Add(menuItem5_exit);
            Controls.Add(labelLogo);
            DoubleBuffered = true;
            FormBorderStyle = FormBorderStyle.None;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "CrosshairMainMenu";
            Opacity = 0.8D;
            ShowIcon = false;
            ShowInTaskbar = false;
            SizeGripStyle = SizeGripStyle.Hide;
            StartPosition = FormStartPosition.Manual;
            Text = "CrosshairMenu";
            TopMost = true;
            ResumeLayout(false);
        }
    }
}
