/*
 * SEP rule actions are plain codes, not flags: the Stop family is 2 to 6, Start 7 to 9, Restart
 * 0xA to 0xE and the message actions 0xF to 0x13. Stop | ForceStop is 3, which is just ForceStop,
 * so ORing codes does not combine actions.
 */
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.SEP.Configuration
{
  /// <summary>
  /// The editor default is StopNotify, value 5, while default(SEPRuleAction) is Ignore, value 0.
  /// </summary>
  [EditorDefault(StopNotify)]
  public enum SEPRuleAction
  {
    /// <summary>
    /// Ignore takes the implicit value 0 and is hidden from the editor; no member uses the value 1.
    /// </summary>
    [EditorVisible(false)]
    Ignore,
    Stop = 0x2,

    [EditorDescription("Stop (Force)")]
    ForceStop = 0x3,

    [EditorDescription("Notify (Stop)")]
    NotifyStop = 0x4,

    [EditorDescription("Stop / Notify")]
    StopNotify = 0x5,

    [EditorDescription("Stop (Force) / Notify")]
    ForceStopNotify = 0x6,

    Start = 0x7,

    [EditorDescription("Notify (Start)")]
    NotifyStart = 0x8,

    [EditorDescription("Start / Notify")]
    StartNotify = 0x9,

    Restart = 0xA,

    [EditorDescription("Restart (Force)")]
    ForceRestart = 0xB,

    [EditorDescription("Notify (Restart)")]
    NotifyRestart = 0xC,

    [EditorDescription("Restart / Notify")]
    RestartNotify = 0xD,

    [EditorDescription("Restart (Force) / Notfy")]
    ForceRestartNotify = 0xE,

    // Message actions: the profile editor asks for their message text (SEP user message).
    [EditorDescription("Prevent Control Panel Access / Message")]
    PreventControlPanelAccessMessage = 0xF,

    [EditorDescription("Prevent Program / CMD Access / Message")]
    PreventProgramCMDAccessMessage = 0x10,

    [EditorDescription("Close Control Panel / Message")]
    CloseControlPanelMessage = 0x11,

    [EditorDescription("Close Program / CMD / Message")]
    CloseProgramCMDMessage = 0x12,

    [EditorDescription("Revert Service State / Message")]
    RevertServiceStateMessage = 0x13
  }
}
