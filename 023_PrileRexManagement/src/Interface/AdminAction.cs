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
