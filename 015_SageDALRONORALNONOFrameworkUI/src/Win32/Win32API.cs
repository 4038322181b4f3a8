using System;
using System.Drawing;
using System.Runtime.InteropServices;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.Common.Win32
{
    /// <summary>
    /// The show state of a window in a WINDOWPLACEMENT.
    /// </summary>
    public enum ShowCommand
    {
        ShowNormal = 1,
        ShowMinimized = 2,
        ShowMaximized = 3
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct POINT
    {
        public int x;
        public int y;
    }

    [StructLayout(LayoutKind.Sequential)]
    public struct RECT
    {
        public int left;
        public int top;
        public int right;
        public int bottom;

        public int Width
        {
            get { return right - left; }
        }

        public int Height
        {
            get { return bottom - top; }
        }
    }

    /// <summary>
    /// The placement of a window: its show state and its position when it is neither minimized nor maximized.
    /// </summary>
    [StructLayout(LayoutKind.Sequential)]
    public struct WINDOWPLACEMENT
    {
        public int length;
        public int flags;
        public ShowCommand showCmd;
        public POINT ptMinPosition;
        public POINT ptMaxPosition;
        public RECT rcNormalPosition;

        public WINDOWPLACEMENT(ShowCommand showCommand)
        {
            length = Marshal.SizeOf(typeof(WINDOWPLACEMENT));
            flags = 0;
            showCmd = showCommand;
            ptMinPosition = new POINT();
            ptMaxPosition = new POINT();
            rcNormalPosition = new RECT();
        }
    }

    /// <summary>
    /// user32 calls of the forms. Where user32 is not there (Mono on Linux) the placement is read from the Form.
    /// </summary>
    public static class Win32API
    {
        public const int WM_CLOSE = 0x0010;

        public static bool GetWindowPlacement(IntPtr hWnd, ref WINDOWPLACEMENT placement)
        {
            if (Environment.OSVersion.Platform == PlatformID.Win32NT)
            {
                return NativeGetWindowPlacement(hWnd, ref placement);
            }
            Form form = Control.FromHandle(hWnd) as Form;
            if (form == null)
            {
                return false;
            }
            Rectangle bounds = form.WindowState == FormWindowState.Normal ? form.DesktopBounds : form.RestoreBounds;
            placement.showCmd = form.WindowState == FormWindowState.Maximized ? ShowCommand.ShowMaximized
                : form.WindowState == FormWindowState.Minimized ? ShowCommand.ShowMinimized : ShowCommand.ShowNormal;
            placement.rcNormalPosition.left = bounds.Left;
            placement.rcNormalPosition.top = bounds.Top;
            placement.rcNormalPosition.right = bounds.Right;
            placement.rcNormalPosition.bottom = bounds.Bottom;
            return true;
        }

        [DllImport("user32.dll", EntryPoint = "GetWindowPlacement")]
        private static extern bool NativeGetWindowPlacement(IntPtr hWnd, ref WINDOWPLACEMENT placement);
    }
}
