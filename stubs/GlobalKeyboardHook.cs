/*
 * Stand-in for the Windows global keyboard hook, which X11 does not have: a WinForms timer polls
 * the whole keyboard's state through libX11's XQueryKeymap and raises KeyDown when a hooked key
 * goes down and KeyUp when it comes up, whichever window has the focus.
 */
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Crosshair
{
    public class GlobalKeyboardHook
    {
        public List<Keys> HookedKeys = new List<Keys>();
        public event KeyEventHandler? KeyDown;
        public event KeyEventHandler? KeyUp;

        private readonly HashSet<Keys> pressed = new HashSet<Keys>();
        private System.Windows.Forms.Timer? timer;
        private IntPtr display;

        [DllImport("libX11.so.6")]
        private static extern IntPtr XOpenDisplay(IntPtr name);

        [DllImport("libX11.so.6")]
        private static extern int XCloseDisplay(IntPtr display);

        [DllImport("libX11.so.6")]
        private static extern int XQueryKeymap(IntPtr display, byte[] keys);

        [DllImport("libX11.so.6")]
        private static extern byte XKeysymToKeycode(IntPtr display, UIntPtr keysym);

        public void hook()
        {
            display = XOpenDisplay(IntPtr.Zero);
            if (display == IntPtr.Zero)
            {
                return;
            }

            timer = new System.Windows.Forms.Timer { Interval = 30 };
            timer.Tick += (sender, e) => Poll();
            timer.Start();
        }

        public void unhook()
        {
            timer?.Dispose();
            timer = null;
            if (display != IntPtr.Zero)
            {
                XCloseDisplay(display);
                display = IntPtr.Zero;
            }
        }

        private void Poll()
        {
            var keymap = new byte[32];
            XQueryKeymap(display, keymap);
            foreach (var key in HookedKeys.ToList())
            {
                var keycode = XKeysymToKeycode(display, (UIntPtr)KeySym(key));
                var down = keycode != 0 && (keymap[keycode / 8] & (1 << (keycode % 8))) != 0;
                if (down && pressed.Add(key))
                {
                    KeyDown?.Invoke(this, new KeyEventArgs(key));
                }
                else if (!down && pressed.Remove(key))
                {
                    KeyUp?.Invoke(this, new KeyEventArgs(key));
                }
            }
        }

        /// <summary>
        /// Only letters, F1 to F24, left Control and the four arrows get an X keysym. Any other
        /// hooked key gets 0, then keycode 0, so Poll never reports it, whereas a Windows keyboard
        /// hook is called for every key.
        /// </summary>
        private static uint KeySym(Keys key)
        {
            switch (key)
            {
                case >= Keys.A and <= Keys.Z:
                    return (uint)key;
                case >= Keys.F1 and <= Keys.F24:
                    return 0xFFBE + (uint)(key - Keys.F1);
                case Keys.LControlKey:
                    return 0xFFE3;
                case Keys.Left:
                    return 0xFF51;
                case Keys.Up:
                    return 0xFF52;
                case Keys.Right:
                    return 0xFF53;
                case Keys.Down:
                    return 0xFF54;
                default:
                    return 0;
            }
        }
    }
}
