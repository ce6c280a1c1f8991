/*
 * Contract for a local store that takes timestamped AI metric and ping results, with Start and
 * Stop controlling its lifetime.
 */
using System;
using System.Collections.Generic;
using System.Threading.Tasks;

namespace PrileRex.Device.Analytics
{   
    internal interface ILocalStorage
    {
        Task AddPerfResults(List<AiMetric> metrics, DateTimeOffset dto);
        Task AddPingResults(List<PingTaskResults> results, DateTimeOffset dto);
        void Start();
        void Stop();
    }
}
