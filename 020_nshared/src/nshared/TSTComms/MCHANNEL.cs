namespace nshared.TSTComms
{
    /// <summary>
    /// The message types the driver queries the machine service with: the QUERY codes.
    /// </summary>
    public enum MCHANNEL
    {
        Log = QUERY.Log,
        AEP = QUERY.Aep,
        AMP = QUERY.Amp,
        DualPersona = QUERY.DualPersona,
        Injection = QUERY.Injection,
        Scp = QUERY.Scp,
        SecureApps = QUERY.SecureApps
    }
}
