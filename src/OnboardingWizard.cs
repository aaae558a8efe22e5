/*
 * The first-run dialog: the user picks the menu language, and Finish stores it, marks onboarding
 * complete and closes with DialogResult.OK. Closing it any other way leaves both unset.
 */
using System.Globalization;
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public class OnboardingWizard : Form
    {
        private Label labelTitle;
        private ListBox listLanguages;
        private Button buttonFinish;

        public OnboardingWizard()
        {
            InitializeComponent();
            // The items are CultureInfo objects shown by NativeName, which is why
            // buttonFinish_Click casts SelectedItem back to CultureInfo.
            listLanguages.DataSource = LocalizationHelper.Languages();
            listLanguages.DisplayMember = "NativeName";
        }

        private void buttonFinish_Click(object? sender, EventArgs e)
        {
            var culture = (CultureInfo)listLanguages.SelectedItem;
            LocalizationHelper.SetSelectedLanguage(culture.Name);
            RegistryHelper.SetValue(RegistryHelper.OnboardingCompleted, "1");
            // Setting DialogResult closes a form shown with ShowDialog and reports OK. The
            // language and the flag are written first, so both are stored by the time the caller
            // sees OK.
            DialogResult = DialogResult.OK;
        }

        private void InitializeComponent()
        {
            labelTitle = new Label();
            listLanguages = new ListBox();
            buttonFinish = new Button();
            SuspendLayout();
            // 
            // labelTitle
            // 
            labelTitle.Location = new System.Drawing.Point(12, 9);
            labelTitle.Name = "labelTitle";
            labelTitle.Size = new System.Drawing.Size(260, 23);
            labelTitle.Text = "Welcome! Choose your language:";
            // 
            // listLanguages
            // 
            listLanguages.Location = new System.Drawing.Point(12, 35);
            listLanguages.Name = "listLanguages";
            listLanguages.Size = new System.Drawing.Size(260, 250);
            // 
            // buttonFinish
            // 
            buttonFinish.Location = new System.Drawing.Point(172, 295);
            buttonFinish.Name = "buttonFinish";
            buttonFinish.Size = new System.Drawing.Size(100, 27);
            buttonFinish.Text = "Finish";
            buttonFinish.Click += new EventHandler(buttonFinish_Click);
            // 
            // OnboardingWizard
            // 
            AcceptButton = buttonFinish;
            ClientSize = new System.Drawing.Size(284, 334);
            Controls.Add(labelTitle);
            Controls.Add(listLanguages);
            Controls.Add(buttonFinish);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "OnboardingWizard";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Crosshair";
            TopMost = true;
            ResumeLayout(false);
        }
    }
}
