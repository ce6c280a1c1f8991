/*
 * Creates or edits one LocalApplication record through a modal dialog. The constructor stores the
 * record to edit, or null for a new one. On load, the fields are filled from that record and its
 * Id is kept, or a fresh Guid is made. Edits to the name and command line re-run ValidateForm, and
 * the admin-menu and ribbon boxes uncheck each other. Add builds a new record from the controls,
 * exposes it through LocalApplication and closes with OK.
 */
using DevExpress.XtraEditors;
using System;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using PrileRex.Management.Common;

namespace ThinKiosk.Configuration.Dialogs
{
    partial class FrmAddLocalApp : XtraForm
    {
        private ProductType currentProduct;

        /// <summary>
        /// Opens in add mode for the product reported by ProductManager.Product.
        /// </summary>
        public FrmAddLocalApp() : this(null, ProductManager.Product) { }

        public FrmAddLocalApp(LocalApplication app, ProductType product)
        {
            // Must be set before Load runs, because FrmAddLocalApp_Load decides between edit and
            // add mode from it.
            _app = app;
            currentProduct = product;
            InitializeComponent();
            Icon = Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            // Don't set this property at design time or it will end up in designer source
            if (!DesignMode)
            {
                // Overrides the designer's FixedDialog only at run time.
                FormBorderStyle = FormBorderStyle.Sizable;

                // Display the size grip control at runtime
                SizeGripStyle = SizeGripStyle.Show;

                // Set the minimum and maximum form size
                this.MinimumSize = this.Size;
                // Min and max heights are equal, so only the width can change, up to twice the
                // starting width.
                this.MaximumSize = new Size(this.Size.Width * 2, this.Size.Height);
            }
        }
        private LocalApplication _app = null;
        public LocalApplication LocalApplication => _app;
        /// <summary>
        /// Holds the edited record's Id, or a new Guid in add mode, so the rebuilt record in
        /// btnAdd_Click carries it.
        /// </summary>
        private Guid _appId;

        private void btnAdd_Click(object sender, EventArgs e)
        {
            // A new object is built even in edit mode, so any property not set here is not carried
            // over from the record being edited. ShowOnRibbon is forced false whenever the
            // admin-menu box is checked.
            _app = new LocalApplication
            {
                Id = _appId,
                Type = LocalApplicationType.Application,
                Name = teDisplayName.Text,
                AutoLaunch = ceAutoLaunch.Checked,
                Hide = ceHideApp.Checked,
                ApplicationPath = teCmdLine.Text,
                StartPath = teStartIn.Text,
                CommandLine = teArgs.Text,
                AdminMenu = CeOnlyAdmins.Checked,
                CustomIcon = teCustomIcon.Text,
                AutoRelaunch = ceAppAutoRelaunch.Checked,
                ShowOnRibbon = !CeOnlyAdmins.Checked && ceShowOnRibbonBar.Checked,
                DisableRedirection = ceDisableRedirection.Checked,
                AppXInstalled = ceStoreApp.Checked
            };

            //handle window style
            switch (cbeWindowStyle.SelectedIndex)
            {
                // Indexes follow the combo item order Normal, Hidden, Minimised, Maximised;
                // default covers -1, when nothing is selected.
                case 0:
                    _app.WindowStyle = LocalApplicationWindowStyle.Normal;
                    break;
                case 1:
                    _app.WindowStyle = LocalApplicationWindowStyle.Hidden;
                    break;
                case 2:
                    _app.WindowStyle = LocalApplicationWindowStyle.Minimized;
                    break;
                case 3:
                    _app.WindowStyle = LocalApplicationWindowStyle.Maximized;
                    break;
                default:
                    _app.WindowStyle = LocalApplicationWindowStyle.Normal;
                    break;
            }

            // Setting DialogResult on a modal form closes it.
            DialogResult = DialogResult.OK;
        }

        private void btnCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void teAppName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void teCmdLine_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void FrmAddLocalApp_Load(object sender, EventArgs e)
        {
            if (_app != null)
            {
                teDisplayName.Text = _app.Name;
                _appId = _app.Id;
                teCmdLine.Text = _app.ApplicationPath;
                teStartIn.Text = _app.StartPath;
                teArgs.Text = _app.CommandLine;
                ceAutoLaunch.Checked = _app.AutoLaunch;
                ceHideApp.Checked = _app.Hide;
                // The cast relies on the enum values 0 to 3 matching the combo item order.
                cbeWindowStyle.SelectedIndex = (int)_app.WindowStyle;
                teCustomIcon.Text = _app.CustomIcon;
                CeOnlyAdmins.Checked = _app.AdminMenu;
                ceAppAutoRelaunch.Checked = _app.AutoRelaunch;
                // Applies the same admin-menu rule as btnAdd_Click.
                ceShowOnRibbonBar.Checked = !_app.AdminMenu && _app.ShowOnRibbon;
                ceDisableRedirection.Checked = _app.DisableRedirection;
                ceStoreApp.Checked = _app.AppXInstalled;
                btnAdd.Text = "Update";
                Text = "Update Custom Application";
            }
            else
            {
                btnAdd.Text = "Add";
                Text = "Add Custom Application";
                _appId = Guid.NewGuid();
            }
            this.ExpandMacros(currentProduct);
            // The Browse handler is wired here rather than in the designer.
            lbAppBrowse.Click += lbAppBrowse_Click;
        }

        private void ValidateForm()
        {
            // Whitespace counts as text, so a name of " " passes.
            if (teDisplayName.Text.Length > 0 && teCmdLine.Text.Length > 0)
                btnAdd.Enabled = true;
            else
                btnAdd.Enabled = false;
        }

        private void ceShowOnRibbonBar_CheckedChanged(object sender, EventArgs e)
        {
            if (ceShowOnRibbonBar.Checked)
            {
                // Unchecking the other box fires its handler with Checked false, so the two
                // handlers do not loop.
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

        private void lbAppBrowse_Click(object sender, EventArgs e)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            if (ofd.ShowDialog(this) == DialogResult.OK)
            {
                // Assigning the path fires teCmdLine_EditValueChanged, which re-runs validation.
                teCmdLine.Text = ofd.FileName;
            }
        }
    }
}
