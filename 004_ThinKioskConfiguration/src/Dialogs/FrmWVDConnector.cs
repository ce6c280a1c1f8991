/*
 * Runs the dialog that adds or edits a Windows Virtual Desktop connector. The constructor records
 * the connector type and any existing connector. Load then fills the controls from that connector,
 * or sets defaults when there is none. Every checkbox or text change calls ValidateForm, which
 * turns the Add/Update button on or off. Clicking that button builds a new Connector from the
 * controls and closes the dialog with OK, so the caller reads the result from the Connector
 * property.
 */
using DevExpress.Skins;
using DevExpress.XtraEditors;
using System;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Dialogs
{
    internal partial class FrmWVDConnector
    {
        /// <summary>
        /// The type given to the new connector. The constructor sets it only for Client and
        /// ClientV2; any other value leaves the enum default until Load copies an edited
        /// connector's type.
        /// </summary>
        ThinKiosk.Configuration.Profile.ConnectorType _connectorType;
        /// <summary>
        /// A null value at Load means add mode. sbAddUpdate_Click replaces it with a newly built
        /// object rather than changing the one passed in.
        /// </summary>
        public ThinKiosk.Configuration.Profile.Connector Connector { get; private set; }

        public FrmWVDConnector(ThinKiosk.Configuration.Profile.ConnectorType connectorType, ThinKiosk.Configuration.Profile.Connector connector)
        {
            this.Connector = connector;

            switch (connectorType)
            {
                case Profile.ConnectorType.Client:
                    _connectorType = Profile.ConnectorType.Client;
                    break;

                case Profile.ConnectorType.ClientV2:
                    _connectorType = Profile.ConnectorType.ClientV2;
                    break;
            }

            InitializeComponent();
            this.Icon = System.Drawing.Icon.FromHandle(ThinKiosk.Configuration.Properties.Resources.Profile_16px.GetHicon());
        }

        private void ValidateForm()
        {
            // The button is enabled only if at least one of desktops or apps is checked, and, when
            // filtering is on, the filter text is non-empty. For example, desktops checked with
            // filtering on and an empty filter disables it. The connector name is not checked
            // here.
            bool enabled = true;

            if (ceFilterResources.Checked)
            {
                if (teResourceFilter.Text.Length == 0)
                {
                    enabled = false;
                }
            }

            if (!ceDisplayDesktops.Checked && !ceDisplayApps.Checked)
            {
                enabled = false;
            }

            sbAddUpdate.Enabled = enabled;
        }

        private void FrmConnector_Load(object sender, EventArgs e)
        {
            if (Connector == null)
            {
                this.Text = "Add ";
                sbAddUpdate.Text = "Add";

                ceEnabled.Checked = true;
            }
            else
            {
                // In edit mode the stored connector's type overrides the constructor argument.
                _connectorType = Connector.Type;
                this.Text = "Edit ";
                sbAddUpdate.Text = "Update";

                ceEnabled.Checked = Connector.Enabled;

                teConnectorName.Text = Connector.Primary.Name;
                ceDisplayDesktops.Checked = Connector.Primary.DisplayDesktops;
                ceDisplayApps.Checked = Connector.Primary.DisplayApplications;

                // Filtering shows as on only when it is enabled and has data. Setting Checked
                // fires ceFilterResouces_CheckedChanged, which enables the filter box that the
                // designer starts disabled.
                if (Connector.Primary.ResourceFilter.Enabled == true)
                {
                    if (!string.IsNullOrEmpty(Connector.Primary.ResourceFilter.Data))
                    {
                        ceFilterResources.Checked = true;
                        teResourceFilter.Text = Connector.Primary.ResourceFilter.Data;
                    }
                    else
                    {
                        ceFilterResources.Checked = false;
                        teResourceFilter.Text = "";
                    }
                }
                else
                {
                    ceFilterResources.Checked = false;
                    teResourceFilter.Text = "";
                }
            }

            // This gives, for example, "Edit Windows Virtual Desktop Connector".
            this.Text = this.Text + "Windows Virtual Desktop Connector";

            // The button starts disabled in the designer. A new connector changes no validated
            // control, so this call sets the button's first state.
            ValidateForm();
        }

        private void ceFilterResouces_CheckedChanged(object sender, System.EventArgs e)
        {
            teResourceFilter.Enabled = ceFilterResources.Checked;

            ValidateForm();
        }

        private void teConnectorName_EditValueChanged(object sender, System.EventArgs e)
        {
            ValidateForm();
        }

        private void ceDisplayDesktops_CheckedChanged(object sender, System.EventArgs e)
        {
            ValidateForm();
        }

        private void ceDisplayApps_CheckedChanged(object sender, System.EventArgs e)
        {
            ValidateForm();
        }

        private void teResourceFilter_EditValueChanged(object sender, System.EventArgs e)
        {
            ValidateForm();
        }

        private void sbAddUpdate_Click(object sender, EventArgs e)
        {
            this.Connector = new Profile.Connector
            {
                Type = _connectorType,
                Enabled = ceEnabled.Checked,
                SecondaryEnabled = false
            };

            this.Connector.Primary.Name = teConnectorName.Text;

            // The discovery URI depends only on the type. Other types leave ConnectionURI as the
            // new Connector sets it.
            if (Connector.Type == Profile.ConnectorType.Client)
            {
                this.Connector.Primary.ConnectionURI = @"https://rdweb.wvd.microsoft.com/api/feeddiscovery/webfeeddiscovery.aspx";
            }
            else if (Connector.Type == Profile.ConnectorType.ClientV2)
            {
                this.Connector.Primary.ConnectionURI = @"https://rdweb.wvd.microsoft.com/api/arm/feeddiscovery";
            }

            this.Connector.Primary.DisplayDesktops = ceDisplayDesktops.Checked;
            this.Connector.Primary.DisplayApplications = ceDisplayApps.Checked;

            // When filtering is off, ResourceFilter keeps the new Connector's default instead of
            // an explicit disabled value.
            if (ceFilterResources.Checked)
            {
                this.Connector.Primary.ResourceFilter = new Profile.ValueBool<string>(true, teResourceFilter.Text);
            }

            // Setting DialogResult closes the modal dialog, and the caller then reads Connector.
            this.DialogResult = DialogResult.OK; //Everythings done, close and update
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }
    }
}
