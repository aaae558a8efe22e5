/*
 * The language picker: one button per supported language. A click stores that language and
 * closes the picker.
 */
using System.Globalization;
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public class LanguageSelector : Form
    {
        private FlowLayoutPanel panelLanguages;

        public LanguageSelector()
        {
            InitializeComponent();
            // Each language from LocalizationHelper.Languages gets its own button. The CultureInfo
            // is kept in Tag, so the one shared click handler can tell which button was pressed.
            foreach (var culture in LocalizationHelper.Languages())
            {
                var button = new Button { Text = culture.NativeName, Tag = culture, Size = new System.Drawing.Size(250, 27) };
                button.Click += languageButton_Click;
                panelLanguages.Controls.Add(button);
            }
        }

        private void languageButton_Click(object? sender, EventArgs e)
        {
            // Only the buttons made in the constructor use this handler, so both casts hold. The
            // stored value is the culture name, such as de-DE.
            var culture = (CultureInfo)((Button)sender!).Tag;
            LocalizationHelper.SetSelectedLanguage(culture.Name);
            Close();
        }

        private void InitializeComponent()
        {
            panelLanguages = new FlowLayoutPanel();
            SuspendLayout();
            // 
            // panelLanguages
            // 
            panelLanguages.AutoScroll = true;
            panelLanguages.Dock = DockStyle.Fill;
            panelLanguages.FlowDirection = FlowDirection.TopDown;
            panelLanguages.Name = "panelLanguages";
            panelLanguages.WrapContents = false;
            // 
            // LanguageSelector
            // 
            ClientSize = new System.Drawing.Size(280, 480);
            Controls.Add(panelLanguages);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "LanguageSelector";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Language";
            ResumeLayout(false);
        }
    }
}
