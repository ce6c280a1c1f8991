/*
 * Describes one Windows service for SEP rule evaluation. The constructor resolves the service's
 * image path from the registry and loads that file through the base file data source, reading its
 * certificates only when asked. It then records the lowercased names, the raw command line, the
 * logon account and whether the service shares its process. Reset clears these service fields
 * after the base fields.
 */
using PrileRex.ExecutionProtection.Common;
using System.ComponentModel;
using PrileRex.Core.ComponentModel;
using PrileRex.ExecutionProtection.Internal;
using System;
using PrileRex.ExecutionProtection.SEP.Configuration;
using Newtonsoft.Json;

namespace PrileRex.ExecutionProtection.SEP
{
    /// <summary>
    /// SEP data source for SEP graphs
    /// </summary>
    [ThreadModel]
    public sealed class SEPDataSource : FileDataSource
    {
        #region Constructors

        /// <summary>
        /// Load runs before any service field is set, and a null Name or DisplayName throws on
        /// Trim. The image path and the command line come from the same registry call with flags
        /// true, true versus false, false.
        /// </summary>
        public SEPDataSource(ServiceInformation service, bool loadCertificates)
        {
            // Initialise base
            string imagePath = ServicesRegistry.GetServiceImagePath(service.Name, true, true);

            // Load the data with the provided settings
            Load(imagePath, loadCertificates);

            // Lowercase service name and display name .. always
            ServiceName = service.Name.Trim().ToLower();
            DisplayName = service.DisplayName.Trim().ToLower();

            // get servicecommand line
            CommandLine = ServicesRegistry.GetServiceImagePath(service.Name, false, false);
            LogonUser = ServicesRegistry.GetServiceLogonUser(service.Name);
            SharedService = service.IsShared;
        }

        #endregion
        #region Properties

        public string ServiceName { get; private set; } = string.Empty;

        public string DisplayName { get; private set; } = string.Empty;

        public string CommandLine { get; private set; } = string.Empty;

        public string LogonUser { get; private set; } = string.Empty;

        public bool SharedService { get; private set; }
        #endregion
        #region Methods

        /// <summary>
        /// The base state is cleared first, then every service field goes back to empty or false.
        /// </summary>
        protected override void Reset()
        {
            base.Reset();

            ServiceName = string.Empty;
            DisplayName = string.Empty;
            CommandLine = string.Empty;
            LogonUser = string.Empty;
            SharedService = false;
        }

        #endregion
    }
}
