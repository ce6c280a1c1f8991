/*
 * Common lifecycle contract: a named service that can be started and stopped.
 */
namespace PrileRex.Device.Analytics
{
    internal interface IService
    {
        string ServiceName { get; }

        void Start();

        void Stop();
    }   
}
