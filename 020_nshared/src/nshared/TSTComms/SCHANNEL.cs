/*
 * Numbers three service channels 1 through 3, with Max equal to the highest; only Max is a
 * compile-time constant.
 */
using System.Runtime.CompilerServices;
using nshared.Native;
using nshared.Serialization;

namespace nshared.TSTComms {
    public struct SCHANNEL {
        public const uint Max = 3;
        public static uint BootstrapService    = 1;
        public static uint ControllerService   = 2;
        public static uint MachineService      = 3;
    }
}
