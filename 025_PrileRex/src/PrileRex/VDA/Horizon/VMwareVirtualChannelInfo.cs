/*
 * Holds one channel's name and options, fixed at construction, which
 * RegisterVirtualChannelConsumer2 reads through IVMwareHorizonClientChannelDef.
 */
using VMwareHorizonClientController;

namespace PrileRex.VDA.Horizon
{
    internal class VMwareVirtualChannelInfo : IVMwareHorizonClientChannelDef
    {
        public string name { get; }
        public uint options { get; }

        public VMwareVirtualChannelInfo(string name, uint options)
        {
            this.name = name;
            this.options = options;
        }
    }
}
