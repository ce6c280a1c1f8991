// Namespaces that 019's files import (StandardMetricsService, StartupUpService, SoftwareInventory)
// and use nothing from; each needs one declaration to exist.
namespace PrileRex.Device.Hardware { internal static class NamespaceDoc { } }
namespace PrileRex.Device.Interface.Client { internal static class NamespaceDoc { } }
namespace PrileRex.Management.Interface.Client.AppInsights { internal static class NamespaceDoc { } }
