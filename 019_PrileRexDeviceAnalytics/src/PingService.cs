/*
 * Pings a configured list of hosts on a timer and turns each round into response-time and
 * packet-loss metrics for AppInsights and rows for LocalStorage. Start runs one round at once, and
 * the timer then repeats a round every half of IntervalSec; AppInsights gets every other round,
 * while local storage gets each one. Two minutes after Start, a one-shot timer looks up the first
 * public hop toward a route target and appends it as an extra target, retrying with growing delays
 * on failure. Each round pings all targets in parallel.
 */
using System;
using System.Threading;
using System.Threading.Tasks;
using System.Timers;
using System.Collections.Generic;
using PrileRex.Management.DataObjects;
using System.Net;

namespace PrileRex.Device.Analytics
{
	internal class PingService : IService
	{
		private DeviceAnalyticsConfiguration _config;
		private AppInsights _ai;
		private LocalStorage _ls;
		public string ServiceName { get; } = "PingService";

		private readonly System.Timers.Timer timer;
		private ManualResetEvent _serviceStoppingEvent;
		private System.Timers.Timer _timerStartupDelay;
		private int _firstHopRetryCount = 0;
		private bool _bitSendAi = true;
		public List<PingTarget> PingTargets { get; private set; }

		public event EventHandler On_PingTargetsUpdated;

		public PingService(DeviceAnalyticsConfiguration config, AppInsights appInsights, LocalStorage ls, ManualResetEvent manualResetEvent)
		{
			_config = config;
			_ai = appInsights;
			_ls = ls;
			_serviceStoppingEvent = manualResetEvent;

			this.PingTargets = _config.PingService.PingTarget;

			timer = new System.Timers.Timer();
			// Half of IntervalSec, e.g. 60 s gives a 30000 ms tick; since _bitSendAi flips each
			// round, AppInsights still sees one round per 60 s.
			timer.Interval = (_config.PingService.IntervalSec * 1000) / 2;
			timer.AutoReset = true;
			timer.Elapsed += On_TimerElapsed;


			_timerStartupDelay = new System.Timers.Timer();
			_timerStartupDelay.AutoReset = false;
			_timerStartupDelay.Elapsed += On_TimerStartupDelayElapsed;
		}

		private void On_TimerStartupDelayElapsed(object sender, ElapsedEventArgs e)
		{
			DeviceAnalyticsService.Log(LogCat.Ping, "**** Ping Delayed Config Timer Expired", DALogLevel.Debug);
			UpdateLocalIspTarget();
		}
		private void On_PingListUpdated(object sender, System.EventArgs e)
		{
			DeviceAnalyticsService.Log(LogCat.Ping, $"On_PingListUpdated, Items:{PingTargets.Count}", DALogLevel.Debug);
		}


		public void Start()
		{
			DeviceAnalyticsService.Log(LogCat.Ping, "START Requested", DALogLevel.Debug);

			DeviceAnalyticsService.Log(LogCat.Ping, $"###  Setting up Ping Service for {PingTargets.Count} targets", DALogLevel.Information);
			foreach (var pt in PingTargets)
			{
				DeviceAnalyticsService.Log(LogCat.Ping, pt.Host + " as " + pt.Label, DALogLevel.Debug);
			}

			DeviceAnalyticsService.Log(LogCat.Ping, "starting timers", DALogLevel.Debug);
			// The first round starts at once instead of after a full tick; it is not awaited, so
			// Start returns while the pings run.
			RunAllPingTasks();
			timer.Start();

			//create a 2 min delay time used to get the first hop to internet for continuous local isp monitoring
			_timerStartupDelay.Interval = 120000; //2min
			_timerStartupDelay.Start();
		}

		private void UpdateLocalIspTarget()
		{
			if (_config.PingService.LocalISP.Enabled)
			{
				DeviceAnalyticsService.Log(LogCat.Ping, "Including FirstHop Ping Target", DALogLevel.Warning);
				try
				{
					var localIsp = new PingTarget();
					// Takes the first public address on the path toward a public resolver (or the
					// configured RouteTarget) as the local provider's hop.
					var firsthop = Network.NetUtil.GetFirstPublicIP4(_config.PingService.LocalISP.RouteTarget ?? "8.8.8.8");
					// On a lookup that gives no parseable IP, the one-shot timer restarts 15 s
					// later each time: 120 s, 135 s, 150 s and so on. Retries go on while
					// _firstHopRetryCount is at most 10, so after eleven retries the twelfth
					// failure logs a critical message and no local hop is added.
					if (!IPAddress.TryParse(firsthop, out IPAddress _))
					{
						_timerStartupDelay.Stop();
						DeviceAnalyticsService.Log(LogCat.Ping, "GetFirstPublicIP results not valid: " + firsthop, DALogLevel.Error);

						if (_firstHopRetryCount > 10)
						{
							DeviceAnalyticsService.Log(LogCat.Ping, $"LocalISP lookup retry exceeded, can't determine LocalISP address", DALogLevel.Critical);
							return;
						}
						else
						{
							DeviceAnalyticsService.Log(LogCat.Ping, $"LocalISP lookup error, will try again. at attempt# {_firstHopRetryCount}", DALogLevel.Error);

							//increment timer by additional 15secs per Knock Count
							_timerStartupDelay.Interval += (15000);
							_timerStartupDelay.Start();
							_firstHopRetryCount++;
							return;
						}

					}

					localIsp.Host = firsthop;
					localIsp.Label = _config.PingService.LocalISP.Label;
					localIsp.ThresholdMs = _config.PingService.LocalISP.ThresholdMs;
					localIsp.EnableUserNotification = _config.PingService.LocalISP.EnableUserNotification;
					// PingTargets is re-read from the configuration before the hop is appended;
					// later rounds pick it up because RunAllPingTasks walks PingTargets each time.
					PingTargets = _config.PingService.PingTarget;

					PingTargets.Add(localIsp);

					DeviceAnalyticsService.Log(LogCat.Ping, "Local ISP Discovery added " + localIsp.Label + " with IP " + localIsp.Host, DALogLevel.Information);
					On_PingTargetsUpdated?.Invoke(this, EventArgs.Empty);
				}
				catch (Exception ex)
				{
					DeviceAnalyticsService.Log(LogCat.Ping, "firsthop: " + ex.Message, DALogLevel.Critical);
				}
			}
		}

		private void On_TimerElapsed(object source, ElapsedEventArgs e)
		{
			DeviceAnalyticsService.Log(LogCat.Ping, "*** Timer Elapsed ***", DALogLevel.Debug);
			RunAllPingTasks();
		}

		/// <summary>
		/// dto is taken once before pinging, so both metrics of every host and all stored rows
		/// share one timestamp. results can hold fewer entries than targets, because a runner that
		/// throws adds nothing.
		/// </summary>
		public async Task RunAllPingTasks()
		{
			// A new list is used for each run. The parallel runners add to it under a lock.
			var results = new List<PingTaskResults>();
			DateTimeOffset dto = DateTimeOffset.UtcNow;

			var run_tasks = new List<Task>();
			foreach (var target in PingTargets)
			{
				run_tasks.Add(Task.Run(() => { TaskPingRunner(target, results); }));
			}
			await Task.WhenAll(run_tasks);
			DeviceAnalyticsService.Log(LogCat.Ping, "########  Ping Results ########", DALogLevel.Debug);
			foreach (var ping in results)
			{
				DeviceAnalyticsService.Log(LogCat.Ping, $"Host: {ping.host} => Avg: {ping.avgMs} -> PktLost: {ping.pktLoss}", DALogLevel.Debug);

				// PingTest reports -1 when no reply came; the clamp changes the shared result
				// object, so both the metric and the stored row show 0 ms.
				if (ping.avgMs < 0)
					ping.avgMs = 0;

				var pr = new AiMetric();
				pr.TimeStamp = dto;
				pr.Name = "ping_average_response_ms";
				pr.Sum = ping.avgMs;

				var props = new List<ContextItem>();
				props.Add(new ContextItem { Name = "url", Value = ping.host });
				if (!String.IsNullOrEmpty(ping.Label)) //only if user provided this value, no longer required
					props.Add(new ContextItem { Name = "label", Value = ping.Label });

				// Strictly greater: with ThresholdMs 100, an average of 100 ms raises no alert and
				// 101 ms does.
				if (ping.avgMs > ping.ThresholdMs)
				{
					DeviceAnalyticsService.Log(LogCat.Ping, $"######  rttAlert !!!!!! {ping.Label}:{ping.ThresholdMs}:{ping.avgMs}", DALogLevel.Information);
					props.Add(new ContextItem { Name = "rttAlert", Value = "1" });
				}

				pr.addContextItems = props;

				if (_bitSendAi)
					_ai.AddMetric(pr);

				float packetLossPercent = 0;
				if (ping.pktLoss > 0)
				{
					DeviceAnalyticsService.Log(LogCat.Ping, $"!!!!!! Packet Loss for {ping.Label} -> {ping.pktLoss}", DALogLevel.Information);
					// Lost packets as a share of the configured count, e.g. 2 lost of Count 5
					// gives 40; Convert.ToInt32 rounds, so 1 of 3 (33.33) is sent as 33.
					packetLossPercent = (((float)ping.pktLoss) / (float)_config.PingService.Count) * 100;
				}
				pr = new AiMetric();
				pr.Name = "ping_percent_packet_loss";
				pr.Sum = Convert.ToInt32(packetLossPercent);
				props = new List<ContextItem>();
				props.Add(new ContextItem { Name = "url", Value = ping.host });
				if (!String.IsNullOrEmpty(ping.Label)) //only if user provided this value, no longer required
					props.Add(new ContextItem { Name = "label", Value = ping.Label });

				props.Add(new ContextItem { Name = "count_lost", Value = ping.pktLoss.ToString() });
				pr.addContextItems = props;

				if (_bitSendAi)
					_ai.AddMetric(pr);

			}
			_bitSendAi = !_bitSendAi; //alternate every other run

			// Not awaited; LocalStorage drops the batch if it has not been started and logs its
			// own write errors.
			_ls.AddPingResults(results, dto);
		}

		/// <summary>
		/// Runs on a pool thread per target. PingTest.Start blocks for up to Count pings about 1000
		/// ms apart and returns early if the stopping event is set, leaving its average and loss at
		/// 0. Exceptions are logged, and the target is left out of the round.
		/// </summary>
		private void TaskPingRunner(PingTarget pt, List<PingTaskResults> taskResults)
		{
			var ptr = new PingTaskResults();
			try
			{
				DeviceAnalyticsService.Log(LogCat.Ping, $"RunPingTask for {pt.Host} as {pt.Label} - ms:{pt.ThresholdMs}", DALogLevel.Debug);
				PingTest pingTest = new PingTest(_serviceStoppingEvent)
				{
					Host = pt.Host,
					PingLabel = pt.Label,
					PingCount = _config.PingService.Count,
					ThresholdMs = pt.ThresholdMs,
				};
				pingTest.Start();
				DeviceAnalyticsService.Log(LogCat.Ping, $"avg: {pingTest.AvgResponse}, ip: {pingTest.IpAddress}, PktLoss: {pingTest.PacketLoss}", DALogLevel.Debug);
				ptr.pktLoss = pingTest.PacketLoss;
				ptr.avgMs = (long)pingTest.AvgResponse;
				ptr.host = pt.Host;
				ptr.Label = pt.Label;
				ptr.ThresholdMs = pt.ThresholdMs;
				lock (taskResults)
				{
					taskResults.Add(ptr);
				}
			}
			catch (Exception ex)
			{
				DeviceAnalyticsService.Log(LogCat.Ping, "tpr: " + ex.Message, DALogLevel.Critical);
			}
		}

		public void Stop()
		{
			DeviceAnalyticsService.Log(LogCat.Ping, "STOP Requested", DALogLevel.Debug);
			timer.Stop();
			_timerStartupDelay.Stop();
		}
	}

	/// <summary>
	/// Carries one host's outcome from TaskPingRunner to metric building and to
	/// LocalStorage.AddPingResults, where host, Label, avgMs and pktLoss become a tsPingData row.
	/// </summary>
	public class PingTaskResults
	{
		public PingTaskResults() { }
		public string host { get; set; }
		public string Label { get; set; }
		public long avgMs { get; set; }
		public int pktLoss { get; set; }
		public int ThresholdMs { get; set; }
		public int ThresholdCount { get; set; }
	}
}
