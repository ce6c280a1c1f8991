using System;
using System.IO;
using System.Threading;
using Newtonsoft.Json;
using PrileRex.Core.Products;
using PrileRex.Management.Interface;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Tests.MachineService
{
    /// <summary>
    /// The machine service the kiosk programs talk to, run in this process on a pipe of the test's
    /// own, serving a profile and an account list that the test writes into a folder of its own.
    /// </summary>
    internal static class ServiceHost
    {
        public static string Start(TKProfile profile, string accountsJson, string pipe = null)
        {
            var folder = Path.Combine(Path.GetTempPath(), "ms-" + Guid.NewGuid().ToString("N"));
            Directory.CreateDirectory(folder);
            File.WriteAllText(Path.Combine(folder, "LocalProfile.json"), JsonConvert.SerializeObject(new DeviceProfile { ProfileName = "test", ProductType = ProductType.ThinKiosk, ProfileData = TKProfile.Export(profile) }));
            File.WriteAllText(Path.Combine(folder, "MachineService.Accounts.json"), accountsJson);
            global::MachineService.Program.Folder = folder;
            pipe = pipe ?? "ms-test-" + Guid.NewGuid().ToString("N");
            new Thread(() => global::MachineService.Program.Serve(pipe)) { IsBackground = true }.Start();
            Thread.Sleep(300);
            return pipe;
        }
    }
}
