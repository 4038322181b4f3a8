using System;
using System.Windows.Forms;

namespace Sage.DALRONO.RALNONO.Framework.UI
{
    /// <summary>
    /// The NativeWindowWrapper provides a wrapper to use with VB6 forms that don't understand what it is to created Windows Forms
    /// </summary>

    public sealed class NativeWindowWrapper : IWin32Window
    {
        private IntPtr _hwnd;

        public NativeWindowWrapper(IntPtr handle)
        {
            _hwnd = handle;
        }
        public IntPtr Handle
        {
            get { return _hwnd; }
        }
    }
}
