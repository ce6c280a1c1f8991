using System;
using System.Collections.Generic;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Common.WindowsUpdate.ClientResponse
{
    /// <summary>The machine service's Windows Update state, as JSON in IPCData.s1 (GetCurrentPatchData / GetPatchingData).</summary>
    public class PatchingDataThinKiosk
    {
        public bool CheckingForUpdates { get; set; }
        public bool InstallingUpdates { get; set; }
        public DateTime LastUpdateCheck { get; set; }
        public DateTime LastUpdateCheckStarted { get; set; }
        public bool DisplayRestartRequired { get; set; }
        public bool DisplayInstallRequired { get; set; }
        public bool DisplayNotification { get; set; }
        public bool DisplayNeverPerformedCheck { get; set; }
        public bool DisplayFailedCheck { get; set; }
        public bool CanDeferRestart { get; set; }
        public bool CanDeferInstall { get; set; }
        public ContinueAction ContinueAction { get; set; }
        public List<WindowsPatch> PatchesAvailable { get; set; }
        public List<string> PatchesMissing { get; set; }
    }
}
