// Namespaces of PrileRex.Core that other parts import (using / Imports) without calling any
// type of theirs that the tree lacks. A namespace exists in an assembly only through a type in
// it, so each holds one internal marker and nothing else.

namespace PrileRex.Core.Collections { internal static class NamespaceMarker { } }          // 007 NotificationsManager, NotificationInformationCollection
namespace PrileRex.Core.Common { internal static class NamespaceMarker { } }               // 004 AccessPolicies
namespace PrileRex.Core.DataTypes { internal static class NamespaceMarker { } }            // 004 PrivacySettings
namespace PrileRex.Core.Interprocess { internal static class NamespaceMarker { } }         // 004 ProxyServerSettings
namespace PrileRex.Core.Management { internal static class NamespaceMarker { } }           // 004 GraphPreviewWindow
namespace PrileRex.Core.Utilities { internal static class NamespaceMarker { } }            // 004 ApplicationExecutionPreventionOffline
namespace PrileRex.Core.Windows { internal static class NamespaceMarker { } }              // 004, 011, 018 Licensing
namespace PrileRex.Core.Windows.Data { internal static class NamespaceMarker { } }         // 004 GraphPreviewWindow
namespace PrileRex.Core.Windows.Processes { internal static class NamespaceMarker { } }    // 004 ServiceExecutionPreventionRuleEditor
namespace PrileRex.Core.Windows.Extensions { internal static class NamespaceMarker { } }   // 011 frmWindow
namespace PrileRex.Core.Extensions { internal static class NamespaceMarker { } }           // 011 frmWindow
namespace PrileRex.Core.Instrumentation { internal static class NamespaceMarker { } }      // 011 frmWindow
namespace PrileRex.Core.DataModel.Xml { internal static class NamespaceMarker { } }        // 011 CaptureLogs
namespace PrileRex.Core.ExtensionMethods { internal static class NamespaceMarker { } }     // 014 AesEncryption, 021 ServiceInformation
namespace PrileRex.Core.Licensing { internal static class NamespaceMarker { } }            // 018 Licensing
