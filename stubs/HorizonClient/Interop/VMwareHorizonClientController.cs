// Stand-in for the older generation of the desktop-virtualisation client's type library: the types
// that 025's embedded copies lack. Compiles into 025's assembly (see HorizonClientController.cs).
// Only the newer client is installed here, so the older client's object can't be created.
using System;

namespace VMwareHorizonClientController
{
    public enum VmwHorizonClientAuthType
    {
    }

    public enum VmwHorizonLaunchItemType
    {
    }

    public enum VmwHorizonClientSeamlessWindowType
    {
    }

    public interface IVMwareHorizonClient3
    {
    }

    public interface IVMwareHorizonClientEvents2 : IVMwareHorizonClientEvents
    {
    }

    public interface IVMwareHorizonClientVChanEvents
    {
        void InitEventProc(uint serverId, string sessionToken, uint rc);
        void ConnectEventProc(uint serverId, string sessionToken, uint eventType, Array eventData);
        void ReadEventProc(uint serverId, string sessionToken, uint channelHandle, uint eventType, Array eventData, uint totalLength, uint dataFlags);
    }

    public class VMwareHorizonClient : IVMwareHorizonClient4
    {
        public VMwareHorizonClient()
        {
            throw new NotSupportedException("The older client is not installed");
        }

        public void Unadvise() => throw new NotSupportedException();
        public void Advise2(object events, VmwHorizonClientAdviseFlags flags) => throw new NotSupportedException();
        public void RegisterVirtualChannelConsumer2(Array channels, object eventsObject, out object api) => throw new NotSupportedException();
    }
}
