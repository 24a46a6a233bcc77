using System.Windows.Forms;

namespace Sunpath
{
    internal partial class SunpathControl : UserControl
    {
        /// <summary>
        /// Three states, so a toggle covering several items can show a mixed value as well as
        /// locked or unlocked.
        /// </summary>
        private enum lock_state { locked, unlocked, mixed };
    }
}
