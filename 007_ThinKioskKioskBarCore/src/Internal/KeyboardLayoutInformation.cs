/*
 * Holds one installed keyboard layout as KeyboardLayoutManager built it, and passes Select back to
 * that manager so the default flags on its shared list are updated together.
 */
namespace ThinKiosk.KioskBar.Core.Internal
{
    internal sealed class KeyboardLayoutInformation
    {
        public nint Handle { get; set; } = System.IntPtr.Zero;
        /// <summary>
        /// Set by the manager to the low 16 bits of Handle, the same number that Id shows in hex.
        /// </summary>
        public int SafeHandle { get; set; }

        public string Id { get; set; } = string.Empty;
        public bool IsDefault { get; set; } = false;

        public string DisplayName { get; set; } = string.Empty;

        public void Select()
        {
            KeyboardLayoutManager.SelectKeyboardLayout(this);
        }

        public override string ToString()
        {
            return "0x" + Id + " " + DisplayName + (IsDefault ? " (Deault)" : string.Empty);
        }
    }
}
