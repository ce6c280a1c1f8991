/*
 * Enumerates the configuration problems a validation step can name, each member being one
 * condition such as a feature enabled without any rules, or two features that cannot be enabled
 * together. Most members carry an EditorDescription attribute that holds the message text for that
 * condition.
 */
using PrileRex.Core.ComponentModel;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// Members take implicit values from zero in declaration order, so inserting a member shifts
    /// the numeric value of every later one.
    /// </summary>
    internal enum ValidationActionGroup
    {
        
        /// <summary>
        /// Default is the only member without an EditorDescription, so it carries no message text.
        /// </summary>
        Default,

        [EditorDescription("Application execution prevention is enabled and blocking by default but no rules are set")]
        AEPDefaultRule,

        [EditorDescription("Application execution prevention is enabled but no rules are set")]
        AEPNoRules,

        [EditorDescription("Application execution prevention (offline) is enabled but no rules are set")]
        AEPOfflineNoRules,

        [EditorDescription("Application execution prevention (offline) is enabled but the machine service is set to stop")]
        AEPOfflineNoService,
        
        [EditorDescription("Service execution prevention is enabled but no rules are set")]
        SEPNoRules,

        [EditorDescription("Access Policies are enabled but no rules are set")]
        APNoRules,

        /// <summary>
        /// Unlike the rule-list members, this one describes two logout options that exclude each
        /// other rather than a missing setting.
        /// </summary>
        [EditorDescription("Cannot use log out of the connector and close all session at the same time")]
        LoginOptionRules,

        [EditorDescription("%PRODUCT_NAME% shows a clock in the status bar and the KioskBar")]
        Clock,

        [EditorDescription("Application module protection is enabled but no rules are set")]
        AMPNoRules,
        
        [EditorDescription("Driver execution protection is enabled but no rules are set")]
        DEPNoRules,

        [EditorDescription("Process execution security is enabled but no rules are set")]
        PESNoRules,

        [EditorDescription("Workstation locking is available but Session password and Lock Screen are disabled")]
        SessionPasswordNoLock,

        [EditorDescription("Watermarking is enabled without at least one of the image path or the alternate text set")]
        WatermarkingInvalid,

        /// <summary>
        /// The three WriteFilter members each describe one feature that cannot be enabled at the
        /// same time as the write filter.
        /// </summary>
        [EditorDescription("Write Filter and Dual Persona cannot be enabled at the same time")]
        WriteFilterDualPersona,

        [EditorDescription("Write Filter and Temporary Storage cannot be enabled at the same time")]
        WriteFilterTempStorage,

        [EditorDescription("Write Filter and Secure Session Apps cannot be enabled at the same time")]
        WriteFilterSecureApps,

        [EditorDescription("Web sites are set using the secure browser pop-up but secure browser is disabled")]
        SecureBrowserDisabled,

        [EditorDescription("KioskBar UWP mode tray limiting is enabled but no processes are set")]
        KioskBarTrayList,

        [EditorDescription("KioskBar window control blocking is enabled but no exclusions are set")]
        KioskBarWindowList,

        [EditorDescription("KioskBar window button hiding is enabled but no applications are set")]
        KioskBarButtonList,
    }
}
