/*
 * Carries one channel's name and options, fixed at construction, for
 * RegisterVirtualChannelConsumer2 to read through IHorizonClientChannelDef.
 */
using HorizonClientController;

namespace PrileRex.VDA.Horizon
{
    internal class OmnissaVirtualChannelInfo : IHorizonClientChannelDef
    {
        public string name { get; }

        public uint options { get; }

        public OmnissaVirtualChannelInfo(string name, uint options)
        {
            this.name = name;
            this.options = options;
        }
    }
}
