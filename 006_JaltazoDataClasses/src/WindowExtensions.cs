using System;
using System.Windows;
using System.Windows.Interop;

namespace Jaltazo.DataClasses
{
    /// <summary>
    /// The panel's window shown modeless over a native owner, asked whether it is gone, and
    /// closed, also when it was never made (null), as the forms' IsOpen and CloseForm do.
    /// </summary>
    public static class WindowExtensions
    {
        public static void ShowModeless(this Window window, IntPtr owner)
        {
            new WindowInteropHelper(window).Owner = owner;
            window.Show();
        }

        /// <summary>
        /// A closed window has no presentation source any more and cannot be shown again.
        /// </summary>
        public static bool IsDisposed(this Window window)
        {
            return PresentationSource.FromVisual(window) == null;
        }

        public static void CloseForm(this Window window)
        {
            if (window != null && !window.IsDisposed())
            {
                window.Close();
            }
        }
    }
}
