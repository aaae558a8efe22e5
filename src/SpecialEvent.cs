/*
 * The special event promotion: shows the picture at AppConst.SpecialEventImagePath, and a click on
 * it opens the store page and closes the window.
 */
using System.Drawing;
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public class SpecialEvent : Form
    {
        private PictureBox pictureEvent;

        public SpecialEvent()
        {
            InitializeComponent();
            // Image.FromFile throws when the file is missing or is not a picture, so this form
            // cannot be built without one. The client area then takes the picture's pixel size,
            // for example 600x300.
            pictureEvent.Image = Image.FromFile(AppConst.SpecialEventImagePath);
            ClientSize = pictureEvent.Image.Size;
        }

        private void pictureEvent_Click(object? sender, EventArgs e)
        {
            AdHelper.OpenAd("special_event");
            // One click both opens the page and closes the window.
            Close();
        }

        private void InitializeComponent()
        {
            pictureEvent = new PictureBox();
            SuspendLayout();
            // 
            // pictureEvent
            // 
            pictureEvent.Cursor = Cursors.Hand;
            pictureEvent.Dock = DockStyle.Fill;
            pictureEvent.Name = "pictureEvent";
            pictureEvent.SizeMode = PictureBoxSizeMode.Zoom;
            pictureEvent.Click += new EventHandler(pictureEvent_Click);
            // 
            // SpecialEvent
            // 
            Controls.Add(pictureEvent);
            FormBorderStyle = FormBorderStyle.FixedToolWindow;
            Name = "SpecialEvent";
            StartPosition = FormStartPosition.Manual;
            Text = "Crosshair X";
            TopMost = true;
            ResumeLayout(false);
        }
    }
}
