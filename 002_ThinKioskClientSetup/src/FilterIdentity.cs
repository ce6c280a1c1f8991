namespace ThinKiosk.ClientSetup
{
    /// <summary>
    /// Which filter driver a FilterDriver installs; TST owns the TKVREG registry key.
    /// </summary>
    internal enum FilterIdentity
    {
        TST
    }
}
