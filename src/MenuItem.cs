/*
 * One line of a menu panel: the hotkey on a coloured badge at the left and its description
 * beside it.
 */
using System.Drawing;
using System.Windows.Forms;

namespace Crosshair
{
#nullable enable

    public class MenuItem : UserControl
    {
        private Label labelKey;
        private Label labelDescription;

        public MenuItem()
        {
            InitializeComponent();
        }

        public string TextOfDescription
        {
            get => labelDescription.Text;
            set => labelDescription.Text = value;
        }

        public string TextOfKey
        {
            get => labelKey.Text;
            set => labelKey.Text = value;
        }

        /// <summary>
        /// A new Font is built from the current one with exactly Bold or Regular, so any other
        /// style flag on the description, such as italic, is dropped too.
        /// </summary>
        public bool DescriptionBold
        {
            get => labelDescription.Font.Bold;
            set => labelDescription.Font = new Font(labelDescription.Font, value ? FontStyle.Bold : FontStyle.Regular);
        }

        public Color DescriptionColor
        {
            get => labelDescription.ForeColor;
            set => labelDescription.ForeColor = value;
        }

        /// <summary>
        /// This is the badge's background, not its text colour. The key text stays white, as set in
        /// InitializeComponent.
        /// </summary>
        public Color KeyColor
        {
            get => labelKey.BackColor;
            set => labelKey.BackColor = value;
        }

        /// <summary>
        /// The key badge is docked left at 40 px and the description fills the rest of the 220 px
        /// row.
        /// </summary>
        private void InitializeComponent()
        {
            labelKey = new Label();
            labelDescription = new Label();
            SuspendLayout();
            // 
            // labelKey
            // 
            labelKey.BackColor = Color.FromArgb(0, 122, 204);
            labelKey.Dock = DockStyle.Left;
            labelKey.Font = new Font("Arial", 10F, FontStyle.Bold);
            labelKey.ForeColor = Color.White;
            labelKey.Name = "labelKey";
            labelKey.Size = new Size(40, 32);
            labelKey.TextAlign = ContentAlignment.MiddleCenter;
            // 
            // labelDescription
            // 
            labelDescription.Dock = DockStyle.Fill;
            labelDescription.Font = new Font("Arial", 10F, FontStyle.Regular);
            labelDescription.ForeColor = Color.White;
            labelDescription.Name = "labelDescription";
            labelDescription.Padding = new Padding(8, 0, 0, 0);
            labelDescription.TextAlign = ContentAlignment.MiddleLeft;
            // 
            // MenuItem
            // 
            BackColor = Color.Transparent;
            Controls.Add(labelDescription);
            Controls.Add(labelKey);
            Name = "MenuItem";
            Size = new Size(220, 32);
            ResumeLayout(false);
        }
    }
}
