/*
 * Extension methods that set a menu form's width for the current language and pin it 20 pixels
 * from the top-right of the primary screen's working area before showing it.
 */
using System;
using System.Windows.Forms;
using Crosshair.Helpers;

namespace Crosshair
{
#nullable enable

    public static class CrosshairMenuBase
    {
        public static void ShowMenu(this Form form)
        {
            try
            {
                form.UpdatePositionAndSize();
                form.Show();
            }
            catch (Exception)
            {
            }
        }

        public static void UpdatePositionAndSize(this Form form)
        {
            form.Width = LocalizationHelper.GetMenuWidthByLocalization();
            form.Left = Screen.PrimaryScreen.WorkingArea.Width - form.Width - 20;
            form.Top = 20;
        }
    }
}
