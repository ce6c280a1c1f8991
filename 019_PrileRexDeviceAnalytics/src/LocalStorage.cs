/*
 * Keeps a local SQLite cache of ping and performance samples in a file under the user's local
 * application data folder. Start creates the tables, or rebuilds them when the stored schema
 * version differs from CurrentSchemaVer, and then starts a repeating maintenance timer whose ticks
 * delete rows older than the age-out window. AddPingResults and AddPerfResults append one row per
 * item, stamped with the batch time in Unix milliseconds, and do nothing until Start has run. Both
 * writers and the pruning tick share the _isBusy flag and give up with a logged error after
 * waiting about 25 ms for it.
 */
using System;
using System.Data.SQLite;
using System.Collections.Generic;
using System.IO;
using System.Timers;
using PrileRex.Management.DataObjects;
using System.Threading.Tasks;
using System.Threading;
using System.Data.Common;

namespace PrileRex.Device.Analytics
{
	internal class LocalStorage : IService, ILocalStorage
	{
		private DeviceAnalyticsConfiguration _config;
		private AppInsights _ai;
		private string _sqlconn_string;
		private bool _emptyOnStartup;
		private string _localFileName;
		private int _maintIntervalSec;
		private int _ageOutSeconds;
		/// <summary>
		/// Gates both Add methods: a batch that arrives before Start or after Stop is dropped
		/// before anything is logged.
		/// </summary>
		private bool _started = false;
		public string ServiceName { get; } = "LocalStorage";

		/// <summary>
		/// InitializeDb writes this into tsSettings, and each Start compares it with the stored
		/// value; raising it makes the next Start drop and recreate every table, losing cached
		/// rows.
		/// </summary>
		private readonly int CurrentSchemaVer = 3;

		private System.Timers.Timer Timer = new System.Timers.Timer();

		/// <summary>
		/// A plain flag shared by AddPingResults, AddPerfResults and the pruning tick; each caller
		/// sleeps 1 ms per check and throws once more than _isBusyTimeoutMs checks have passed, so
		/// it waits about 26 ms at most. _isBusyCounter totals those sleeps across all calls and is
		/// logged after each maintenance pass.
		/// </summary>
		private bool _isBusy = false;
		private int _isBusyCounter = 0;
		private int _isBusyTimeoutMs = 25;

		public LocalStorage(DeviceAnalyticsConfiguration config, AppInsights appInsights)
		{
			_config = config;
			_ai = appInsights;
			_maintIntervalSec = _config.LocalDataConfig.MaintIntervalSec;
			_ageOutSeconds = _config.LocalDataConfig.AgeOutSeconds;
			_emptyOnStartup = _config.LocalDataConfig.EmptyOnStartup;
			_localFileName = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "ts.device.analytics.db");
			_sqlconn_string = "Data Source=" + _localFileName + ";Version=3;New=True;Compress=True;";

			// Converts seconds to milliseconds, e.g. MaintIntervalSec 300 gives a prune pass every
			// 300000 ms, repeating because AutoReset keeps its default of true.
			Timer.Interval = _maintIntervalSec * 1000;
			Timer.Elapsed += OnTimer_Elapsed;
		}

		public void Start()
		{
			if (File.Exists(_localFileName))
			{
				DeviceAnalyticsService.Log(LogCat.Storage, "LocalDB already exists -> " + _localFileName + ", Validating...", DALogLevel.Information);
				try
				{
					// An existing file is kept unless EmptyOnStartup is set; the schema check
					// below still runs, and after a successful rebuild it reads back
					// CurrentSchemaVer, so no second rebuild follows.
					if (_emptyOnStartup)
					{
						DeviceAnalyticsService.Log(LogCat.Storage, "Requested Empty on Startup - ReInit DB", DALogLevel.Information);
						if (!InitializeDb())
						{
							DeviceAnalyticsService.Log(LogCat.Storage, "Stor | initDbErr", DALogLevel.Critical);
						}
					}

					// GetExistingDBSchemaVer returns 0 when the read fails, e.g. because
					// tsSettings is missing, so an unreadable file or one stamped with version 2
					// is rebuilt too.
					if (GetExistingDBSchemaVer() != CurrentSchemaVer)
					{
						DeviceAnalyticsService.Log(LogCat.Storage, $"Current schema ver {CurrentSchemaVer} doesn't match existing db, re-init", DALogLevel.Warning);
						if (!InitializeDb())
						{
							DeviceAnalyticsService.Log(LogCat.Storage, "initDbErr", DALogLevel.Critical);
						}
					}
				}
				catch (Exception ex)
				{
					DeviceAnalyticsService.Log(LogCat.Storage, "validateOrInit " + ex.Message, DALogLevel.Critical);
				}
			}
			else
			{
				try
				{
					if (!InitializeDb())
					{
						DeviceAnalyticsService.Log(LogCat.Storage, "Initializing Local Storage Resource returned ERROR", DALogLevel.Critical);
					}
				}
				catch (Exception ex)
				{
					DeviceAnalyticsService.Log(LogCat.Storage, "initdb " + ex.Message, DALogLevel.Critical);
				}
			}
			// Runs even when initialisation failed; each pruning tick then logs its SQL error.
			Timer.Start();
			_started = true;
		}

		public void Stop()
		{
			_started = false;
			Timer.Stop();
		}


		public async Task AddPingResults(List<PingTaskResults> results, DateTimeOffset dto)
		{
			if (!_started)
				return;

			DeviceAnalyticsService.Log(LogCat.Storage, $"Adding {results.Count} Ping results to local storage", DALogLevel.Information);
			try
			{
				// Every row in the batch gets dto in Unix milliseconds, the same unit as the
				// pruning cutoff. A busy-wait timeout or SQL error is logged and ends the batch;
				// rows inserted before it stay, because no transaction wraps the loop.
				var busyWaitedMs = 0;
				while (_isBusy)
				{
					if (busyWaitedMs > _isBusyTimeoutMs)
						throw new Exception("Busy Wait Exceeded");

					_isBusyCounter++;
					busyWaitedMs++;
					Thread.Sleep(1);
				}
				_isBusy = true;

				using (var conn = new SQLiteConnection(_sqlconn_string))
				{
				conn.Open();
				using (SQLiteCommand scmd = conn.CreateCommand())
				{

				var sql = @"
					INSERT INTO tsPingData (Timestamp, HostName, HostNameLabel, PingAvg, PingLoss)
					VALUES (@Timestamp, @HostName, @HostNameLabel, @PingAvg, @PingLoss)
					";
				foreach (var results_ptr in results)
				{
					scmd.CommandText = sql;
					scmd.Parameters.AddWithValue("@Timestamp", dto.ToUnixTimeMilliseconds());
					scmd.Parameters.AddWithValue("@HostName", results_ptr.host);
					scmd.Parameters.AddWithValue("@HostNameLabel", results_ptr.Label);
					scmd.Parameters.AddWithValue("@PingAvg", results_ptr.avgMs);
					scmd.Parameters.AddWithValue("@PingLoss", results_ptr.pktLoss);
					await scmd.ExecuteNonQueryAsync();
				}
				}
				}
			}
			catch (Exception ex)
			{
				DeviceAnalyticsService.Log(LogCat.Storage, "sql_err: " + ex.Message, DALogLevel.Critical);
			}
			_isBusy = false;
		}


		/// <summary>
		/// Only each metric's Name and Sum are stored, and the timestamp comes from dto, not from
		/// the metric's own TimeStamp.
		/// </summary>
		public async Task AddPerfResults(List<AiMetric> metrics, DateTimeOffset dto)
		{
			if (!_started)
				return;

			DeviceAnalyticsService.Log(LogCat.Storage, $"Adding {metrics.Count} Perf metric results to local storage", DALogLevel.Information);
			try
			{
				var busyWaitedMs = 0;
				while (_isBusy)
				{
					if (busyWaitedMs > _isBusyTimeoutMs)
						throw new Exception("Busy Wait Exceeded");

					_isBusyCounter++;
					busyWaitedMs++;
					Thread.Sleep(1);					
				}
				_isBusy = true;
				using (var conn = new SQLiteConnection(_sqlconn_string))
				{
				conn.Open();
				using (SQLiteCommand scmd = conn.CreateCommand())
				{

				var sql = @"
							INSERT INTO tsPerfData (Timestamp, measurement, value)
							VALUES (@Timestamp, @measurement, @value)
							";
				foreach (var item in metrics)
				{
					scmd.CommandText = sql;
					scmd.Parameters.AddWithValue("@Timestamp", dto.ToUnixTimeMilliseconds());
					scmd.Parameters.AddWithValue("@measurement", item.Name);
					scmd.Parameters.AddWithValue("@value", item.Sum);
					await scmd.ExecuteNonQueryAsync();
				}
				}
				}
			}
			catch (Exception ex)
			{
				DeviceAnalyticsService.Log(LogCat.Storage, "sql_err: " + ex.Message, DALogLevel.Critical);
			}
			_isBusy = false;
		}


		/// <summary>
		/// Runs on a thread-pool thread at each tick. The cutoff is now minus AgeOutSeconds in Unix
		/// ms, e.g. AgeOutSeconds 86400 deletes rows stamped more than a day ago from both data
		/// tables, helped by the Timestamp indexes that InitializeDb creates.
		/// </summary>
		private void OnTimer_Elapsed(object sender, ElapsedEventArgs e)
		{
			try
			{
				var busyWaitedMs = 0;
				while (_isBusy)
				{
					if (busyWaitedMs > _isBusyTimeoutMs)
						throw new Exception("Busy Wait Exceeded");

					_isBusyCounter++;
					busyWaitedMs++;
					Thread.Sleep(1);
				}
				_isBusy = true;

				var conn = new SQLiteConnection(_sqlconn_string);
				conn.Open();
				SQLiteCommand scmd = conn.CreateCommand();

				var startupDT = DateTimeOffset.UtcNow.AddSeconds(-_ageOutSeconds);
				var unixTimestamp = startupDT.ToUnixTimeMilliseconds();
				DeviceAnalyticsService.Log(LogCat.Storage, $"Prune records with unixTs less than {unixTimestamp} ({startupDT})", DALogLevel.Debug);

				string qry = "DELETE FROM tsPingData WHERE Timestamp < @unixtimestamp";
				scmd.CommandText = qry;
				scmd.Parameters.AddWithValue("@unixtimestamp", unixTimestamp);
				// Blocking on each delete finishes the ping table before the perf table and both
				// before _isBusy is released.
				scmd.ExecuteNonQueryAsync().Wait();

				qry = "DELETE FROM tsPerfData WHERE Timestamp < @unixtimestamp";
				scmd.CommandText = qry;
				scmd.Parameters.AddWithValue("@unixtimestamp", unixTimestamp);
				scmd.ExecuteNonQueryAsync().Wait();

			}
			catch (Exception ex)
			{
				DeviceAnalyticsService.Log(LogCat.Storage, "dbtrim: " + ex.Message, DALogLevel.Error);
			}
			_isBusy = false;

			DeviceAnalyticsService.Log(LogCat.Storage, $"Maintenance complete. totalBusyCount:{_isBusyCounter}", DALogLevel.Information);
		}


		/// <summary>
		/// ExecuteScalar gives null when tsSettings has no row, and Convert.ToInt32 turns that into
		/// 0; errors also return 0, a value that never equals CurrentSchemaVer and so leads Start
		/// to rebuild.
		/// </summary>
		private int GetExistingDBSchemaVer()
		{
			try
			{
				var conn = new SQLiteConnection(_sqlconn_string);
				conn.Open();
				DbCommand scmd = conn.CreateCommand();

				string qry = @"
					SELECT tsdb_Schema_Version
					FROM tsSettings
					LIMIT 1";

				scmd.CommandText = qry;
				return Convert.ToInt32(scmd.ExecuteScalar());
			}
			catch (Exception ex)
			{
				DeviceAnalyticsService.Log(LogCat.Storage, "InitDB: GetSchemaVer " + ex.Message, DALogLevel.Critical);
				return 0;
			}
		}


		/// <summary>
		/// Drops all three tables, recreates them with AUTOINCREMENT ids and Timestamp indexes,
		/// then writes the template name and CurrentSchemaVer. Returns false after logging on any
		/// error; tables dropped before the failing step stay dropped.
		/// </summary>
		private bool InitializeDb()
		{
			DeviceAnalyticsService.Log(LogCat.Storage, "InitDB: Initializing Tables in " + _localFileName, DALogLevel.Information);

			try
			{
				string CreateDbMeta = @"
					CREATE TABLE ""tsSettings""(
					""tsdb_Template_Name""    TEXT,
					""tsdb_Schema_Version"" INTEGER
					)";

				string CreatePingTable = @"
					CREATE TABLE ""tsPingData"" (
					""id""              INTEGER NOT NULL UNIQUE,
					""Timestamp""       INTEGER NOT NULL,
					""HostName""        TEXT,
					""HostNameLabel""   TEXT,
					""PingAvg""         INTEGER,
					""PingLoss""        INTEGER,
					PRIMARY KEY(""id"" AUTOINCREMENT)
					)";

				string CreatePerfTable = @"
					CREATE TABLE ""tsPerfData"" (
					""id""              INTEGER NOT NULL UNIQUE,
					""Timestamp""       INTEGER NOT NULL,
					""measurement""     TEXT,
					""value""           INTEGER,
					PRIMARY KEY(""id"" AUTOINCREMENT)
					)";

				DeviceAnalyticsService.Log(LogCat.Storage, "initDB: Creating Tables", DALogLevel.Information);
				var conn = new SQLiteConnection(_sqlconn_string);
				conn.Open();
				SQLiteCommand scmd = conn.CreateCommand();

				//reset db
				scmd.CommandText = "DROP TABLE if exists tsSettings";
				scmd.ExecuteNonQuery();
				scmd.CommandText = "DROP TABLE if exists tsPingData";
				scmd.ExecuteNonQuery();
				scmd.CommandText = "DROP TABLE if exists tsPerfData";
				scmd.ExecuteNonQuery();

				scmd.CommandText = CreateDbMeta;
				scmd.ExecuteNonQuery();

				scmd.CommandText = CreatePingTable;
				scmd.ExecuteNonQuery();

				scmd.CommandText = CreatePerfTable;
				scmd.ExecuteNonQuery();

				scmd.CommandText = "CREATE INDEX \"tsPingDataDateTime\" ON \"tsPingData\" (\"Timestamp\")";
				scmd.ExecuteNonQuery();

				scmd.CommandText = "CREATE INDEX \"tsPerfDataDateTime\" ON \"tsPerfData\" (\"Timestamp\")";
				scmd.ExecuteNonQuery();

				scmd.CommandText = @"INSERT INTO tsSettings (""tsdb_Template_Name"", ""tsdb_Schema_Version"") 
										Values (""TkSrw Local Analytics Cache DB"", @tsdb_Schema_Version);";


				scmd.Parameters.AddWithValue("@tsdb_Schema_Version", CurrentSchemaVer);

				scmd.ExecuteNonQuery();

				return true;
			}
			catch (Exception ex)
			{
				DeviceAnalyticsService.Log(LogCat.Storage, "initdb: " + ex.Message, DALogLevel.Critical);
				return false;
			}
		}
	}
}
