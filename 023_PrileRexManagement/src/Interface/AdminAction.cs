namespace PrileRex.Management.Interface
{
    /// <summary>An action the management server asks of a device (travels as IPCData.i1 with PipeRaiseAdminAction / ADMINACTION).</summary>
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
        Logoff,
        Restart,
        Shutdown,
        VNC,
        LockScreen,
        UnlockScreen,
    }

    /// <summary>The answer to a sign-in that the device relayed to the management server.</summary>
    public enum ClientAuthRequestResult
    {
        Failed,
        Success,
        BadCredentials,
        NotAuthorised,
    }
}
