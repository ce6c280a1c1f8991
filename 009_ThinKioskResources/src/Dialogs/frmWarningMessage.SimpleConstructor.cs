using System.Drawing;

namespace ThinKiosk.Resources.Dialogs
{
    public partial class frmWarningMessage
    {
        /// <summary>A warning over other windows in the middle of the screen, with no check and no custom button (026 SEPUserHandler).</summary>
        public frmWarningMessage(string title, string message, bool canClose, int delay)
            : this(title, message, canClose, delay, true, true, Point.Empty, null, null)
        {
        }
    }
}
