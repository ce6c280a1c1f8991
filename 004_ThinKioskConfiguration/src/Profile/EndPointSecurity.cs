using System.Collections.Generic;
using PrileRex.ExecutionProtection.AEP.Configuration;
using PrileRex.ExecutionProtection.AMP.Configuration;
using PrileRex.ExecutionProtection.DEP.Configuration;
using PrileRex.ExecutionProtection.PES.Configuration;
using PrileRex.ExecutionProtection.SEP.Configuration;

namespace ThinKiosk.Configuration.Profile
{
    public class EndPointSecurityConfig
    {
        public AEP AEP { get; set; } = new AEP();
        public AEP AEPOffline { get; set; } = new AEP();
        public AMP AMP { get; set; } = new AMP();
        public DEP DEP { get; set; } = new DEP();
        public PES PES { get; set; } = new PES();
        public SEP SEP { get; set; } = new SEP { MessageText = new List<string>() };
        public DualPersonaConfig DualPersona { get; set; } = new DualPersonaConfig();
        public WriteFilterConfig WriteFilter { get; set; } = new WriteFilterConfig();
        public TempStorageConfig TempStorage { get; set; } = new TempStorageConfig();
        public WiFiAdapterConfig WiFiAdapter { get; set; } = new WiFiAdapterConfig();
        public VMDetectionConfig VMDetection { get; set; } = new VMDetectionConfig();
        public USBConfig USB { get; set; } = new USBConfig();
    }
}
