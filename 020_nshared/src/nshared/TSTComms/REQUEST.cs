/*
 * Gives each request kind an explicit code. The codes skip 1, 3, 5, 6, 20 and 21, so each number
 * is fixed rather than taken from member position.
 */
namespace nshared.TSTComms
{
    public enum REQUEST
    {
        /// <summary>
        /// Zero is the default value of an unassigned REQUEST, so such a variable reads as
        /// AddUpdateKey.
        /// </summary>
        AddUpdateKey                    = 0,
        DeleteAllKeys                   = 2,
        ExcludeSystemAccRegKey          = 4,
        ProtectAllProcesses             = 7,
        GetData                         = 8,
        SIData                          = 9,
        ClearSRW                        = 10,
        UsbBlocking                     = 11,

        AEP                             = 12,
        AMP                             = 13,

        TKSRW_VERIFY                    = 14,

        AddTSTPid                       = 15,

        DualPersona                     = 16,
        IP                              = 17,
        DNA                             = 18,

        AMPTID                          = 19,
            
        CORESERVICE_VERIFY              = 22,

        TS                              = 23,
        KDATA1							= 24,
        KDATA2							= 25,
        KDATA3							= 26,

        Injection						= 27,
        KDATA4							= 28,

        AEPTIDS							= 29,

        Scp = 30,
        /// <summary>
        /// Log, Scp and SecureApps have different numbers here than in QUERY, so casting between
        /// the enums changes meaning.
        /// </summary>
        Log = 31,
        SecureApps = 32,
        ReleaseWait = 33
    }
}
