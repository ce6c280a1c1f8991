/*
 * Lets the user add or edit one SecureBrowserSite entry. The constructor receives the product and
 * an existing site, or null to add a new one. Load either copies that site into the controls or
 * disables the shortcut options. Label and URL edits turn the OK button on or off through
 * ValidateForm. OK builds a fresh SecureBrowserSite from the controls, which the caller reads back
 * through the SecureBrowserSite property. The CheckedChanged handlers keep the shortcut options
 * consistent with each other: the three open-mode boxes behave like a radio group, and the ribbon
 * and admin-menu boxes exclude each other.
 */
using System;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Dialogs
{
    internal partial class FrmAddSecureBrowserSite : XtraForm
    {
        #region Fields

        /// <summary>
        /// Holds the site passed to the constructor, and null selects add mode in Load. sbOK_Click
        /// replaces it with a new instance, so the caller gets a different object back, not the one
        /// it passed in.
        /// </summary>
        private SecureBrowserSite _site;
        /// <summary>
        /// Kept so Load can pass it to ExpandMacros after the controls are filled.
        /// </summary>
        private ProductType currentProduct;

        #endregion

        #region .ctor

        public FrmAddSecureBrowserSite()
        {
            InitializeComponent();
        }

        /// <summary>
        /// InitializeComponent must run first, because cbeBrowserEngine is only created there
        /// before it is filled from the enum.
        /// </summary>
        public FrmAddSecureBrowserSite(ProductType product, SecureBrowserSite site)
        {
            _site = site;
            currentProduct = product;

            InitializeComponent();

            cbeBrowserEngine.LoadFromEnum<BrowserEngineTypes>(product);
			
            Icon = System.Drawing.Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());

        }

        #endregion

        #region Properties

        /// <summary>
        /// After OK this is the newly built site; after Cancel it is still whatever the constructor
        /// received.
        /// </summary>
        public SecureBrowserSite SecureBrowserSite
        {
            get
            {
                return _site;
            }
        }

        #endregion

        #region Protected Methods

        /// <summary>
        /// Needs a non-empty label and an absolute URL whose scheme is http, https or file. For
        /// example, a relative path such as "portal/home" fails TryCreate, and an ftp URL fails the
        /// scheme check.
        /// </summary>
        private void ValidateForm()
        {
            bool valid = false;

            if (teUrlLabel.Text.Length > 0 && Uri.TryCreate(teWebsiteURL.Text, UriKind.Absolute, out var uriResult))
            {
                if (uriResult.Scheme == Uri.UriSchemeHttp || uriResult.Scheme == Uri.UriSchemeHttps || uriResult.Scheme == Uri.UriSchemeFile)
                {
                    valid = true;
                }
            }

            sbOK.Enabled = valid;
        }

        #endregion

        #region Event Handlers

        private void teUrlLabel_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void teWebsiteURL_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();

        }

        private void sbOK_Click(object sender, EventArgs e)
        {
            // The existing Guid is reused so an edited site keeps its identity, and a new Guid is
            // made only when there is no site or its Guid is empty. ShowOnRibbon is forced false
            // when AdminMenu is checked, which is the same rule Load applies. BrowserEngine stores
            // the combo value even when its checkbox is unchecked, with Enabled set to false.
            _site = new SecureBrowserSite()
            {
                Guid = _site == null || _site.Guid == null || _site.Guid == Guid.Empty ? Guid.NewGuid() : _site.Guid,
                Name = teUrlLabel.Text,
                Uri = teWebsiteURL.Text,
                ScrollBars = ceScrollBars.Checked,
                Trusted = ceAddTrusted.Checked,
                BrowserEngine = new ValueBool<BrowserEngineTypes>(ceBrowserEngine.Checked, cbeBrowserEngine.ToEnum<BrowserEngineTypes>()),
                Shortcut = ceShortcut.Checked,
                AutoLaunch = ceAutoLaunch.Checked,
                Hide = ceHideApp.Checked,
                AdminMenu = CeOnlyAdmins.Checked,
                ShowOnRibbon = !CeOnlyAdmins.Checked && ceShowOnRibbonBar.Checked,
                OpenInDefaultBrowser = ceOpenInDefaultBrowser.Checked,
                OpenInSecureBrowser = ceOpenInSecureBrowser.Checked,
                OpenasPopup = ceOpenAsPopup.Checked,
                CustomIcon = teCustomIcon.Text,
                AutoReload = new ValueBool<int>(ceAutoReload.Checked, (int)seAutoReload.Value)
            };

            // Setting DialogResult closes the modal dialog and reports OK to the caller.
            DialogResult = System.Windows.Forms.DialogResult.OK;
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = System.Windows.Forms.DialogResult.Cancel;
        }

        private void FrmAddSecureBrowserSite_Load(object sender, EventArgs e)
        {
            if (_site != null)
            {
                // Assigning these texts raises EditValueChanged, so ValidateForm sets the OK
                // button's state for the loaded values.
                teUrlLabel.Text = _site.Name;
                teWebsiteURL.Text = _site.Uri;

                ceScrollBars.Checked = _site.ScrollBars;
                ceAddTrusted.Checked = _site.Trusted;

                // Checking this box fires its handler, which enables the combo that is disabled by
                // default.
                ceBrowserEngine.Checked = _site.BrowserEngine.Enabled;
                cbeBrowserEngine.SetValue<BrowserEngineTypes>(_site.BrowserEngine.Data);

                // ceShortcut is set before the open-mode boxes, because checking it checks
                // ceOpenAsPopup; the open-mode assignments that follow then override that default.
                // For example, a stored site with OpenInSecureBrowser true checks the secure box,
                // and its handler clears the popup box.
                ceShortcut.Checked = _site.Shortcut;
                ceAutoLaunch.Checked = _site.AutoLaunch;
                ceHideApp.Checked = _site.Hide;
                CeOnlyAdmins.Checked = _site.AdminMenu;
                // Admin menu takes precedence, so a stored site with both flags shows only the
                // admin-menu box checked.
                ceShowOnRibbonBar.Checked = !_site.AdminMenu && _site.ShowOnRibbon;
                ceOpenInDefaultBrowser.Checked = _site.OpenInDefaultBrowser;
                ceOpenInSecureBrowser.Checked = _site.OpenInSecureBrowser;
                ceOpenAsPopup.Checked = _site.OpenasPopup;
                teCustomIcon.Text = _site.CustomIcon; 
                seAutoReload.Value = _site.AutoReload.Data;
                ceAutoReload.Checked = _site.AutoReload.Enabled;

                sbOK.Text = "Update";
                Text = "Update Web Site";
            }
            else
            {
                sbOK.Text = "Add";
                Text = "Add Web Site";

                // A new site starts with Create Shortcut unchecked, so the shortcut-specific
                // options stay disabled until it is checked.
                ceAutoLaunch.Enabled = false;
                ceHideApp.Enabled = false;
                CeOnlyAdmins.Enabled = false;
                ceShowOnRibbonBar.Enabled = false;
                ceOpenInDefaultBrowser.Enabled = false;
                ceOpenInSecureBrowser.Enabled = false;
                ceOpenAsPopup.Enabled = false;
                teCustomIcon.Enabled = false;
            }

            this.ExpandMacros(currentProduct);
        }

        private void ceBrowserEngine_CheckedChanged(object sender, EventArgs e)
        {
            cbeBrowserEngine.Enabled = ceBrowserEngine.Checked;
        }

        private void ceShortcut_CheckedChanged(object sender, EventArgs e)
        {
            // Every shortcut-specific control is enabled or disabled together with the Create
            // Shortcut box.
            ceAutoLaunch.Enabled = ceShortcut.Checked;
            ceHideApp.Enabled = ceShortcut.Checked;
            CeOnlyAdmins.Enabled = ceShortcut.Checked;
            ceShowOnRibbonBar.Enabled = ceShortcut.Checked;
            ceOpenInDefaultBrowser.Enabled = ceShortcut.Checked;
            ceOpenInSecureBrowser.Enabled = ceShortcut.Checked;
            ceOpenAsPopup.Enabled = ceShortcut.Checked;
            teCustomIcon.Enabled = ceShortcut.Checked;

            // Unchecking Create Shortcut also clears the sub-options. These assignments can fire
            // the open-mode handlers below, which may check one box again.
            if (!ceShortcut.Checked)
            {
                ceAutoLaunch.Checked = ceShortcut.Checked;
                ceHideApp.Checked = ceShortcut.Checked;
                CeOnlyAdmins.Checked = ceShortcut.Checked;
                ceShowOnRibbonBar.Checked = ceShortcut.Checked;
                ceOpenInDefaultBrowser.Checked = ceShortcut.Checked;
                ceOpenInDefaultBrowser.Checked = ceShortcut.Checked;
                ceOpenInSecureBrowser.Checked = ceShortcut.Checked;
                ceOpenAsPopup.Checked = ceShortcut.Checked;
                teCustomIcon.Enabled = ceShortcut.Checked;

            }
            else
            {
                //Default to open as popup
                ceOpenAsPopup.Checked = true;

            }
        }

        /// <summary>
        /// Checking ribbon display clears the admin-menu box, and that box's handler below does the
        /// reverse.
        /// </summary>
        private void ceShowOnRibbonBar_CheckedChanged(object sender, EventArgs e)
        {
            if (ceShowOnRibbonBar.Checked)
            {
                CeOnlyAdmins.Checked = false;
            }
        }
        private void CeOnlyAdmins_CheckedChanged(object sender, EventArgs e)
        {
            if (CeOnlyAdmins.Checked)
            {
                ceShowOnRibbonBar.Checked = false;
            }
        }

        /// <summary>
        /// Checking one open mode clears the other two, and unchecking the only checked one checks
        /// it again. Once one is checked, one stays checked. For example, with popup checked,
        /// checking the default-browser box clears popup; popup's handler then sees default checked
        /// and changes nothing.
        /// </summary>
        private void ceOpenInDefaultBrowser_CheckedChanged(object sender, EventArgs e)
        {
            if (ceOpenInDefaultBrowser.Checked)
            {
                ceOpenInSecureBrowser.Checked = false;
                ceOpenAsPopup.Checked = false;
            }
            else
            {
                if (!ceOpenInSecureBrowser.Checked && !ceOpenAsPopup.Checked)
                {
                    ceOpenInDefaultBrowser.Checked = true;
                }
            }
        }

        private void ceOpenInSecureBrowser_CheckedChanged(object sender, EventArgs e)
        {
            if (ceOpenInSecureBrowser.Checked)
            {
                ceOpenInDefaultBrowser.Checked = false;
                ceOpenAsPopup.Checked = false;
            }
            else
            {
                if (!ceOpenInDefaultBrowser.Checked && !ceOpenAsPopup.Checked)
                {
                    ceOpenInSecureBrowser.Checked = true;
                }
            }
        }

        private void ceOpenAsPopup_CheckedChanged(object sender, EventArgs e)
        {
            if (ceOpenAsPopup.Checked)
            {
                ceOpenInDefaultBrowser.Checked = false;
                ceOpenInSecureBrowser.Checked = false;
            }
            else
            {
                if (!ceOpenInDefaultBrowser.Checked && !ceOpenInSecureBrowser.Checked)
                {
                    ceOpenAsPopup.Checked = true;
                }
            }
        }

        /// <summary>
        /// The seconds spin edit and its label are enabled or disabled together with the
        /// Auto-reload box.
        /// </summary>
        private void ceAutoReload_CheckedChanged(object sender, EventArgs e)
        {
            seAutoReload.Enabled = ceAutoReload.Checked;
            lcAutoReload.Enabled = ceAutoReload.Checked;
        }

        #endregion
    }
}
