/*
 * Maps the SecureBrowser section of a TKProfile onto the DevExpress editors built in
 * InitializeComponent, and maps them back again. The constructor fills the engine and proxy combo
 * boxes. LoadProfile copies profile values into the editors, and SaveProfile copies the editors
 * back into the profile. Setting Checked during load fires the CheckedChanged handlers at the end
 * of the class, so text boxes, the radio group and the new-tab option enable or disable as a side
 * effect. GetProfileValidators supplies one rule that can turn the browser on when sites depend on
 * it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

using ThinKiosk.Configuration.Misc;
using ThinKiosk.Configuration.Procedure;
using System.Linq;
using ThinKiosk.Configuration.Controls;
using System.Collections.Generic;
using ThinKiosk.Configuration.Web;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class SecureBrowser : ProfileTabControl
    {
        public SecureBrowser(ProductType product)
        {
            InitializeComponent();
            // The combo fields exist only after InitializeComponent, so they are filled here; the
            // product value is passed through to the loader along with each combo. LoadProfile's
            // SetValue calls and SaveProfile's ToEnum calls work against the items added here.
            ComboBoxExtender.LoadFromEnum<BrowserEngineTypes>(cbeBrowserEngine,product);
            ComboBoxExtender.LoadFromEnum<CEFProxyServerFlags>(cbeProxyCEF, product);
        }

        /// <summary>
        /// Each editor is overwritten from tkProfile.SecureBrowser, so loading a second profile
        /// leaves nothing from the first. Most fields are plain bool-to-Checked copies; the
        /// standards mode, the user agent and the extensions path are the exceptions.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
                #region General

                // Assigning Checked raises CheckedChanged only when the value actually changes.
                // The designer starts every box unchecked and every dependent editor disabled, so
                // enabled states stay consistent on first load.
                ceSecureBrowserEnable.Checked = tkProfile.SecureBrowser.Enabled;
                ceDisplayBrowserFirst.Checked = tkProfile.SecureBrowser.DisplayFirst;
                // This raises ceEnableTabbedBrowsing_CheckedChanged, which enables or disables
                // ceOpenLinkInNewTab before its own value is set on the next line.
                ceEnableTabbedBrowsing.Checked = tkProfile.SecureBrowser.EnableTabbedBrowsing;
                ceOpenLinkInNewTab.Checked = tkProfile.SecureBrowser.AlwayOpenLinksInNewTab;
                ComboBoxExtender.SetValue<BrowserEngineTypes>(cbeBrowserEngine, tkProfile.SecureBrowser.DefaultBrowserEngine);

                // The caption check box and text box are handed over as a pair with the stored
                // value, an empty fallback and a warning text; how they are filled is decided
                // inside Helper.
                Helper.LoadCheckEditValuePair(CeBrowserTabCaption, teBrowserTabCaption, tkProfile.SecureBrowser.IconCaption, "", "The browser icon caption option has been disabled as a caption was not specified");

                #endregion

                #region Apppearance

                ceHideRefresh.Checked = tkProfile.SecureBrowser.HideRefresh;
                ceHideHomeButton.Checked = tkProfile.SecureBrowser.HideHome;
                ceHideGoButton.Checked = tkProfile.SecureBrowser.HideGo;
                ceEnableBrowserContextMenu.Checked = tkProfile.SecureBrowser.EnableContextMenu;
                CEDisableURLBar.Checked = tkProfile.SecureBrowser.DisableAddressBarEditing;
                ceHideUrlBar.Checked = tkProfile.SecureBrowser.HideAddressBar;
                ceEnableBrowserShortcutKeys.Checked = tkProfile.SecureBrowser.EnableShortcutKeys;
                ceDisableAllScriptingErrors.Checked = tkProfile.SecureBrowser.DisableSciptingErrors; 
                ceHideProgressBar.Checked = tkProfile.SecureBrowser.HideProgressBar;
                ceSuppressSSL.Checked = tkProfile.SecureBrowser.SupressSSLErrors;
                ceHidePrintButton.Checked = tkProfile.SecureBrowser.HidePrint;
                ceHideForwardBackNavButtons.Checked = tkProfile.SecureBrowser.HideForwardBackButtons;
                ceHideResetBrowserSession.Checked = tkProfile.SecureBrowser.HideResetBrowserSession;
                ceClearCache.Checked = tkProfile.SecureBrowser.EnableClearCache;

                #endregion

                #region Internet Explorer


                ceDisableCertRevocationChecking.Checked = tkProfile.SecureBrowser.DisableCertificateRevocationChecking;

                // The radio index follows the item order added in the designer: Default=0, IE7=1,
                // IE8=2, IE9=3, IE10=4, IE11=5. SaveProfile uses the same table in reverse.
                if (tkProfile.SecureBrowser.EnableBrowserStandards.Enabled)
                {
                    // The box is checked before the index is set, so the handler has already
                    // enabled rgBrowserStandardsMode.
                    ceEnableBrowserStandardsMode.Checked = true;

                    switch (tkProfile.SecureBrowser.EnableBrowserStandards.Data)
                    {
                        case BrowserStandards.Default: rgBrowserStandardsMode.SelectedIndex = 0; break;
                        case BrowserStandards.IE7: rgBrowserStandardsMode.SelectedIndex = 1; break;
                        case BrowserStandards.IE8: rgBrowserStandardsMode.SelectedIndex = 2; break;
                        case BrowserStandards.IE9: rgBrowserStandardsMode.SelectedIndex = 3; break;
                        case BrowserStandards.IE10: rgBrowserStandardsMode.SelectedIndex = 4; break;
                        case BrowserStandards.IE11: rgBrowserStandardsMode.SelectedIndex = 5; break;
                        // An enum value outside the six known ones adds a load warning and falls
                        // back to the same unchecked, index-0 state as a disabled setting.
                        default:
                            Helper.AddLoadWarning("An invalid browser standard mode was configured, so we have disabled the option");
                            ceEnableBrowserStandardsMode.Checked = false;
                            rgBrowserStandardsMode.SelectedIndex = 0;
                            break;
                    }
                }
                else
                {
                    ceEnableBrowserStandardsMode.Checked = false;
                    rgBrowserStandardsMode.SelectedIndex = 0;
                }


                #endregion

                #region VDI Controls

                ceBrowserLogOffOnSessionLaunch.Checked = tkProfile.SecureBrowser.LogoffVDIResourcesAfterSessionLaunch;
                ceClearSessionOnLogout.Checked = tkProfile.SecureBrowser.ClearSessionAfterLogoff;
                ceDontLogoffRedirect.Checked = tkProfile.SecureBrowser.DontRedirectLogoffToLogonPage;
                ceManuallyLogOffRedirect.Checked = tkProfile.SecureBrowser.ManualLogoffRedirect;

                #endregion

                #region Extended Features

                ceAlwaysRedirHome.Checked = tkProfile.SecureBrowser.AlwaysRedirectHomePage;
                ceDontBlockPopups.Checked = tkProfile.SecureBrowser.DontBlockPopups;

             
                ceBlockDownloads.Checked = tkProfile.SecureBrowser.BlockFileDownloads;
                cePrintDirectly.Checked = tkProfile.SecureBrowser.PrintDirectly;
                ceHandleBrowserCalls.Checked = tkProfile.SecureBrowser.HandleBrowserCalls;
                ceRequireHttpsInTrustedZone.Checked = tkProfile.SecureBrowser.RequireHttpsInTrustedZone;
                ceClearBrowserCacheOnExit.Checked = tkProfile.SecureBrowser.ClearBrowserCacheOnAppExit;
                ceHideDownloads.Checked = tkProfile.SecureBrowser.HideDownloadButton;

                #endregion

                #region Chrome

                // The box is checked only when the setting is enabled and its text is not blank.
                // An enabled but whitespace-only user agent loads as unchecked with an empty text
                // box. Checking the box also enables teUserAgent through its handler.
                if (tkProfile.SecureBrowser.UserAgent.Enabled && !string.IsNullOrWhiteSpace(tkProfile.SecureBrowser.UserAgent.Data))
                {
                    ceUserAgent.Checked = true;
                    teUserAgent.Text = tkProfile.SecureBrowser.UserAgent.Data;
                }
                else
                {
                    ceUserAgent.Checked = false;
                    teUserAgent.Text = string.Empty;
                }

                // Same rule as the user agent: the setting must be enabled and have non-blank
                // text, or both editors are cleared.
                if (tkProfile.SecureBrowser.ExtensionsPath.Enabled && !string.IsNullOrWhiteSpace(tkProfile.SecureBrowser.ExtensionsPath.Data))
                {
                    ceExtensionsPath.Checked = true;
                    teExtensionsPath.Text = tkProfile.SecureBrowser.ExtensionsPath.Data;
                }
                else
                {
                    ceExtensionsPath.Checked = false;
                    teExtensionsPath.Text = string.Empty;
                }

                ceHideExtensions.Checked = tkProfile.SecureBrowser.HideExtensionsButton;
                ceDisableUsbKeyboard.Checked = tkProfile.SecureBrowser.DisableUsbAutoDetect;
                ceDeveloperTools.Checked = tkProfile.SecureBrowser.ShowDevToolsMenu;
                ceEnableTabDragging.Checked = tkProfile.SecureBrowser.EnableTabDragging;

                ComboBoxExtender.SetValue<CEFProxyServerFlags>(cbeProxyCEF, tkProfile.SecureBrowser.CEFProxyType);

                #endregion
               
        }

        /// <summary>
        /// Writes in section order, so an exception thrown partway through leaves the earlier
        /// sections already written into tkProfile.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
           
                #region General

                tkProfile.SecureBrowser.Enabled = ceSecureBrowserEnable.Checked;
                tkProfile.SecureBrowser.DisplayFirst = ceDisplayBrowserFirst.Checked;
                tkProfile.SecureBrowser.EnableTabbedBrowsing = ceEnableTabbedBrowsing.Checked;
                tkProfile.SecureBrowser.AlwayOpenLinksInNewTab = ceOpenLinkInNewTab.Checked;
                // The enum value is converted back from whatever item is selected in the combo
                // filled by the constructor.
                tkProfile.SecureBrowser.DefaultBrowserEngine = ComboBoxExtender.ToEnum<BrowserEngineTypes>(cbeBrowserEngine);

                // A checked caption box with blank text highlights the text box in gold, switches
                // to this tab with SelectPage, and aborts the save by throwing. A successful pass
                // resets BackColor to Color.Empty so the highlight from an earlier failure
                // disappears.
                if (CeBrowserTabCaption.Checked)
                {
                    if (String.IsNullOrWhiteSpace(teBrowserTabCaption.Text))
                    {
                        teBrowserTabCaption.BackColor = Color.Gold;
                        this.SelectPage();
                        throw new Exception("Custom browser tab caption is enabled, but not supplied");
                    }
                    teBrowserTabCaption.BackColor = Color.Empty;
                    tkProfile.SecureBrowser.IconCaption = new ValueBool<string>(true, teBrowserTabCaption.Text);
                }

                #endregion

                #region Apppearance

                tkProfile.SecureBrowser.HideRefresh = ceHideRefresh.Checked;
                tkProfile.SecureBrowser.HideHome = ceHideHomeButton.Checked;
                tkProfile.SecureBrowser.HideGo = ceHideGoButton.Checked;
                tkProfile.SecureBrowser.EnableContextMenu = ceEnableBrowserContextMenu.Checked;
                tkProfile.SecureBrowser.DisableAddressBarEditing = this.CEDisableURLBar.Checked;
                tkProfile.SecureBrowser.HideAddressBar = ceHideUrlBar.Checked;
                tkProfile.SecureBrowser.EnableShortcutKeys = ceEnableBrowserShortcutKeys.Checked;
                tkProfile.SecureBrowser.DisableSciptingErrors = ceDisableAllScriptingErrors.Checked;
                tkProfile.SecureBrowser.HideProgressBar = ceHideProgressBar.Checked;
                tkProfile.SecureBrowser.SupressSSLErrors = ceSuppressSSL.Checked;
                tkProfile.SecureBrowser.HidePrint = ceHidePrintButton.Checked;
                tkProfile.SecureBrowser.HideForwardBackButtons = ceHideForwardBackNavButtons.Checked;
                tkProfile.SecureBrowser.HideResetBrowserSession = ceHideResetBrowserSession.Checked;
                tkProfile.SecureBrowser.EnableClearCache = ceClearCache.Checked;

                #endregion

                #region Internet Explorer

                tkProfile.SecureBrowser.DisableCertificateRevocationChecking = ceDisableCertRevocationChecking.Checked;

                if (ceEnableBrowserStandardsMode.Checked)
                {
                    BrowserStandards standardsMode = BrowserStandards.Default;

                    // This is the inverse of the table in LoadProfile. Any other index, including
                    // -1 when nothing is selected, throws and stops the save.
                    switch (rgBrowserStandardsMode.SelectedIndex)
                    {
                        case 0: standardsMode = BrowserStandards.Default; break;
                        case 1: standardsMode = BrowserStandards.IE7; break;
                        case 2: standardsMode = BrowserStandards.IE8; break;
                        case 3: standardsMode = BrowserStandards.IE9; break;
                        case 4: standardsMode = BrowserStandards.IE10; break;
                        case 5: standardsMode = BrowserStandards.IE11; break;
                        default: throw new Exception("Browser standards mode was enabled, but a invalid standard was seleected");
                    }

                    // A new ValueBool marked true is built from the chosen mode; the profile field
                    // is written only when the box is checked.
                    tkProfile.SecureBrowser.EnableBrowserStandards = new ValueBool<BrowserStandards>(true, standardsMode);
                }

                #endregion
             
                #region VDI Controls

                tkProfile.SecureBrowser.LogoffVDIResourcesAfterSessionLaunch = ceBrowserLogOffOnSessionLaunch.Checked;
                tkProfile.SecureBrowser.ClearSessionAfterLogoff = ceClearSessionOnLogout.Checked;
                tkProfile.SecureBrowser.DontRedirectLogoffToLogonPage = ceDontLogoffRedirect.Checked;
                tkProfile.SecureBrowser.ManualLogoffRedirect = ceManuallyLogOffRedirect.Checked;

                #endregion

                #region Extended Features

                tkProfile.SecureBrowser.AlwaysRedirectHomePage = ceAlwaysRedirHome.Checked;
                tkProfile.SecureBrowser.DontBlockPopups = ceDontBlockPopups.Checked;
                

                tkProfile.SecureBrowser.BlockFileDownloads = ceBlockDownloads.Checked;
                tkProfile.SecureBrowser.PrintDirectly = cePrintDirectly.Checked;
                tkProfile.SecureBrowser.HandleBrowserCalls = ceHandleBrowserCalls.Checked;
                tkProfile.SecureBrowser.RequireHttpsInTrustedZone = ceRequireHttpsInTrustedZone.Checked;
                tkProfile.SecureBrowser.ClearBrowserCacheOnAppExit = ceClearBrowserCacheOnExit.Checked;
                tkProfile.SecureBrowser.HideDownloadButton = ceHideDownloads.Checked;


                // The user agent is written only when the box is checked and the text is not
                // blank. For example, a checked box with "   " writes nothing here.
                if (ceUserAgent.Checked && !string.IsNullOrWhiteSpace(teUserAgent.Text))
                    tkProfile.SecureBrowser.UserAgent = new ValueBool<string>(true, teUserAgent.Text);
                
                // Same condition as the user agent, applied to the extensions path.
                if (ceExtensionsPath.Checked && !string.IsNullOrWhiteSpace(teExtensionsPath.Text))
                    tkProfile.SecureBrowser.ExtensionsPath = new ValueBool<string>(true, teExtensionsPath.Text);

                tkProfile.SecureBrowser.HideExtensionsButton = ceHideExtensions.Checked;
                tkProfile.SecureBrowser.DisableUsbAutoDetect = ceDisableUsbKeyboard.Checked;
                tkProfile.SecureBrowser.ShowDevToolsMenu = ceDeveloperTools.Checked;
                tkProfile.SecureBrowser.EnableTabDragging = ceEnableTabDragging.Checked;


                tkProfile.SecureBrowser.CEFProxyType = ComboBoxExtender.ToEnum<CEFProxyServerFlags>(cbeProxyCEF);

                #endregion

               
                
        }

        /// <summary>
        /// Returns a single action. Its Validator inspects a profile, and its Action changes both
        /// the profile and this tab's check box.
        /// </summary>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            List<ProfileValidationAction> actions = new List<ProfileValidationAction>();

            actions.Add(new ProfileValidationAction()
            {
                Group = ThinKiosk.Configuration.Controls.ValidationActionGroup.SecureBrowserDisabled,
                Type = ValidationActionType.Required,
                Text = "Enable secure browser",
                Validator = (profile) =>
                {
                    // True only when the browser is disabled and at least one site opens as a
                    // popup or in the secure browser. For example, Enabled=false with one site
                    // having OpenInSecureBrowser=true gives true; with Enabled=true the result is
                    // false whatever the sites hold.
                    return !profile.SecureBrowser.Enabled && (profile.SecureBrowser.Sites.Where(site=>site.OpenasPopup).Count()>0  || profile.SecureBrowser.Sites.Where(site => site.OpenInSecureBrowser).Count() > 0);
                },
                Action = (profile) =>
                {
                    profile.SecureBrowser.Enabled = true;
                    // The check box is updated as well as the profile, because SaveProfile reads
                    // Enabled from ceSecureBrowserEnable. Without this line, a later save would
                    // write false back.
                    ceSecureBrowserEnable.Checked = true;
                }
            });

            return actions;
        }

        /// <summary>
        /// The caption text box is editable only while its check box is checked; the designer
        /// starts it disabled to match.
        /// </summary>
        private void CeBrowserTabCaption_CheckedChanged(object sender, EventArgs e)
        {
            teBrowserTabCaption.Enabled = CeBrowserTabCaption.Checked;
        }

        /// <summary>
        /// Keeps the radio group usable only while standards mode is checked; LoadProfile relies on
        /// this when it toggles the box.
        /// </summary>
        private void ceEnableBrowserStandardsMode_CheckedChanged(object sender, EventArgs e)
        {
            rgBrowserStandardsMode.Enabled = ceEnableBrowserStandardsMode.Checked;
        }

        private void ceEnableTabbedBrowsing_CheckedChanged(object sender, EventArgs e)
        {
            ceOpenLinkInNewTab.Enabled = ceEnableTabbedBrowsing.Checked;
        }

  
        /// <summary>
        /// Checking ClearSession unchecks DontLogoff. That change re-enters
        /// ceDontLogoffRedirect_CheckedChanged with Checked false, which does nothing, so the pair
        /// cannot loop.
        /// </summary>
        private void ceClearSessionOnLogout_CheckedChanged(object sender, EventArgs e)
        {
            if (ceClearSessionOnLogout.Checked)
                ceDontLogoffRedirect.Checked = false;
        }

        /// <summary>
        /// This is the mirror of the handler above, and it keeps at most one of the two logoff
        /// options checked.
        /// </summary>
        private void ceDontLogoffRedirect_CheckedChanged(object sender, EventArgs e)
        {
            if (ceDontLogoffRedirect.Checked)
                ceClearSessionOnLogout.Checked = false;
        }

        /// <summary>
        /// Enables the user agent text box only while its override box is checked.
        /// </summary>
        private void ceUserAgent_CheckedChanged(object sender, EventArgs e)
        {
            teUserAgent.Enabled = ceUserAgent.Checked;
        }

        /// <summary>
        /// Enables the extensions path text box only while its override box is checked.
        /// </summary>
        private void ceExtensionsPath_CheckedChanged(object sender, EventArgs e)
        {
            teExtensionsPath.Enabled = ceExtensionsPath.Checked;
        }
    }
}
