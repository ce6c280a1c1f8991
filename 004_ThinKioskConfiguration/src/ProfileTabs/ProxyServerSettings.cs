/*
 * Shows one profile's proxy and advanced Internet settings as editable controls and writes them
 * back. LoadProfile copies each field of tkProfile.ComputerSettings.ProxyServerSettings into a
 * control, and SaveProfile copies them the other way. The CheckedChanged and EditValueChanged
 * handlers wired in InitializeComponent keep the Enabled states and the shared-proxy fields in
 * step. Setting Checked or Text in code raises those same handlers, so the order of assignments in
 * LoadProfile decides which values and Enabled states the controls end with. ceApplyProxySettings
 * gates the setting groups, ceEnableProxyServer gates the single-proxy fields, and ceUseSameProxy
 * makes the HTTP row the source for the other protocols.
 */
using System;
using System.Linq;
using PrileRex.Core;
using PrileRex.Management.Common;
using PrileRex.Core.Interprocess;
using DevExpress.XtraEditors;
using PrileRex.Core.Windows;
using System.Windows.Forms;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class ProxyServerSettings : Controls.ProfileTabControl
    {
        /// <summary>
        /// Product passed to the constructor, kept for the lifetime of the tab.
        /// </summary>
        private ProductType currentProduct;

        /// <summary>
        /// InitializeComponent starts the auto-config, proxy server and Internet settings groups
        /// disabled, and they stay that way until ceApplyProxySettings becomes checked.
        /// </summary>
        public ProxyServerSettings(ProductType product)
        {  
           currentProduct = product;
           InitializeComponent();
           
        }

        /// <summary>
        /// Each Checked or Text assignment that changes a value raises its wired handler. The
        /// Enabled states are therefore recomputed as fields load, not in a separate pass.
        /// </summary>
        public override void LoadProfile(Profile.TKProfile tkProfile)
        {
            // Set first because its handler turns the three setting groups on or off as a whole.
            this.ceApplyProxySettings.Checked = tkProfile.ComputerSettings.ProxyServerSettings.ApplyProxySettings;
            this.ceAutoDetect.Checked = tkProfile.ComputerSettings.ProxyServerSettings.ProxyAutoDectect;
            // Raises ceUseScript_CheckedChanged, which enables teScriptAddress only while this box
            // is checked. The address text is loaded either way.
            this.ceUseScript.Checked = tkProfile.ComputerSettings.ProxyServerSettings.UseScript.Enabled;
            this.teScriptAddress.Text = tkProfile.ComputerSettings.ProxyServerSettings.UseScript.Data;

            // Set after ceApplyProxySettings, whose handler disables the proxy address,
            // port, exclusions and advanced group unless the proxy is enabled. When this value
            // changes, its own handler sets them again to match the profile.
            this.ceEnableProxyServer.Checked = tkProfile.ComputerSettings.ProxyServerSettings.ProxyEnable;
            // Loaded before the address fields, so the teHTTPPort handler below already sees the
            // shared-proxy state. When both handlers fire, this one runs after the proxy-enable
            // handler and has the final say on whether teProxyAddress and tePort are enabled.
            this.ceUseSameProxy.Checked = tkProfile.ComputerSettings.ProxyServerSettings.UseSameProxy;
            // Each stored entry becomes one memo line, and SaveProfile turns the lines back into a
            // list the same way.
            this.meExcludeAddress.Lines = tkProfile.ComputerSettings.ProxyServerSettings.ExcludeAddress.ToArray();
            this.ceOverrideProxy.Checked = tkProfile.ComputerSettings.ProxyServerSettings.OverrideProxy;

            // In shared mode the HTTP, Secure and FTP rows all show ProxyAddress with HTTPPort,
            // while the Socks row keeps its own values.
            if (tkProfile.ComputerSettings.ProxyServerSettings.UseSameProxy == true)
            {
                this.teProxyAddress.Text = tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress;
                this.tePort.Text = tkProfile.ComputerSettings.ProxyServerSettings.Port.ToString();
                this.teHTTPProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress;
                // When this text changes, teHTTPPort_EditValueChanged runs with ceUseSameProxy
                // checked and copies the HTTP row into teProxyAddress, tePort and the Secure and
                // FTP rows. Example: with Port 80 and HTTPPort 8080, tePort ends up showing 8080
                // rather than the 80 set just above.
                this.teHTTPPort.Text = tkProfile.ComputerSettings.ProxyServerSettings.HTTPPort.ToString();
                this.teSecureProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress;
                this.teSecurePort.Text = tkProfile.ComputerSettings.ProxyServerSettings.HTTPPort.ToString();
                this.teFTPProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress;
                this.teFTPPort.Text = tkProfile.ComputerSettings.ProxyServerSettings.HTTPPort.ToString();
                this.teSocksProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.SocksProxyAddress;
                this.teSocksPort.Text = tkProfile.ComputerSettings.ProxyServerSettings.SocksPort.ToString();
            }
            else
            {
                // Each protocol row shows its own stored address and port. The teHTTPPort handler
                // still fires but copies nothing while ceUseSameProxy is unchecked.
                this.teProxyAddress.Text = tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress;
                this.tePort.Text = tkProfile.ComputerSettings.ProxyServerSettings.Port.ToString();
                this.teHTTPProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.HTTPProxyAddress;
                this.teHTTPPort.Text = tkProfile.ComputerSettings.ProxyServerSettings.HTTPPort.ToString();
                this.teSecureProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.SecureProxyAddress;
                this.teSecurePort.Text = tkProfile.ComputerSettings.ProxyServerSettings.SecurePort.ToString();
                this.teFTPProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.FTPProxyAddress;
                this.teFTPPort.Text = tkProfile.ComputerSettings.ProxyServerSettings.FTPPort.ToString();
                this.teSocksProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.SocksProxyAddress;
                this.teSocksPort.Text = tkProfile.ComputerSettings.ProxyServerSettings.SocksPort.ToString();
            }

            // The remaining fields map one to one onto controls in the Internet settings group,
            // and none of those controls has a handler.
            this.cePrivDiscUiShown.Checked = tkProfile.ComputerSettings.ProxyServerSettings.PrivDiscUiShown;
            this.ceEnableHTTP1_1.Checked = tkProfile.ComputerSettings.ProxyServerSettings.EnableHttp1_1;
            this.ceProxyHttp1_1.Checked = tkProfile.ComputerSettings.ProxyServerSettings.ProxyHttp1_1;
            this.ceWarnOnIntranet.Checked = tkProfile.ComputerSettings.ProxyServerSettings.WarnOnIntranet;
            this.ceUrlEncoding.Checked = tkProfile.ComputerSettings.ProxyServerSettings.UrlEncoding;
            this.cePrivacyAdvanced.Checked = tkProfile.ComputerSettings.ProxyServerSettings.PrivacyAdvanced;
            this.ceDisableSSLCaching.Checked = tkProfile.ComputerSettings.ProxyServerSettings.DisableCachingOfSSLPages;
            this.ceWarnOnZoneCrossing.Checked = tkProfile.ComputerSettings.ProxyServerSettings.WarnonZoneCrossing;
            this.ceCertificateRevocation.Checked = tkProfile.ComputerSettings.ProxyServerSettings.CertificateRevocation;
            this.ceEnableNegotiate.Checked = tkProfile.ComputerSettings.ProxyServerSettings.EnableNegotiate;
            this.ceEnableAutodial.Checked = tkProfile.ComputerSettings.ProxyServerSettings.EnableAutodial;
            this.ceNoNetAutodial.Checked = tkProfile.ComputerSettings.ProxyServerSettings.NoNetAutodial;
            this.ceGlobalUserOffline.Checked = tkProfile.ComputerSettings.ProxyServerSettings.GlobalUserOffline;
            this.ceShowPunyCode.Checked = tkProfile.ComputerSettings.ProxyServerSettings.ShowPunyCode;
            this.ceEnablePunyCode.Checked = tkProfile.ComputerSettings.ProxyServerSettings.EnablePunyCode;
            this.ceDisableIDNPrompt.Checked = tkProfile.ComputerSettings.ProxyServerSettings.DisableIDNPrompt;
            this.ceWarnonBadCertRecving.Checked = tkProfile.ComputerSettings.ProxyServerSettings.WarnonBadCertRecving;
            this.ceWarnOnPostRedirect.Checked = tkProfile.ComputerSettings.ProxyServerSettings.WarnOnPostRedirect;
            // Integers are shown as text, and SaveProfile parses them back with Convert.ToInt32.
            this.teMaxConnectionsPerServer.Text = tkProfile.ComputerSettings.ProxyServerSettings.MaxConnectionsPerServer.ToString();
            this.teMaxConnectionsPer1_0Server.Text = tkProfile.ComputerSettings.ProxyServerSettings.MaxConnectionsPer1_0Server.ToString();
            this.teMimeExclusionListForCache.Text = tkProfile.ComputerSettings.ProxyServerSettings.MimeExclusionListForCache;
            this.teAutoConfigProxy.Text = tkProfile.ComputerSettings.ProxyServerSettings.AutoConfigProxy;
            this.teUseSchannelDirectly.Text = tkProfile.ComputerSettings.ProxyServerSettings.UseSchannelDirectly;
            this.teWarnOnPost.Text = tkProfile.ComputerSettings.ProxyServerSettings.WarnOnPost;
            this.teZonesSecurityUpgrade.Text = tkProfile.ComputerSettings.ProxyServerSettings.ZonesSecurityUpgrade;
            this.teSecureProtocols.Text = tkProfile.ComputerSettings.ProxyServerSettings.SecureProtocols;
        }

        /// <summary>
        /// Writes every control back into the profile, using the same field layout that LoadProfile
        /// reads. Fields are assigned one by one, so if a parse throws partway through, the fields
        /// before it have already changed in tkProfile.
        /// </summary>
        public override void SaveProfile(Profile.TKProfile tkProfile)
        {
            tkProfile.ComputerSettings.ProxyServerSettings.ApplyProxySettings = this.ceApplyProxySettings.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.ProxyAutoDectect = this.ceAutoDetect.Checked;
            // The checkbox and address are stored together as one ValueBool, so the address text
            // is kept even while the script is off.
            tkProfile.ComputerSettings.ProxyServerSettings.UseScript = new ThinKiosk.Configuration.Profile.ValueBool<string>(this.ceUseScript.Checked, this.teScriptAddress.Text);
            tkProfile.ComputerSettings.ProxyServerSettings.ProxyEnable = this.ceEnableProxyServer.Checked;
            // Each memo line becomes one list entry.
            tkProfile.ComputerSettings.ProxyServerSettings.ExcludeAddress = this.meExcludeAddress.Lines.ToList<string>();
            tkProfile.ComputerSettings.ProxyServerSettings.OverrideProxy = this.ceOverrideProxy.Checked;

            tkProfile.ComputerSettings.ProxyServerSettings.UseSameProxy = this.ceUseSameProxy.Checked;

            // Shared mode takes every address from teHTTPProxy and every port from teHTTPPort.
            // Example: an HTTP row of host and 8080 sets ProxyAddress, HTTPProxyAddress,
            // SecureProxyAddress and FTPProxyAddress to host and all four ports to 8080.
            // SocksProxyAddress and SocksPort are not assigned in this branch, so the profile
            // keeps whatever they already held.
            if (this.ceUseSameProxy.Checked == true)
            {
                tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress = this.teHTTPProxy.Text;
                // Convert.ToInt32 throws FormatException on empty or non-numeric text and
                // OverflowException beyond the int range. Either exception leaves SaveProfile at
                // this line.
                tkProfile.ComputerSettings.ProxyServerSettings.Port = Convert.ToInt32(this.teHTTPPort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.HTTPProxyAddress = this.teHTTPProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.HTTPPort = Convert.ToInt32(this.teHTTPPort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.SecureProxyAddress = this.teHTTPProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.SecurePort = Convert.ToInt32(this.teHTTPPort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.FTPProxyAddress = this.teHTTPProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.FTPPort = Convert.ToInt32(this.teHTTPPort.Text);
            }
            else
            {
                // Each row is saved from its own boxes, with teProxyAddress and tePort feeding the
                // general ProxyAddress and Port.
                tkProfile.ComputerSettings.ProxyServerSettings.ProxyAddress = this.teProxyAddress.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.Port = Convert.ToInt32(this.tePort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.HTTPProxyAddress = this.teHTTPProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.HTTPPort = Convert.ToInt32(this.teHTTPPort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.SecureProxyAddress = this.teSecureProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.SecurePort = Convert.ToInt32(this.teSecurePort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.FTPProxyAddress = this.teFTPProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.FTPPort = Convert.ToInt32(this.teFTPPort.Text);
                tkProfile.ComputerSettings.ProxyServerSettings.SocksProxyAddress = this.teSocksProxy.Text;
                tkProfile.ComputerSettings.ProxyServerSettings.SocksPort = Convert.ToInt32(this.teSocksPort.Text);
            }


            tkProfile.ComputerSettings.ProxyServerSettings.PrivDiscUiShown = this.cePrivDiscUiShown.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.EnableHttp1_1 = this.ceEnableHTTP1_1.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.ProxyHttp1_1 = this.ceProxyHttp1_1.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.WarnOnIntranet = this.ceWarnOnIntranet.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.UrlEncoding = this.ceUrlEncoding.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.PrivacyAdvanced = this.cePrivacyAdvanced.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.DisableCachingOfSSLPages = this.ceDisableSSLCaching.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.WarnonZoneCrossing = this.ceWarnOnZoneCrossing.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.CertificateRevocation = this.ceCertificateRevocation.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.EnableNegotiate = this.ceEnableNegotiate.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.EnableAutodial = this.ceEnableAutodial.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.NoNetAutodial = this.ceNoNetAutodial.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.GlobalUserOffline = this.ceGlobalUserOffline.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.ShowPunyCode = this.ceShowPunyCode.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.EnablePunyCode = this.ceEnablePunyCode.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.DisableIDNPrompt = this.ceDisableIDNPrompt.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.WarnonBadCertRecving = this.ceWarnonBadCertRecving.Checked;
            tkProfile.ComputerSettings.ProxyServerSettings.WarnOnPostRedirect = this.ceWarnOnPostRedirect.Checked;
            // Same parsing rule as the ports: empty or non-numeric text throws here and ends the
            // save.
            tkProfile.ComputerSettings.ProxyServerSettings.MaxConnectionsPerServer = Convert.ToInt32(this.teMaxConnectionsPerServer.Text);
            tkProfile.ComputerSettings.ProxyServerSettings.MaxConnectionsPer1_0Server = Convert.ToInt32(this.teMaxConnectionsPer1_0Server.Text);
            tkProfile.ComputerSettings.ProxyServerSettings.MimeExclusionListForCache = this.teMimeExclusionListForCache.Text;
            tkProfile.ComputerSettings.ProxyServerSettings.AutoConfigProxy = this.teAutoConfigProxy.Text;
            tkProfile.ComputerSettings.ProxyServerSettings.UseSchannelDirectly = this.teUseSchannelDirectly.Text;
            tkProfile.ComputerSettings.ProxyServerSettings.WarnOnPost = this.teWarnOnPost.Text;
            tkProfile.ComputerSettings.ProxyServerSettings.ZonesSecurityUpgrade = this.teZonesSecurityUpgrade.Text;
            tkProfile.ComputerSettings.ProxyServerSettings.SecureProtocols = this.teSecureProtocols.Text;
 
        }

        /// <summary>
        /// The designer starts teScriptAddress disabled, which matches the box's unchecked starting
        /// state.
        /// </summary>
        private void ceUseScript_CheckedChanged(object sender, EventArgs e)
        {
            teScriptAddress.Enabled = ceUseScript.Checked;
        }

        /// <summary>
        /// With shared mode on, this disables every address and port box except the HTTP row, which
        /// becomes the single input. The proxy-enable and apply handlers also set teProxyAddress
        /// and tePort, so whichever of these handlers runs last decides their state.
        /// </summary>
        private void ceUseSameProxy_CheckedChanged(object sender, EventArgs e)
        {
            this.teProxyAddress.Enabled = !this.ceUseSameProxy.Checked;
            this.teSecureProxy.Enabled = !this.ceUseSameProxy.Checked;
            this.teSecurePort.Enabled = !this.ceUseSameProxy.Checked;
            this.teFTPProxy.Enabled = !this.ceUseSameProxy.Checked;
            this.tePort.Enabled = !this.ceUseSameProxy.Checked;
            this.teFTPPort.Enabled = !this.ceUseSameProxy.Checked;
            this.teSocksProxy.Enabled = !this.ceUseSameProxy.Checked;
            this.teSocksPort.Enabled = !this.ceUseSameProxy.Checked;
        }

        /// <summary>
        /// Master switch for the tab. Example: if this box is checked and ceEnableProxyServer is
        /// unchecked, the groups and the enable box turn on, but the address, port, exclusions,
        /// bypass box and advanced group stay off. Unchecking it leaves the values in the controls,
        /// and SaveProfile still writes them.
        /// </summary>
        private void ceApplyProxySettings_CheckedChanged(object sender, EventArgs e)
        {
            this.gcAutoConfig.Enabled = this.ceApplyProxySettings.Checked;
            this.gcProxyServer.Enabled = this.ceApplyProxySettings.Checked;
            this.ceEnableProxyServer.Enabled = this.ceApplyProxySettings.Checked;
            // These five follow ceEnableProxyServer while this box is checked, and are off
            // otherwise.
            this.gcAdvancedSettings.Enabled = this.ceApplyProxySettings.Checked && this.ceEnableProxyServer.Checked;
            this.teProxyAddress.Enabled = this.ceApplyProxySettings.Checked && this.ceEnableProxyServer.Checked;
            this.tePort.Enabled = this.ceApplyProxySettings.Checked && this.ceEnableProxyServer.Checked;
            this.meExcludeAddress.Enabled = this.ceApplyProxySettings.Checked && this.ceEnableProxyServer.Checked;
            this.ceOverrideProxy.Enabled = this.ceApplyProxySettings.Checked && this.ceEnableProxyServer.Checked;
            this.gcInternetSettings.Enabled = this.ceApplyProxySettings.Checked;
        }

        /// <summary>
        /// Only teHTTPPort is wired to this handler. In shared mode, an edit to teHTTPProxy alone
        /// therefore reaches the other rows only when the port text next changes, and the Socks row
        /// is never copied.
        /// </summary>
        private void teHTTPPort_EditValueChanged(object sender, EventArgs e)
        {
            if (this.ceUseSameProxy.Checked == true)
            {
                this.teProxyAddress.Text = this.teHTTPProxy.Text;
                this.teSecureProxy.Text = this.teHTTPProxy.Text;
                this.teFTPProxy.Text = this.teHTTPProxy.Text;
                this.tePort.Text = this.teHTTPPort.Text;
                this.teSecurePort.Text = this.teHTTPPort.Text;
                this.teFTPPort.Text = this.teHTTPPort.Text;
            }
        }

        /// <summary>
        /// All five controls sit inside gcProxyServer, so enabling them here has no visible effect
        /// while that group is disabled. This handler enables teProxyAddress and tePort without
        /// looking at ceUseSameProxy.
        /// </summary>
        private void ceEnableProxyServer_CheckedChanged(object sender, EventArgs e)
        {
            this.gcAdvancedSettings.Enabled = this.ceEnableProxyServer.Checked;
            this.teProxyAddress.Enabled = this.ceEnableProxyServer.Checked;
            this.tePort.Enabled = this.ceEnableProxyServer.Checked;
            this.meExcludeAddress.Enabled = this.ceEnableProxyServer.Checked;
            this.ceOverrideProxy.Enabled = this.ceEnableProxyServer.Checked;
        }
    }
}
