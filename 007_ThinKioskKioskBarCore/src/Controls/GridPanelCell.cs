/*
 * Holds the display state of one grid cell (text, value, and hot-track, disabled, selected and
 * highlighted flags), and Reset puts every one back to the defaults the initializers give.
 */
namespace ThinKiosk.KioskBar.Core.Controls
{
    internal sealed class GridPanelCell
    {
        public string Text { get; set; } = string.Empty;
        public bool HotTrack { get; set; } = true;

        public GridPanelCell()
        {
        }

        public object Value { get; set; }
        public bool IsDisabled { get; set; }
        public bool IsSelected { get; set; }
        public bool IsHighlighted { get; set; }

        public void Reset()
        {
            Text = string.Empty;
            Value = null;
            HotTrack = true;
            IsDisabled = false;
            IsSelected = false;
            IsHighlighted = false;
        }
    }
}
