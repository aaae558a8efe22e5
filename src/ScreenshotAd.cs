/*
 * The promotion window: the paid edition's picture, a button that opens its store page and a
 * button that closes the window.
 */
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public class ScreenshotAd : Form
    {
        private PictureBox pictureAd;
        private Button buttonStore;
        private Button buttonClose;

        public ScreenshotAd()
        {
            InitializeComponent();
            var rm = ResourceHelper.GetLocalizationResourceManager();
            // The localized caption replaces the English designer text only when a resource
            // manager exists and has the key. Otherwise the text set in InitializeComponent stays.
            buttonStore.Text = rm?.GetString("TRY CROSSHAIR X 2") ?? buttonStore.Text;
        }

        private void buttonStore_Click(object? sender, EventArgs e)
        {
            AdHelper.OpenAd("screenshot_ad");
        }

        private void buttonClose_Click(object? sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// StartPosition is Manual, so the window appears wherever the caller sets Location.
        /// </summary>
        private void InitializeComponent()
        {
            pictureAd = new PictureBox();
            buttonStore = new Button();
            buttonClose = new Button();
            SuspendLayout();
            // 
            // pictureAd
            // 
            pictureAd.Image = Crosshair.Properties.Resources.crosshair_v2_ad;
            pictureAd.Location = new System.Drawing.Point(0, 0);
            pictureAd.Name = "pictureAd";
            pictureAd.Size = new System.Drawing.Size(480, 270);
            pictureAd.SizeMode = PictureBoxSizeMode.Zoom;
            // 
            // buttonStore
            // 
            buttonStore.Location = new System.Drawing.Point(12, 280);
            buttonStore.Name = "buttonStore";
            buttonStore.Size = new System.Drawing.Size(300, 30);
            buttonStore.Text = "TRY CROSSHAIR X 2";
            buttonStore.Click += new EventHandler(buttonStore_Click);
            // 
            // buttonClose
            // 
            buttonClose.Location = new System.Drawing.Point(368, 280);
            buttonClose.Name = "buttonClose";
            buttonClose.Size = new System.Drawing.Size(100, 30);
            buttonClose.Text = "Close";
            buttonClose.Click += new EventHandler(buttonClose_Click);
            // 
            // ScreenshotAd
            // 
            BackColor = System.Drawing.Color.FromArgb(25, 25, 25);
            ClientSize = new System.Drawing.Size(480, 320);
            ForeColor = System.Drawing.Color.White;
            Controls.Add(pictureAd);
            Controls.Add(buttonStore);
            Controls.Add(buttonClose);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            Name = "ScreenshotAd";
            StartPosition = FormStartPosition.Manual;
            Text = "Crosshair X";
            TopMost = true;
            ResumeLayout(false);
        }
    }
}
