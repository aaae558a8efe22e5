/*
 * Stand-in for the AlphaForms library (no package serves it): a plain Form that paints its
 * BlendedBackground picture, stretched over the client area when SizeMode is Stretch. Only the
 * members CrosshairForm calls are here; the real library's per-pixel alpha blending is not.
 */
using System.Drawing;
using System.Windows.Forms;

namespace AlphaForms
{
    public class AlphaForm : Form
    {
        public enum SizeModes
        {
            None,
            Stretch
        }

        private Bitmap? blendedBackground;
        private SizeModes sizeMode;

        public Bitmap? BlendedBackground
        {
            get => blendedBackground;
            set
            {
                blendedBackground = value;
                Invalidate();
            }
        }

        public SizeModes SizeMode
        {
            get => sizeMode;
            set
            {
                sizeMode = value;
                Invalidate();
            }
        }

        public bool DrawControlBackgrounds { get; set; }

        public bool EnhancedRendering { get; set; }

        public void SetOpacity(double opacity)
        {
            Opacity = opacity;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (blendedBackground == null)
            {
                return;
            }

            if (sizeMode == SizeModes.Stretch)
            {
                e.Graphics.DrawImage(blendedBackground, ClientRectangle);
            }
            else
            {
                e.Graphics.DrawImage(blendedBackground, Point.Empty);
            }
        }
    }
}
