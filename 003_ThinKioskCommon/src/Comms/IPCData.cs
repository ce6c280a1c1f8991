namespace Shared.Comms
{
    /// <summary>
    /// Loosely typed message exchanged with the machine service and between the kiosk processes.
    /// The meaning of the s, b, i and l fields depends on Command.
    /// </summary>
    public class IPCData
    {
        public IPCCommand Command { get; set; }
        public bool Success { get; set; }
        public string s1 { get; set; }
        public string s2 { get; set; }
        public string s3 { get; set; }
        public string s4 { get; set; }
        public string s5 { get; set; }
        public string s6 { get; set; }
        public bool b1 { get; set; }
        public bool b2 { get; set; }
        public bool b3 { get; set; }
        public bool b4 { get; set; }
        public bool b5 { get; set; }
        public bool b6 { get; set; }
        public int i1 { get; set; }
        public int i2 { get; set; }
        public int i3 { get; set; }
        public int i4 { get; set; }
        public long l1 { get; set; }
    }

    /// <summary>Sessions a reply is meant for.</summary>
    public enum IPCSession
    {
        Local = 0,
    }

    /// <summary>Kinds of VDI items reported to the service (IPCCommand.VDIItem, i1).</summary>
    public enum VDIType
    {
        ConnectorResourceList = 0,
    }

    /// <summary>The commands of the IPC protocol; the numbers travel in the JSON.</summary>
    public enum IPCCommand
    {
        NONE = 0,
        None = NONE,
        GenericMessage,
        Log,
        WriteEventLog,
        DisplayNotifAlert,
        ExecuteProfileChange,
        webevent,
        restart,
        doupdate,
        ddupdate,
        ddrestart,
        VDIItem,
        TASK_EXPLORER,
        StatusCleanup,
        SetPrimaryDisplayScale,
        SetCustomVariableByConnectorLogon,
        SetConnectorUserName,
        RunActionComplete,
        ReplaceProfileFile,
        PasswordChange,
        GetCurrentPatchData,
        GetBrokerStatus,
        ExeExclusions,
        EndConnectorSi2edSession,
        DisableAutoLogon,
        CMD_DRELAUNCH,
        PipeRaiseVisibilityRedraw,
        PipeRaiseRefreshResources,
        PipeRaiseCloseResources,
        PipeRaiseCloseDown,
        PipeRaiseCloseAllFromInit,
        PipeRaiseBrokerStatus,
        PipeRaiseAdminAction,
        ADMINACTION,
        Close,
        DOCLOSETHINKIOSK,
        DOPOWERACTION,
        GetFirewallSettingsApplying,
        GetFirewallSettingsSuccessfullyApplied,
        GetPatchingData,
        HIDESPLASH,
        INITREPEATSCAN,
        NotifyProfileRequest,
        ON_SEP_STARTUP_CHECK_COMPLETE,
        PERFORM_UICLOSE_ACTIONS,
        POSTLOGONCLOSING,
        POSTLOGONRUNNING,
        ProfileRequest,
        REQUESTRESCON,
        REQUEST_SEP_UNDO_ONCLOSE,
        RESETPROFILE,
        RESTARTAPP,
        SCANSTARTING,
        SEND_KEYSEQ,
        SEP_POLL_PROGRESS,
        SEP_STARTUP_CHECK,
        SERVICESCANCOMPLETE,
        SERVICESCANUPDATE,
        SET_SEP_NOTIFY_ENABLED,
        SHOW_CURRENT_DESKTOP,
        SHOW_SECURE_DESKTOP,
        SHOW_TOAST,
        START_EXPLORER,
        SVC_SHUTDOWN,
        SecurityCentreSettings,
        THINKIOSKUI_LAUNCHED,
        THINKIOSKUI_LAUNCHING,
        TKInitAPIPerformStartup,
        TKInitAPISetRepeatScanState,
        TKInitAPIsEnabled,
        TKInitExplorerRunning,
        TKInitPersonalityStartingUI,
        UPDATE_SEP_NOTIFY_ACTIONS,
        ValidateLogin,
        ValidateLoginV2,
        WindowsResizeRequest,
        WindowsUpdateDefer,
        WindowsUpdateInstall,
        WindowsUpdateInstallDefer,
        WindowsUpdateRecheck,
        WindowsUpdateRestart,
    }
}
