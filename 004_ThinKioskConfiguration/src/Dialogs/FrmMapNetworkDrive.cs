/*
 * A dialog that creates or edits a network-drive LocalApplication. The constructor takes the entry
 * to edit (null for a new one), and Load copies it into the controls, fixes the Id and sets the
 * Add or Update captions. ValidateForm runs on load and after each UNC or drive-letter change, and
 * it enables Add only for a well-formed UNC path with a chosen letter. Add builds a fresh
 * LocalApplication, which callers read through the LocalApplication property after the dialog
 * returns OK.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;
using System.Text.RegularExpressions;
using DevExpress.XtraEditors;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Dialogs
{
    public partial class FrmMapNetworkDrive : XtraForm
    {
        private LocalApplication _app;
        private Guid _appId;
        /// <summary>
        /// Until Add is clicked, this returns the entry passed to the constructor, which may be
        /// null, so after Cancel the caller gets its original object back.
        /// </summary>
        public LocalApplication LocalApplication { get { return _app; } }

        private ProductType currentProduct;

        public FrmMapNetworkDrive(LocalApplication app, ProductType product)
        {
            _app = app;
            currentProduct = product;
            InitializeComponent();
            Icon = System.Drawing.Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
        }

        private void btnAdd_Click(object sender, EventArgs e)
        {
            // Reuses _appId from Load, so an edited entry keeps its Id and a new one gets the Guid
            // made there. SelectedItem is non-null here because ValidateForm keeps Add disabled
            // while no letter is chosen.
            _app = new LocalApplication
            {
                Id = _appId,
                Type = LocalApplicationType.NetworkDrive,
                Name = teDisplayName.Text,
                AutoLaunch = ceAutoLaunch.Checked,
                Hide = ceHideApp.Checked,
                AdminMenu = CeOnlyAdmins.Checked,
                CustomIcon = teCustomIcon.Text,
                ShowOnRibbon = (CeOnlyAdmins.Checked == false && ceShowOnRibbonBar.Checked == true),

                UNCPath = teUNCPath.Text,
                DriveLetter = cbeDriveLetter.SelectedItem.ToString(),
                UseAvailableDriveLetter = ceUseAvailableDrive.Checked,
                UseLDAPCredentails = ceUseLDAPCred.Checked
            };
            DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void teUNCPath_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void ValidateForm()
        {

            bool enabled = false;
            // Example: "\\fileserver\share" passes. "\\fileserver" fails because at least one
            // backslash segment must follow the server name, and "C:\share" lacks the leading
            // double backslash.
            if (teUNCPath.Text.Length > 0 && cbeDriveLetter.SelectedIndex != -1)
            {
                //Must have UNC and DL
                var regexStr = @"^\\\\[a-zA-Z0-9\.\-_]{1,}(\\[a-zA-Z0-9\.\-_\s\%$]{1,}){1,}$";

                if (Regex.IsMatch(teUNCPath.Text, regexStr))
                {
                    enabled = true;
                }
            }

            if (enabled)
            {
                btnAdd.Enabled = true;
            }
            else
            {
                btnAdd.Enabled = false;
            }
        }

        private void FrmMapNetworkDrive_Load(object sender, EventArgs e)
        {

            //Load Settings...
            if (_app != null)
            {
                teDisplayName.Text = _app.Name;
                _appId = _app.Id;
                teUNCPath.Text = _app.UNCPath;
                cbeDriveLetter.SelectedItem = _app.DriveLetter;
                ceUseAvailableDrive.Checked = _app.UseAvailableDriveLetter;
                ceUseLDAPCred.Checked = _app.UseLDAPCredentails;

                ceAutoLaunch.Checked = _app.AutoLaunch;
                ceHideApp.Checked = _app.Hide;
                teCustomIcon.Text = _app.CustomIcon;
                CeOnlyAdmins.Checked = _app.AdminMenu;
                // Applies the same rule as Add, so an admin-menu entry never loads as shown on the
                // ribbon.
                ceShowOnRibbonBar.Checked = (_app.AdminMenu == false && _app.ShowOnRibbon == true);

                btnAdd.Text = "Update";
                Text = "Update Network Drive";
            }
            else
            {
                btnAdd.Text = "Add";
                Text = "Map Network Drive";
                _appId = Guid.NewGuid();
            }

            this.ExpandMacros(this.currentProduct);
            // For a new entry, Load sets no editor values, so no change handler has run yet, and
            // this call sets the initial Add state.
            ValidateForm();
        }

        private void ceShowOnRibbonBar_CheckedChanged(object sender, EventArgs e)
        {
            // Together with CeOnlyAdmins_CheckedChanged, this keeps the two boxes mutually
            // exclusive: checking one clears the other.
            if (ceShowOnRibbonBar.Checked)
                CeOnlyAdmins.Checked = false;
        }

        private void CeOnlyAdmins_CheckedChanged(object sender, EventArgs e)
        {
            if (CeOnlyAdmins.Checked)
                ceShowOnRibbonBar.Checked = false;
        }

        private void cbeDriveLetter_SelectedIndexChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
    }
}
