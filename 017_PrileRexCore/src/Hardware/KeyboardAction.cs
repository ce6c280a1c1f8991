/*
 * Tells key release, value 0, from key press, value 1.
 */
namespace PrileRex.Core.Hardware
{
    public enum KeyboardAction
    {
        KeyUp   = 0,
        KeyDown = 1
    }
}
