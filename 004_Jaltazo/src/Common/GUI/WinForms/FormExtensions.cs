using System.Windows.Forms;

namespace Jaltazo.Common.WinForms
{
    /// <summary>
    /// Whether a settings window is open, and closing it, also for one never made (null), as the
    /// plug-in asks of all its windows at once.
    /// </summary>
    public static class FormExtensions
    {
        public static bool IsOpen(this Form form)
        {
            return form != null && !form.IsDisposed && form.Visible;
        }

        public static void CloseForm(this Form form)
        {
            if (form != null && !form.IsDisposed)
            {
                form.Close();
            }
        }
    }
}
