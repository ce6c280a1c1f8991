using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Threading;
using System.Threading.Tasks;
using Microsoft.Win32;
using PrileRex.Core.Security;
using PrileRex.Core.Threading;
using PrileRex.Core.Utils;
using PrileRex.Core.Utils.RegistryHandler;
using Xunit;

namespace ThinKiosk.Tests.Core
{
    // Registry helpers (001, 002, 005, 011), threading, file details,
    // WOW64 redirection, MSI products, LDAP up to the directory server.
    [Collection(CoreCollection.Name)]
    public class SystemTests
    {
        [Fact]
        public void RegistryHelpersRoundTripValues()
        {
            string key = @"Software\ThinKioskTests\" + Guid.NewGuid().ToString("N");
            try
            {
                Assert.True(SetValue.SetStringValue(false, key, "LastDomain", "CORP", false, true));
                Assert.True(SetValue.SetIntValue(false, key, "Popupheight", 480));
                Assert.Equal("CORP", GetValue.GetStringValue(false, key, "LastDomain", false));
                Assert.Equal(480, GetValue.GetIntValue(false, key, "Popupheight"));

                // A value that is not there throws; the callers fall back on that.
                Assert.Throws<KeyNotFoundException>(() => GetValue.GetIntValue(false, key, "Popupwidth"));
                Assert.Throws<KeyNotFoundException>(() => GetValue.GetStringValue(false, key + @"\missing", "Version", false));

                Assert.True(Delete.DeleteValue(false, key, "LastDomain", false));
                Assert.Throws<KeyNotFoundException>(() => GetValue.GetStringValue(false, key, "LastDomain", false));
                Assert.True(Delete.DeleteValue(false, key, "LastDomain", false)); // already gone
            }
            finally
            {
                Assert.True(Delete.DeleteKey(false, @"Software\ThinKioskTests", key.Substring(key.LastIndexOf('\\') + 1), false, true, true));
            }

            using (var gone = Registry.CurrentUser.OpenSubKey(key))
            {
                Assert.Null(gone);
            }
        }

        [Fact]
        public void ThreadPoolInvokerVisitsEveryItem()
        {
            int sum = 0;
            ThreadPoolInvoker.Invoke(Enumerable.Range(1, 100), item => Interlocked.Add(ref sum, item), 4);
            Assert.Equal(5050, sum);

            // A callback that throws on a worker thread ends the call with its exception once
            // every item has been visited.
            int visited = 0;
            var run = Task.Run(() => ThreadPoolInvoker.Invoke(Enumerable.Range(1, 10), item =>
            {
                Interlocked.Increment(ref visited);
                if (item == 5)
                {
                    throw new InvalidOperationException("item 5");
                }
            }, 4));
            Assert.True(((IAsyncResult)run).AsyncWaitHandle.WaitOne(60000));
            Assert.IsType<InvalidOperationException>(run.Exception?.InnerException);
            Assert.Equal(10, visited);
        }

        private sealed class Worker : ObservableThread
        {
            public readonly ManualResetEvent Running = new ManualResetEvent(false);
            public int Rounds;

            protected override void OnThreadRun(ThreadContext context)
            {
                base.OnThreadRun(context);
                do
                {
                    Interlocked.Increment(ref Rounds);
                    Running.Set();
                }
                while (!context.CancellationToken.WaitHandle.WaitOne(10));
            }
        }

        [Fact]
        public void ObservableThreadRunsUntilStopped()
        {
            using (var worker = new Worker())
            {
                int started = 0;
                worker.ThreadStarted += (sender, e) => Interlocked.Increment(ref started);
                int ended = 0;
                worker.ThreadEnded += (sender, e) => Interlocked.Increment(ref ended);

                worker.Start(true);
                Assert.True(worker.Running.WaitOne(60000));
                Assert.True(worker.IsRuning);

                worker.Stop(true);
                Assert.False(worker.IsRuning);
                Assert.True(worker.Rounds > 0);
                Assert.Equal(1, started);
                Assert.Equal(1, ended);
            }
        }

        [Fact]
        public void FileDetailsReadsTheFileAndReportsNoSignatureWithoutWintrust()
        {
            string file = Path.Combine(Path.GetTempPath(), "tk-core-" + Guid.NewGuid().ToString("N") + ".exe");
            File.WriteAllBytes(file, new byte[1234]);
            try
            {
                // The legacy check is the one the signature helpers of 021 use.
                var details = new FileDetails(file, true, false, true);

                Assert.True(details.Exists);
                Assert.Equal(1234, details.FileSize);
                Assert.Equal(File.GetLastWriteTimeUtc(file), details.LastWriteTimeUtc);
                Assert.Equal(string.Empty, details.FileDescription);
                // The signature check needs wintrust.dll, which only Windows has: it fails there,
                // and the file is not reported as signed.
                Assert.NotNull(details.CertificateException);
                Assert.Equal(CertVerifyResult.FileNotSigned, details.SignedResult);
                Assert.Empty(details.Certificates);
                Assert.False(details.IsMicrosoftSigned());

                Assert.False(new FileDetails(file + ".missing", true).Exists);
            }
            finally
            {
                File.Delete(file);
            }
        }

        [Fact]
        public void RedirectionBlockLeavesFilesReadable()
        {
            string file = Path.GetTempFileName();
            try
            {
                File.WriteAllText(file, "profile");
                using (var redirection = FileSystemRedirection.Disable())
                {
                    // There is no WOW64 here, so nothing was turned off.
                    Assert.False(redirection.IsDisabled);
                    Assert.Equal("profile", File.ReadAllText(file));
                }
            }
            finally
            {
                File.Delete(file);
            }
        }

        [Fact]
        public void AnInstalledMsiProductIsFoundByItsUpgradeCode()
        {
            Guid upgradeCode = Guid.NewGuid();
            Guid productCode = Guid.NewGuid();
            string packedUpgrade = Pack(upgradeCode);
            string packedProduct = Pack(productCode);
            string upgradeKey = @"SOFTWARE\Classes\Installer\UpgradeCodes\" + packedUpgrade;
            string uninstallKey = @"SOFTWARE\Microsoft\Windows\CurrentVersion\Uninstall\{" + productCode + "}";
            try
            {
                using (var key = Registry.LocalMachine.CreateSubKey(upgradeKey))
                {
                    key.SetValue(packedProduct, "");
                }

                using (var key = Registry.LocalMachine.CreateSubKey(uninstallKey))
                {
                    key.SetValue("DisplayName", "Remote Desktop Client");
                    key.SetValue("DisplayVersion", "1.2.5620");
                    key.SetValue("InstallLocation", @"C:\Program Files\Remote Desktop\");
                }

                Assert.True(Installer.IsProductInstalled(upgradeCode, out InstallerProduct product));
                Assert.Equal(InstallerType.PerMachine, product.InstallerType);
                Assert.Equal("Remote Desktop Client", product.DisplayName);
                Assert.Equal(new Version(1, 2, 5620), product.Version);
                Assert.Equal(@"C:\Program Files\Remote Desktop\", product.InstallLocation);

                Assert.False(Installer.IsProductInstalled(Guid.NewGuid(), out _));
            }
            finally
            {
                Registry.LocalMachine.DeleteSubKeyTree(upgradeKey, false);
                Registry.LocalMachine.DeleteSubKeyTree(uninstallKey, false);
            }
        }

        // The Windows Installer's packed form of a GUID: each group's hex digits reversed, the
        // last two groups byte by byte.
        private static string Pack(Guid guid)
        {
            string hex = guid.ToString("N").ToUpperInvariant();
            int[] sizes = { 8, 4, 4, 2, 2, 2, 2, 2, 2, 2, 2 };
            var packed = new System.Text.StringBuilder();
            int offset = 0;
            foreach (int size in sizes)
            {
                packed.Append(new string(hex.Substring(offset, size).Reverse().ToArray()));
                offset += size;
            }

            return packed.ToString();
        }

        [Fact]
        public void LdapCheckFailsWithAReasonWhenNoDirectoryAnswers()
        {
            // Nothing listens on port 1 of this machine.
            bool valid = Ldap.ValidateCredentials("kiosk", "secret", "127.0.0.1:1", out string error);

            Assert.False(valid);
            Assert.False(string.IsNullOrEmpty(error));
        }
    }
}
