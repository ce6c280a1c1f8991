/*
 * A flag set of DEP responses combined with bitwise OR; only Block shows in the editor, and Block
 * | ThreadCreationCallback gives 0x5.
 */
using System;
using PrileRex.Core.ComponentModel;

namespace PrileRex.ExecutionProtection.DEP.Configuration
{
  /// <summary>
  /// EditorDefault and default(DEPRuleAction) both give None, which is 0.
  /// </summary>
  [EditorDefault(None)]
  [Flags]
  public enum DEPRuleAction
  {
    [EditorVisible(false)]
    None = 0x0,

    [EditorDescription("Terminate %PROD_NAME% Service")]
    Block = 0x1,

    [EditorDescription("Block Process Creation Callback")]
    [EditorVisible(false)]
    ProcessCreationCallback = 0x2,

    [EditorDescription("Block Thread Creation Callback")]
    [EditorVisible(false)]
    ThreadCreationCallback = 0x4,

    [EditorDescription("Block Load Image Notification Callback")]
    [EditorVisible(false)]
    LoadImageNotfyCallback = 0x8
  }
}
