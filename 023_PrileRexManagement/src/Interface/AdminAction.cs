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

    /// <summary>The answer to a sign-in that the device relayed to the management server (its text travels in IPCData.s1).</summary>
    public class ClientAuthRequestResult
    {
        public string ResultText { get; set; }

        public static ClientAuthRequestResult Failed => new ClientAuthRequestResult { ResultText = "Failed" };
        public static ClientAuthRequestResult Success => new ClientAuthRequestResult { ResultText = "Success" };
        public static ClientAuthRequestResult BadCredentials => new ClientAuthRequestResult { ResultText = "BadCredentials" };
        public static ClientAuthRequestResult NotAuthorised => new ClientAuthRequestResult { ResultText = "NotAuthorised" };

        public static bool operator ==(ClientAuthRequestResult a, ClientAuthRequestResult b) => a?.ResultText == b?.ResultText;
        public static bool operator !=(ClientAuthRequestResult a, ClientAuthRequestResult b) => !(a == b);
        public override bool Equals(object obj) => obj is ClientAuthRequestResult r && r == this;
        public override int GetHashCode() => ResultText?.GetHashCode() ?? 0;
    }
}
