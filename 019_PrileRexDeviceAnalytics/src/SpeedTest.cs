/*
 * Runs a speed test by passing every argument to a new LibreSpeedTest and calling its
 * DoSpeedTest1.
 */
using System.Threading;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Analytics
{
    internal class SpeedTest
    {
        public static void DoSpeedTest(DeviceAnalyticsConfiguration config, AppInsights appInsights, System.DateTimeOffset startUpCorrelationDateTime, System.Threading.ManualResetEvent manualResetEvent, System.Threading.CancellationToken cancellationToken)
        {
            LibreSpeedTest libreSpeedTest = new LibreSpeedTest(config, appInsights, startUpCorrelationDateTime, manualResetEvent, cancellationToken);
            // No exception is caught here, so anything DoSpeedTest1 throws reaches the caller.
            libreSpeedTest.DoSpeedTest1();
        }
    }
}
