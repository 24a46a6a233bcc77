using System.Windows.Forms;

namespace Sunpath
{
    internal partial class SunpathControl : UserControl
    {
        /// <summary>
        /// Empty while no block is selected; otherwise locked, unlocked, or mixed when a toggle
        /// covers several items that differ.
        /// </summary>
        private enum lock_state { empty, locked, unlocked, mixed };
    }
}
