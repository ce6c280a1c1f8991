/*
 * Plain record of a service's name, display name, state, start time, shared-process flag and
 * process id, with a field-by-field comparison between two records.
 */
using PrileRex.Core.ExtensionMethods;
using System;
using static PrileRex.ExecutionProtection.Internal.ServicesManager;
using System.ComponentModel;
using System.ServiceProcess;

namespace PrileRex.ExecutionProtection.SEP
{
    /// <summary>
    /// Service information class
    /// </summary>
    public sealed class ServiceInformation
    {
        #region Properties

        public string Name { get; set; } = string.Empty;

        public string DisplayName { get; set; } = string.Empty;

        public ServiceControllerStatus State { get; set; } = ServiceControllerStatus.Stopped;

        public DateTime StartTime { get; set; } = DateTime.MinValue;

        #endregion

        public ServiceInformation()
        {

        }

        public bool IsShared { get; set; }

        public uint ProcessId { get; set; }

        /// <summary>
        /// Matches on name, shared flag, state, process id and start time. DisplayName is not
        /// compared, so a change to the display text alone is not a difference, and a null item
        /// throws.
        /// </summary>
        public bool Compare(ServiceInformation item)
        {
            return ((Name == item.Name) && (IsShared == item.IsShared) && (State == item.State) && (ProcessId == item.ProcessId) && (StartTime.Equals(item.StartTime)));
        }
    }
}
