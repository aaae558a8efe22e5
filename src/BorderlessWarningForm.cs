/*
 * A plain warning that the crosshair only shows over games in windowed or borderless mode.
 */
using System.Windows.Forms;

namespace Crosshair
{
#nullable enable

    /// <summary>
    /// The OK button has DialogResult.OK and is the AcceptButton, so Enter or a click closes a
    /// ShowDialog call with OK.
    /// </summary>
    public class BorderlessWarningForm : Form
    {
        private Label labelWarning;
        private Button buttonOk;

        public BorderlessWarningForm()
        {
            InitializeComponent();
        }

        private void InitializeComponent()
        {
            labelWarning = new Label();
            buttonOk = new Button();
            SuspendLayout();
            // 
            // labelWarning
            // 
            labelWarning.Location = new System.Drawing.Point(12, 12);
            labelWarning.Name = "labelWarning";
            labelWarning.Size = new System.Drawing.Size(320, 60);
            labelWarning.Text = "The crosshair is drawn over games that run in windowed or borderless mode. In exclusive full screen mode it is hidden.";
            // 
            // buttonOk
            // 
            buttonOk.DialogResult = DialogResult.OK;
            buttonOk.Location = new System.Drawing.Point(232, 80);
            buttonOk.Name = "buttonOk";
            buttonOk.Size = new System.Drawing.Size(100, 27);
            buttonOk.Text = "OK";
            // 
            // BorderlessWarningForm
            // 
            AcceptButton = buttonOk;
            ClientSize = new System.Drawing.Size(344, 119);
            Controls.Add(labelWarning);
            Controls.Add(buttonOk);
            FormBorderStyle = FormBorderStyle.FixedDialog;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "BorderlessWarningForm";
            StartPosition = FormStartPosition.CenterScreen;
            Text = "Crosshair";
            TopMost = true;
            ResumeLayout(false);
        }
    }
}
