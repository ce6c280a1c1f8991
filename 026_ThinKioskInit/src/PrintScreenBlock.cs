using PrileRex.Core.Utils;

namespace ThinKiosk.Init
{
    /// <summary>Blocks the Print Screen key (with the other OS keys) through the keyboard hook of PrileRex.Core.</summary>
    internal static class PrintScreenBlock
    {
        public static bool EnablePrintScreenBlock() => KeyboardBlock.EnableBlock(true);

        public static bool DisablePrintScreenBlock() => KeyboardBlock.DisableBlock();
    }
}
