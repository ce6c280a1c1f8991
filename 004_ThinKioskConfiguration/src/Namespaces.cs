// Namespaces that the editor's files import but that hold none of the types they use
// (those types are in ThinKiosk.Configuration.Profile, PrileRex.ExecutionProtection.* and PrileRex.Core).
namespace ThinKiosk.Configuration.Core { }
namespace ThinKiosk.Configuration.Misc { }
namespace ThinKiosk.Configuration.Procedure { }
namespace ThinKiosk.Configuration.Web { }
namespace PrileRex.ExecutionProtection.Configuration.EndPointProtection { }
namespace PrileRex.Management.Common.MessageFormats.Things { }
