/*
 * Numbers query kinds from one, Log, through seven, SecureApps.
 */
namespace nshared.TSTComms
{
    public enum QUERY
    {
        Log = 1,
        Aep = 2,
        Amp = 3,
        DualPersona = 4,
        Injection = 5,
        Scp = 6,
        SecureApps = 7
    }
}
