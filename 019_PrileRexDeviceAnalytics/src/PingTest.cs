using System;
using System.Net.NetworkInformation;
using System.Threading;
using PrileRex.Management.DataObjects;

namespace PrileRex.Device.Analytics
{
	/// <summary>
	/// Sends PingCount echo requests one after another, Delay ms apart. Only successful replies
	/// count toward the average.
	/// </summary>
	internal class PingTest
	{
		private ManualResetEvent _manualResetEvent;
		public string Host { get; set; } = "www.internet.net";
		public string IpAddress { get; private set; }
		public string PingLabel { get; set; } = string.Empty;
		public int PingCount { get; set; } = 5;
		public int Delay { get; set; } = 1000;
		public double AvgResponse { get; private set; }
		public int MinResponse { get; private set; }
		public int MaxResponse { get; private set; }
		public int PacketLoss { get; private set; }
		public int ThresholdMs { get; set; }
		public int ThresholdCount { get; set; }

		public PingTest(ManualResetEvent manualResetEvent)
		{
			_manualResetEvent = manualResetEvent;
		}
		public void Start()
		{
			var ping = new System.Net.NetworkInformation.Ping();
			var responseSum = 0L;
			var pLoss = 0;
			var pSuccess = 0;
			for (var i = 1; i <= this.PingCount; i++)
			{
				try
				{
					// A non-success status counts as a lost packet. An exception ends the test and
					// counts every packet not yet answered as lost.
					var reply = ping.Send(this.Host);
					if (reply.Status == IPStatus.Success)
					{
						IpAddress = reply.Address.ToString();
						pSuccess++;
						responseSum = responseSum + reply.RoundtripTime;
					}
					else
					{
						pLoss++;
					}
				}
				catch (Exception ex)
				{
					DeviceAnalyticsService.Log(LogCat.Ping,ex.Message ?? "", DALogLevel.Critical);
					pLoss = this.PingCount - pSuccess;
					break;
				}

				// Waits between pings. If the stop event is signalled, the test ends without
				// setting any results.
				bool wake = _manualResetEvent.WaitOne(Delay);
				if (wake)
					return;

			}
			// Rounded to whole milliseconds, e.g. replies of 20, 21, 22 and 25 ms average to 22.
			// With no reply at all the average is -1.
			AvgResponse = pSuccess > 0 ? Math.Round((double)responseSum / pSuccess) : -1;
			PacketLoss = pLoss;
		}
	}
}
