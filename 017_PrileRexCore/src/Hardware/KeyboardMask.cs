using System;

namespace PrileRex.Core.Hardware
{
    /// <summary>
    /// Bit flags that combine; for example, Ctrl | Shift is 3.
    /// </summary>
    [Flags]
    public enum KeyboardMask : uint { 

        /// <summary>
        /// KeyboardMask.None
        /// </summary>
        None = 0,

        /// <summary>
        /// KeyboardMask.Control
        /// </summary>
        Ctrl = (1 << 0),

        /// <summary>
        /// KeyboardMask.Shift
        /// </summary>
        Shift = (1 << 1),

        /// <summary>
        /// KeyboardMask.Alt
        /// </summary>
        Alt = (1 << 2)
    }
}
