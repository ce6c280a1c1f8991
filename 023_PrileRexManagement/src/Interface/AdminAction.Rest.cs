namespace PrileRex.Management.Interface
{
    /// <summary>
    /// An administrative action that the management side asks of a device (sent as IPCData.i1).
    /// The Init process names them in capitals, its dialogs and the shell in Pascal case; both
    /// spellings are the same values.
    /// </summary>
    public enum AdminAction
    {
        LOGOFF,
        RESTART,
        SHUTDOWN,
        LOCK,
        DISCONNECT,
        POLICY,
        GPUPDATE,
        REMOTECONTROL,
        Lockdown,
        LockScreen,
        UnlockScreen,
        Logoff = LOGOFF,
        Restart = RESTART,
        Shutdown = SHUTDOWN,
        VNC = REMOTECONTROL
    }
}
