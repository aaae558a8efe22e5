/*
 * Entry point: runs CrosshairForm's message loop until that form closes.
 */
using System.Windows.Forms;

namespace Crosshair
{
    internal static class Program
    {
        [STAThread]
        private static void Main()
        {
            Application.Run(new CrosshairForm());
        }
    }
}
