using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI.Controls
{
    /// <summary>
    /// The user32 window messages and calls the drop-down controls use. Where user32 is not there
    /// (Mono on Linux), each call does its job through Windows Forms or does nothing.
    /// </summary>
    internal static class Win32
    {
        public const int TRUE = 1;

        public const int WM_NCCALCSIZE = 0x0083;
        public const int WM_NCPAINT = 0x0085;
        public const int WM_MOUSEWHEEL = 0x020A;

        public const int MK_LBUTTON = 0x0001;
        public const int MK_RBUTTON = 0x0002;
        public const int MK_MBUTTON = 0x0010;
        public const int MK_XBUTTON1 = 0x0020;
        public const int MK_XBUTTON2 = 0x0040;

        private static readonly bool s_hasUser32 = Environment.OSVersion.Platform == PlatformID.Win32NT;

        [StructLayout(LayoutKind.Sequential)]
        public struct RECT
        {
            public int left;
            public int top;
            public int right;
            public int bottom;
        }

        [StructLayout(LayoutKind.Sequential)]
        public struct POINT
        {
            public int x;
            public int y;

            public POINT(int x, int y)
            {
                this.x = x;
                this.y = y;
            }

            public Point Point
            {
                get { return new Point(x, y); }
            }
        }

        public static int LoWord(int value)
        {
            return (short)(value & 0xFFFF);
        }

        public static int HiWord(int value)
        {
            return (short)((value >> 16) & 0xFFFF);
        }

        public static int GetCaretBlinkTime()
        {
            return s_hasUser32 ? (int)NativeMethods.GetCaretBlinkTime() : SystemInformation.CaretBlinkTime;
        }

        public static bool GetCaretPos(ref POINT point)
        {
            return s_hasUser32 && NativeMethods.GetCaretPos(ref point);
        }

        /// <summary>
        /// Without user32 the window rectangle is not read, so no non-client area is painted by the
        /// control; Mono's Windows Forms paints the border itself.
        /// </summary>
        public static int GetWindowRect(IntPtr hWnd, ref RECT rect)
        {
            return s_hasUser32 ? NativeMethods.GetWindowRect(hWnd, ref rect) : 0;
        }

        public static IntPtr GetDCEx(IntPtr hWnd, IntPtr hRgnClip, uint flags)
        {
            return s_hasUser32 ? NativeMethods.GetDCEx(hWnd, hRgnClip, flags) : IntPtr.Zero;
        }

        public static int ReleaseDC(IntPtr hWnd, IntPtr hDC)
        {
            return s_hasUser32 ? NativeMethods.ReleaseDC(hWnd, hDC) : 0;
        }

        public static bool SetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int x, int y, int cx, int cy, uint flags)
        {
            return s_hasUser32 && NativeMethods.SetWindowPos(hWnd, hWndInsertAfter, x, y, cx, cy, flags);
        }

        public static bool RedrawWindow(IntPtr hWnd, IntPtr lprcUpdate, IntPtr hrgnUpdate, uint flags)
        {
            if (s_hasUser32)
            {
                return NativeMethods.RedrawWindow(hWnd, lprcUpdate, hrgnUpdate, flags);
            }
            Control control = Control.FromHandle(hWnd);
            if (control != null)
            {
                control.Invalidate(true);
                control.Update();
            }
            return control != null;
        }

        /// <summary>
        /// Without user32 no message is sent: Mono's open drop down keeps the keys that the list would pass on.
        /// </summary>
        public static int SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam)
        {
            return s_hasUser32 ? NativeMethods.SendMessage(hWnd, msg, wParam, lParam) : 0;
        }

        private static class NativeMethods
        {
            [DllImport("user32.dll")]
            public static extern uint GetCaretBlinkTime();

            [DllImport("user32.dll")]
            public static extern bool GetCaretPos(ref POINT point);

            [DllImport("user32.dll")]
            public static extern int GetWindowRect(IntPtr hWnd, ref RECT rect);

            [DllImport("user32.dll")]
            public static extern IntPtr GetDCEx(IntPtr hWnd, IntPtr hRgnClip, uint flags);

            [DllImport("user32.dll")]
            public static extern int ReleaseDC(IntPtr hWnd, IntPtr hDC);

            [DllImport("user32.dll")]
            public static extern bool SetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int x, int y, int cx, int cy, uint flags);

            [DllImport("user32.dll")]
            public static extern bool RedrawWindow(IntPtr hWnd, IntPtr lprcUpdate, IntPtr hrgnUpdate, uint flags);

            [DllImport("user32.dll")]
            public static extern int SendMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);
        }
    }
}
