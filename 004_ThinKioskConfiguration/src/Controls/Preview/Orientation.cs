/*
 * Direction values, horizontal or vertical, for the preview controls.
 */
namespace ThinKiosk.Configuration.Controls.Preview
{
    internal enum Orientation
    {
        Horizontal,
        Vertical,
    }
}
