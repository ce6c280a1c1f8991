using System;

namespace PrileRex.VDA.Horizon
{
/// <summary>
  /// Flags passed to the IHorizonClientVChanEvents ReadEventProc function.
  /// These flags indicate what portion of the total data has been passed to the function.
  /// </summary>
  [Flags]
  internal enum ChannelFlags
  {
    First = 0x1,
    Last = 0x2,
    Only = Last | First,
    /// <summary>
    /// Middle is zero, so it can't be tested with HasFlag; compare after masking with Only.
    /// </summary>
    Middle = 0x0,
    /// <summary>
    /// Fail and the status bits can be set alongside the part bits.
    /// </summary>
    Fail = 0x100,
    ShowProtocol = 0x10,
    Suspend = 0x20,
    Resume = 0x40,
  }
}
