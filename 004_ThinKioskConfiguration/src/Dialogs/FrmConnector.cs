/*
 * Dialog that adds or edits a broker connector with a primary broker and an optional secondary
 * broker, for RDS, StoreFront (XenApp) and Horizon connector types. The constructor takes the
 * product, the type and an existing connector or null. Load fills the controls from that
 * connector, then adapts the example text, the SSO boxes and the store-name fields to the type.
 * Every edit and check box handler calls ValidateForm, which enables the Add/Update button only
 * while all required fields are filled. Add/Update builds a new Connector from the controls, may
 * ask the user to confirm an unusual RDS or Horizon address, and closes with OK so the caller can
 * read Connector.
 */
using DevExpress.XtraEditors;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class FrmConnector : XtraForm
    {
        /// <summary>
        /// Drives validation and layout. The constructor sets it, and Load replaces it with the
        /// edited connector's own type before any handler reads it.
        /// </summary>
        private ConnectorType _connectorType;
        /// <summary>
        /// Connector being edited, or null for a new one. Every Add/Update click replaces it with a
        /// newly built object.
        /// </summary>
        private Connector _connector;
        /// <summary>
        /// Product passed to ProductManager.IsEnabled to decide whether the StoreFront SSO check
        /// boxes are forced off.
        /// </summary>
        private ProductType currentProduct;

        /// <summary>
        /// Container released in Dispose when it is not null.
        /// </summary>
        private IContainer components;
        internal GroupBox GroupBox2;
        internal TextEdit teStoreName;
        internal LabelControl lcStoreName;
        internal TextEdit teBrokerAddress;
        internal LabelControl LabelControl63;
        internal LabelControl LabelControl1;
        internal LabelControl lcBrokerExample;
        internal TextEdit teConnectorName;
        internal CheckEdit ceSSO;
        internal CheckEdit ceIgnoreSSL;
        internal CheckEdit ceDisplayApps;
        internal CheckEdit ceEnabled;
        internal SimpleButton sbCancel;
        internal SimpleButton sbAddUpdate;
        internal GroupBox GroupBox1;
        internal TextEdit teSecondaryStoreName;
        internal LabelControl lcSecondaryStoreName;
        internal LabelControl lcSecondary1;
        internal TextEdit teSecondaryConnectorName;
        internal TextEdit teSecondaryBrokerAddress;
        internal CheckEdit ceSecondaryEnabled;
        internal LabelControl lcSecondary2;
        internal LabelControl lcSecondaryBrokerExample;
        internal CheckEdit ceSecondarySSO;
        internal CheckEdit ceSecondaryIgnoreSSL;
        internal CheckEdit ceSecondaryDisplayApps;
        internal SeparatorControl SeparatorControl1;
        internal LabelControl lcSecondary4;
        internal TextEdit teBeacons;
        internal LabelControl lcSecondary3;
        internal CheckEdit ceDisplayDesktops;
        internal LabelControl labelControl2;
        internal TextEdit teResourceFilter;
        internal CheckEdit ceFilterResources;
        internal LabelControl lcSecondary5;
        internal CheckEdit ceSecondaryDisplayDesktops;
        internal TextEdit teSecondaryResourceFilter;
        internal CheckEdit ceSecondaryFilterResources;
        internal CheckEdit ceSendUsernameAsUPN;
        internal CheckEdit ceSecondarySendUsernameAsUPN;

        /// <summary>
        /// Dialog result read by the caller. After an OK close it holds the connector built in
        /// sbAddUpdate_Click; after Cancel it holds whatever the constructor received.
        /// </summary>
        public Connector Connector
        {
            get { return _connector; }
        }

        /// <summary>
        /// connector may be null, which Load treats as adding a new connector. The fields are
        /// stored before InitializeComponent so they are ready when Load runs.
        /// </summary>
        public FrmConnector(ProductType product, ConnectorType connectorType, Connector connector)
        {
            currentProduct = product;
            _connector = connector;
            _connectorType = connectorType;
            InitializeComponent();
            // The window icon is created from the HICON handle of the bitmap resource.
            Icon = Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
        }

        /// <summary>
        /// Recomputes the button state from scratch on each call and changes nothing else, so any
        /// handler can call it in any order. allOK starts true, and any failed rule turns it false.
        /// </summary>
        private void ValidateForm()
        {
            bool allOK = true;

            if (teBrokerAddress.Text.Length == 0 || teConnectorName.Text.Length == 0)
            {
                allOK = false;
            }

            // Store name is required only for StoreFront and only while its box is enabled, which
            // happens when HasStoreInURL finds no path in the broker address.
            if (_connectorType == ConnectorType.XenApp)
            {
                if (teStoreName.Enabled)
                {
                    if (teStoreName.Text.Length == 0)
                    {
                        allOK = false;
                    }
                }
            }

            if (ceFilterResources.Checked)
            {
                if (teResourceFilter.Text.Length == 0)
                {
                    allOK = false;
                }
            }

            // At least one of desktops or applications must be shown. With both unchecked, the
            // button stays disabled.
            if (!ceDisplayDesktops.Checked && !ceDisplayApps.Checked)
                {
                allOK = false;
            }
            
            
            // Secondary rules apply only while the secondary broker is enabled, and then the
            // beacon box must also be non-empty. A disabled secondary never blocks saving.
            if (ceSecondaryEnabled.Checked)
            {
                if (teSecondaryBrokerAddress.Text.Length == 0 || teSecondaryConnectorName.Text.Length == 0)
                {
                    allOK = false;
                }
                if (_connectorType == ConnectorType.XenApp)
                {
                    if (teSecondaryStoreName.Enabled)
                    {
                        if (teSecondaryStoreName.Text.Length == 0)
                        {
                            allOK = false;
                        }
                    }
                }
                if (ceSecondaryFilterResources.Checked)
                {
                    if (teSecondaryResourceFilter.Text.Length == 0)
                    {
                        allOK = false;
                    }
                }
                if (!ceSecondaryDisplayDesktops.Checked && !ceSecondaryDisplayApps.Checked)
                {
                    allOK = false;
                }
                if (teBeacons.Text.Length == 0)
                {
                    allOK = false;
                }
            }
            sbAddUpdate.Enabled = allOK;
        }

        /// <summary>
        /// Runs once when the form is shown. The Text and Checked assignments below fire the change
        /// handlers, so store-name enabling and validation already run while fields fill. The final
        /// ValidateForm covers the type-specific changes made afterwards.
        /// </summary>
        private void FrmConnector_Load(object sender, EventArgs e)
        {
            if (_connector == null)
            {
                //New Connector
                Text = "Add ";
                // New connectors start enabled. Secondary controls stay disabled as the designer
                // set them, because the secondary check box starts unchecked.
                sbAddUpdate.Text = "Add";
                ceEnabled.Checked = true;
            }
            else
            {
                // The type stored in the existing connector overrides the one passed to the
                // constructor.
                _connectorType = _connector.Type;

                //Edit Existing Connector
                Text = "Edit ";
                sbAddUpdate.Text = "Update";

                ceEnabled.Checked = _connector.Enabled;

                teConnectorName.Text = _connector.Primary.Name;
                teBrokerAddress.Text = _connector.Primary.ConnectionURI;
                ceDisplayDesktops.Checked = _connector.Primary.DisplayDesktops;
                ceDisplayApps.Checked = _connector.Primary.DisplayApplications;
                ceSendUsernameAsUPN.Checked = _connector.Primary.UseUPNUsername;
                ceSSO.Checked = _connector.Primary.SSOEnabled;
                ceIgnoreSSL.Checked = _connector.Primary.IgnoreSSLErrors;
                // The filter box is ticked only when the filter is enabled and its data is
                // non-empty. An enabled filter with empty data loads as unchecked with empty text.
                if (_connector.Primary.ResourceFilter.Enabled)
                {
                    if (!String.IsNullOrEmpty(_connector.Primary.ResourceFilter.Data))
                    {
                        ceFilterResources.Checked = true;
                        teResourceFilter.Text = _connector.Primary.ResourceFilter.Data;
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

                // All secondary values are filled before ceSecondaryEnabled is set. Its handler
                // fires only if the value changes to true, and it must read the loaded address to
                // decide whether the store name is editable.
                if (!String.IsNullOrEmpty(_connector.Secondary.Name)){
                    teSecondaryConnectorName.Text = _connector.Secondary.Name;
                }
                teSecondaryBrokerAddress.Text = _connector.Secondary.ConnectionURI;

                ceSecondaryDisplayDesktops.Checked = _connector.Secondary.DisplayDesktops;
                ceSecondaryDisplayApps.Checked = _connector.Secondary.DisplayApplications;
                ceSecondarySendUsernameAsUPN.Checked = _connector.Secondary.UseUPNUsername;
                ceSecondarySSO.Checked = _connector.Secondary.SSOEnabled;
                ceSecondaryIgnoreSSL.Checked = _connector.Secondary.IgnoreSSLErrors;
                // Checking this box runs ceSecondaryEnabled_CheckedChanged, which is what enables
                // the secondary controls when editing.
                ceSecondaryEnabled.Checked = _connector.SecondaryEnabled;
                if (_connector.Secondary.ResourceFilter.Enabled)
                {
                    if (!String.IsNullOrEmpty(_connector.Secondary.ResourceFilter.Data))
                    {
                        ceSecondaryFilterResources.Checked = true;
                        teSecondaryResourceFilter.Text = _connector.Secondary.ResourceFilter.Data;
                    }
                    else
                    {
                        ceSecondaryFilterResources.Checked = false;
                        teSecondaryResourceFilter.Text = "";
                    }
                }
                else
                {
                    ceSecondaryFilterResources.Checked = false;
                    teSecondaryResourceFilter.Text = "";
                }
                // Beacons are joined with semicolons, then trailing ones are trimmed: ["a", "b"]
                // gives "a;b;" and then "a;b". With no beacons, the box stays empty.
                if (_connector.Beacons.Count > 0)
                {
                    String b = "";
                    foreach (string uri in _connector.Beacons)
                    {
                        b = b + uri + ";";
                    }
                    b = b.TrimEnd(';');
                    teBeacons.Text = b;
                }

                // Store names are loaded only for StoreFront; other types hide these boxes below.
                if (_connectorType == ConnectorType.XenApp)
                {
                    if (!String.IsNullOrEmpty(_connector.Primary.StoreName)) {
                        teStoreName.Text = _connector.Primary.StoreName;
                    }
                    if (!String.IsNullOrEmpty(_connector.Secondary.StoreName))
                    {
                        teSecondaryStoreName.Text = _connector.Secondary.StoreName;
                    }
                }
                
            }

            // This branch runs after the fields are filled so it can override the SSO and
            // store-name state. It also appends the type name to the "Add " or "Edit " caption.
            if (_connectorType == ConnectorType.RDS)
            {
                //RDS Connector

                //Example to insert under Broker Address
                lcBrokerExample.Text = "e.g. https://servername.domain/RDWeb/Feed/webfeed.aspx";
                lcSecondaryBrokerExample.Text = "e.g. https://servername.domain/RDWeb/Feed/webfeed.aspx";

                Text = Text + "RDS Connector";

                // RDS has no SSO, so the box is disabled and cleared, and the store-name controls
                // of both brokers are hidden.
                ceSSO.Enabled = false;
                ceSSO.Checked = false;
                lcStoreName.Enabled = false;
                lcStoreName.Visible = false;
                teStoreName.Enabled = false;
                teStoreName.Visible = false;

                lcSecondaryStoreName.Enabled = false;
                lcSecondaryStoreName.Visible = false;
                teSecondaryStoreName.Enabled = false;
                teSecondaryStoreName.Visible = false;
            }
            else if (_connectorType == ConnectorType.XenApp)
            {
                //Xenapp

                //Example to insert under Broker Address
                lcBrokerExample.Text = "e.g. https://storefront.domain.local";
                lcSecondaryBrokerExample.Text = "e.g. https://netscalar.domain.com";

                Text = Text + "StoreFront Connector";

                // Store name is editable only when the broker address has no path, as decided by
                // HasStoreInURL.
                teStoreName.Enabled = HasStoreInURL(teBrokerAddress.Text);
                // With this product capability on, primary SSO is cleared and locked. Otherwise it
                // keeps its loaded value and is editable.
                if (ProductManager.IsEnabled(currentProduct,ProductCapabilities.HideSSOForNonLocalBroker))
                {
                    ceSSO.Enabled = false;
                    ceSSO.Checked = false;
                }
                else
                {
                    ceSSO.Enabled = true;
                }
             }
            else
            {
                //Horizon

                //Example to insert under Broker Address
                lcBrokerExample.Text = "e.g. https://servername.domain/broker/xml";
                // Every type other than RDS and StoreFront falls here and, like RDS, gets no SSO
                // and no store name.
                lcSecondaryBrokerExample.Text = "e.g. https://servername.domain/broker/xml";

                Text = Text + "Horizon Connector";

                ceSSO.Enabled = false;
                ceSSO.Checked = false;
                lcStoreName.Enabled = false;
                lcStoreName.Visible = false;
                teStoreName.Enabled = false;
                teStoreName.Visible = false;

                lcSecondaryStoreName.Enabled = false;
                lcSecondaryStoreName.Visible = false;
                teSecondaryStoreName.Enabled = false;
                teSecondaryStoreName.Visible = false;
     
            }
            ValidateForm();
        }

        /// <summary>
        /// Enables or disables the secondary controls together with the check box. Unchecking keeps
        /// their values, but sbAddUpdate_Click copies none of them while the box is unchecked.
        /// </summary>
        private void ceSecondaryEnabled_CheckedChanged(object sender, EventArgs e)
        {
            teSecondaryConnectorName.Enabled = ceSecondaryEnabled.Checked;
            teSecondaryBrokerAddress.Enabled = ceSecondaryEnabled.Checked;
            ceSecondaryDisplayApps.Enabled = ceSecondaryEnabled.Checked;
            ceSecondarySendUsernameAsUPN.Enabled = ceSecondaryEnabled.Checked;
            ceSecondaryIgnoreSSL.Enabled = ceSecondaryEnabled.Checked;
            // Secondary SSO and store name are handled only for StoreFront. For other types they
            // keep the disabled state from the designer.
            if (_connectorType == ConnectorType.XenApp)
            {
                if (ProductManager.IsEnabled(currentProduct, ProductCapabilities.HideSSOForNonLocalBroker))
                {
                    ceSecondarySSO.Enabled = false;
                    ceSecondarySSO.Checked = false;
                }
                else
                {
                    ceSecondarySSO.Enabled = ceSecondaryEnabled.Checked;
                }                
                lcSecondaryStoreName.Enabled = ceSecondaryEnabled.Checked;
                if (ceSecondaryEnabled.Checked)
                {
                    // As for the primary broker, the store name box is usable only when the
                    // secondary address has no path.
                    teSecondaryStoreName.Enabled = HasStoreInURL(teSecondaryBrokerAddress.Text);
                }
                else
                {
                    teSecondaryStoreName.Enabled = false;
                }
            }
            ceSecondaryDisplayDesktops.Enabled = ceSecondaryEnabled.Checked;
            ceSecondaryFilterResources.Enabled = ceSecondaryEnabled.Checked;
            // The secondary filter text is enabled only while both the secondary broker and its
            // filter box are checked.
            if (ceSecondaryEnabled.Checked && ceSecondaryFilterResources.Checked)
            {
                teSecondaryResourceFilter.Enabled = ceSecondaryEnabled.Checked;
            }
            else
            {
                teSecondaryResourceFilter.Enabled = false;
            }
            teBeacons.Enabled = ceSecondaryEnabled.Checked;
            lcSecondaryBrokerExample.Enabled = ceSecondaryEnabled.Checked;
            lcSecondary1.Enabled = ceSecondaryEnabled.Checked;
            lcSecondary2.Enabled = ceSecondaryEnabled.Checked;
            lcSecondary3.Enabled = ceSecondaryEnabled.Checked;
            lcSecondary4.Enabled = ceSecondaryEnabled.Checked;
            lcSecondary5.Enabled = ceSecondaryEnabled.Checked;
            ValidateForm();
        }

        /// <summary>
        /// Enables the filter text with its check box; the text is kept when the box is unchecked.
        /// </summary>
        private void ceFilterResouces_CheckedChanged(object sender, EventArgs e)
        {
            teResourceFilter.Enabled = ceFilterResources.Checked;
            ValidateForm();
        }
        private void ceSecondaryFilterResources_CheckedChanged(object sender, EventArgs e)
        {
            teSecondaryResourceFilter.Enabled = ceSecondaryFilterResources.Checked;
            ValidateForm();
        }
        private void teConnectorName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        /// <summary>
        /// For StoreFront, each address edit re-evaluates the store-name box before validation
        /// reads its Enabled state.
        /// </summary>
        private void teBrokerAddress_EditValueChanged(object sender, EventArgs e)
        {
            if (_connectorType == ConnectorType.XenApp)
            {
                teStoreName.Enabled = HasStoreInURL(teBrokerAddress.Text);
            }
            ValidateForm();
        }

        private void teStoreName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void ceDisplayDesktops_CheckedChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        private void ceDisplayApps_CheckedChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void teResourceFilter_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        private void teSecondaryConnectorName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        /// <summary>
        /// Same store-name re-evaluation as for the primary address, before validation.
        /// </summary>
        private void teSecondaryBrokerAddress_EditValueChanged(object sender, EventArgs e)
        {
            if (_connectorType == ConnectorType.XenApp)
            {
                teSecondaryStoreName.Enabled = HasStoreInURL(teSecondaryBrokerAddress.Text);
            }
            ValidateForm();
        }

        private void teSecondaryStoreName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void ceSecondaryDisplayDesktops_CheckedChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        private void ceSecondaryDisplayApps_CheckedChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void teSecondaryResourceFilter_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void teBeacons_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        /// <summary>
        /// Builds a new Connector instead of changing the original, so any setting this form does
        /// not cover keeps the Connector default rather than the edited value.
        /// </summary>
        private void sbAddUpdate_Click(object sender, EventArgs e)
        {
            _connector = new Connector();

            _connector.Type = _connectorType;
            _connector.Enabled = ceEnabled.Checked;
            _connector.Primary.Name = teConnectorName.Text;
            _connector.Primary.ConnectionURI = teBrokerAddress.Text;
            _connector.Primary.DisplayDesktops = ceDisplayDesktops.Checked;
            _connector.Primary.DisplayApplications = ceDisplayApps.Checked;
            _connector.Primary.UseUPNUsername = ceSendUsernameAsUPN.Checked;
            _connector.Primary.IgnoreSSLErrors = ceIgnoreSSL.Checked;
            // SSO and store name are saved only for StoreFront, and the store name only while its
            // box is enabled. A store typed before a path was added to the address is therefore
            // dropped.
            if (_connector.Type == ConnectorType.XenApp)
            {
                _connector.Primary.SSOEnabled = ceSSO.Checked;
                if (teStoreName.Enabled)
                {
                    _connector.Primary.StoreName = teStoreName.Text;
                }
            }

            // An unchecked filter is not assigned, which leaves the new Connector's default
            // filter.
            if (ceFilterResources.Checked)
            {
                _connector.Primary.ResourceFilter = new ValueBool<String>(true, teResourceFilter.Text);
            }
            // Secondary settings and beacons are copied only when the secondary broker is enabled.
            // Otherwise SecondaryEnabled keeps its default.
            if (ceSecondaryEnabled.Checked)
            {
                _connector.SecondaryEnabled = true;
                _connector.Secondary.Name = teSecondaryConnectorName.Text;
                _connector.Secondary.ConnectionURI = teSecondaryBrokerAddress.Text;
                _connector.Secondary.DisplayDesktops = ceSecondaryDisplayDesktops.Checked;
                _connector.Secondary.DisplayApplications = ceSecondaryDisplayApps.Checked;
                _connector.Secondary.UseUPNUsername = ceSecondarySendUsernameAsUPN.Checked;
                _connector.Secondary.IgnoreSSLErrors = ceSecondaryIgnoreSSL.Checked;
                if (_connector.Type == ConnectorType.XenApp)
                {
                    _connector.Secondary.SSOEnabled = ceSecondarySSO.Checked;
                    if (teSecondaryStoreName.Enabled)
                    {
                        _connector.Secondary.StoreName = teSecondaryStoreName.Text;
                    }
                }
                if (ceSecondaryFilterResources.Checked)
                {
                    _connector.Secondary.ResourceFilter = new ValueBool<String>(true, teSecondaryResourceFilter.Text);
                }
                // Empty pieces are dropped, so "a;;b;" yields two beacons, "a" and "b". Spaces
                // around a piece are kept.
                foreach (string uri in teBeacons.Text.Split(new[]{';'}, StringSplitOptions.RemoveEmptyEntries))
                {
                    _connector.Beacons.Add(uri);
                }
            }

            if (_connector.Type == ConnectorType.RDS)
            {
                if (!teBrokerAddress.Text.TrimEnd().ToLower().EndsWith("/webfeed.aspx"))
                {
                    if (XtraMessageBox.Show("A normal RDS Broker address ends with /Feed/webfeed.aspx. Do you want to continue anyway? ", "PrileRex Connector", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                    {
                        ValidateForm();
                    }
                    else
                    {
                        return;
                    }
                }
            }
            
            if (_connector.Type == ConnectorType.Horizon)
            {
                if (!teBrokerAddress.Text.TrimEnd().ToLower().EndsWith("/xml"))
                {
                    if (XtraMessageBox.Show("A normal Horizon Broker address ends with /broker/xml. Do you want to continue anyway? ", "PrileRex Connector", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) == DialogResult.Yes)
                    {
                        ValidateForm();
                    }
                    else
                    {
                        return;
                    }
                }
            }
            

            // Setting DialogResult closes the modal dialog with OK.
            DialogResult = DialogResult.OK;
        }

        /// <summary>
        /// The designer also makes this the form's CancelButton and gives it DialogResult Cancel,
        /// so Esc ends the dialog the same way.
        /// </summary>
        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private bool HasStoreInURL(string url)
        {

            bool StoreInURL = true;
            try
            {
                if (!(url.StartsWith("http://", StringComparison.OrdinalIgnoreCase) || url.StartsWith("https://", StringComparison.OrdinalIgnoreCase)))
                {
                    url = "http://" + url;
                }
                Uri u = new Uri(url);
                if (u.AbsolutePath != "/")
                {
                    StoreInURL = false;
                }
            }
            catch
            {
            }
            return StoreInURL;
        }

        /// <summary>
        /// Releases the designer container, when there is one, before the base form disposes its
        /// controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            ComponentResourceManager resources = new ComponentResourceManager(typeof(FrmConnector));
            GroupBox2 = new GroupBox();
            ceSendUsernameAsUPN = new CheckEdit();
            labelControl2 = new LabelControl();
            teResourceFilter = new TextEdit();
            ceFilterResources = new CheckEdit();
            ceDisplayDesktops = new CheckEdit();
            teStoreName = new TextEdit();
            lcStoreName = new LabelControl();
            teBrokerAddress = new TextEdit();
            LabelControl63 = new LabelControl();
            LabelControl1 = new LabelControl();
            lcBrokerExample = new LabelControl();
            teConnectorName = new TextEdit();
            ceSSO = new CheckEdit();
            ceIgnoreSSL = new CheckEdit();
            ceDisplayApps = new CheckEdit();
            ceEnabled = new CheckEdit();
            sbCancel = new SimpleButton();
            sbAddUpdate = new SimpleButton();
            GroupBox1 = new GroupBox();
            ceSecondarySendUsernameAsUPN = new CheckEdit();
            lcSecondary5 = new LabelControl();
            ceSecondaryDisplayDesktops = new CheckEdit();
            teSecondaryResourceFilter = new TextEdit();
            ceSecondaryFilterResources = new CheckEdit();
            teSecondaryStoreName = new TextEdit();
            lcSecondaryStoreName = new LabelControl();
            lcSecondary1 = new LabelControl();
            teSecondaryConnectorName = new TextEdit();
            teSecondaryBrokerAddress = new TextEdit();
            ceSecondaryEnabled = new CheckEdit();
            lcSecondary2 = new LabelControl();
            lcSecondaryBrokerExample = new LabelControl();
            ceSecondarySSO = new CheckEdit();
            ceSecondaryIgnoreSSL = new CheckEdit();
            ceSecondaryDisplayApps = new CheckEdit();
            SeparatorControl1 = new SeparatorControl();
            lcSecondary4 = new LabelControl();
            teBeacons = new TextEdit();
            lcSecondary3 = new LabelControl();
            GroupBox2.SuspendLayout();
            ((ISupportInitialize)ceSendUsernameAsUPN.Properties).BeginInit();
            ((ISupportInitialize)teResourceFilter.Properties).BeginInit();
            ((ISupportInitialize)ceFilterResources.Properties).BeginInit();
            ((ISupportInitialize)ceDisplayDesktops.Properties).BeginInit();
            ((ISupportInitialize)teStoreName.Properties).BeginInit();
            ((ISupportInitialize)teBrokerAddress.Properties).BeginInit();
            ((ISupportInitialize)teConnectorName.Properties).BeginInit();
            ((ISupportInitialize)ceSSO.Properties).BeginInit();
            ((ISupportInitialize)ceIgnoreSSL.Properties).BeginInit();
            ((ISupportInitialize)ceDisplayApps.Properties).BeginInit();
            ((ISupportInitialize)ceEnabled.Properties).BeginInit();
            GroupBox1.SuspendLayout();
            ((ISupportInitialize)ceSecondarySendUsernameAsUPN.Properties).BeginInit();
            ((ISupportInitialize)ceSecondaryDisplayDesktops.Properties).BeginInit();
            ((ISupportInitialize)teSecondaryResourceFilter.Properties).BeginInit();
            ((ISupportInitialize)ceSecondaryFilterResources.Properties).BeginInit();
            ((ISupportInitialize)teSecondaryStoreName.Properties).BeginInit();
            ((ISupportInitialize)teSecondaryConnectorName.Properties).BeginInit();
            ((ISupportInitialize)teSecondaryBrokerAddress.Properties).BeginInit();
            ((ISupportInitialize)ceSecondaryEnabled.Properties).BeginInit();
            ((ISupportInitialize)ceSecondarySSO.Properties).BeginInit();
            ((ISupportInitialize)ceSecondaryIgnoreSSL.Properties).BeginInit();
            ((ISupportInitialize)ceSecondaryDisplayApps.Properties).BeginInit();
            ((ISupportInitialize)SeparatorControl1).BeginInit();
            ((ISupportInitialize)teBeacons.Properties).BeginInit();
            SuspendLayout();
            // 
            // GroupBox2
            // 
            GroupBox2.Controls.Add(ceSendUsernameAsUPN);
            GroupBox2.Controls.Add(labelControl2);
            GroupBox2.Controls.Add(teResourceFilter);
            GroupBox2.Controls.Add(ceFilterResources);
            GroupBox2.Controls.Add(ceDisplayDesktops);
            GroupBox2.Controls.Add(teStoreName);
            GroupBox2.Controls.Add(lcStoreName);
            GroupBox2.Controls.Add(teBrokerAddress);
            GroupBox2.Controls.Add(LabelControl63);
            GroupBox2.Controls.Add(LabelControl1);
            GroupBox2.Controls.Add(lcBrokerExample);
            GroupBox2.Controls.Add(teConnectorName);
            GroupBox2.Controls.Add(ceSSO);
            GroupBox2.Controls.Add(ceIgnoreSSL);
            GroupBox2.Controls.Add(ceDisplayApps);
            GroupBox2.Location = new Point(12, 47);
            GroupBox2.Name = "GroupBox2";
            GroupBox2.Size = new Size(452, 263);
            GroupBox2.TabIndex = 2;
            GroupBox2.TabStop = false;
            GroupBox2.Text = "Primary Broker";
            // 
            // ceSendUsernameAsUPN
            // 
            ceSendUsernameAsUPN.Location = new Point(211, 141);
            ceSendUsernameAsUPN.Name = "ceSendUsernameAsUPN";
            ceSendUsernameAsUPN.Properties.Caption = "Send username in UPN format";
            ceSendUsernameAsUPN.Size = new Size(173, 20);
            ceSendUsernameAsUPN.TabIndex = 55;
            // 
            // labelControl2
            // 
            labelControl2.Appearance.Options.UseTextOptions = true;
            labelControl2.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            labelControl2.AutoSizeMode = LabelAutoSizeMode.None;
            labelControl2.Location = new Point(54, 241);
            labelControl2.Name = "labelControl2";
            labelControl2.Size = new Size(388, 13);
            labelControl2.TabIndex = 54;
            labelControl2.Text = "(use a Regular Expression to determine which resources are displayed to users)";
            // 
            // teResourceFilter
            // 
            teResourceFilter.Enabled = false;
            teResourceFilter.Location = new Point(32, 215);
            teResourceFilter.Name = "teResourceFilter";
            teResourceFilter.Size = new Size(410, 20);
            teResourceFilter.TabIndex = 9;
            teResourceFilter.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teResourceFilter.EditValueChanged += new EventHandler(teResourceFilter_EditValueChanged);
            // 
            // ceFilterResources
            // 
            ceFilterResources.Location = new Point(4, 190);
            ceFilterResources.Name = "ceFilterResources";
            ceFilterResources.Properties.Caption = "Filter Resources";
            ceFilterResources.Size = new Size(159, 20);
            ceFilterResources.TabIndex = 8;
            ceFilterResources.CheckedChanged += new EventHandler(ceFilterResouces_CheckedChanged);
            // 
            // ceDisplayDesktops
            // 
            ceDisplayDesktops.Location = new Point(4, 165);
            ceDisplayDesktops.Name = "ceDisplayDesktops";
            ceDisplayDesktops.Properties.Caption = "Display Desktop Resources";
            ceDisplayDesktops.Size = new Size(159, 20);
            ceDisplayDesktops.TabIndex = 6;
            ceDisplayDesktops.CheckedChanged += new EventHandler(ceDisplayDesktops_CheckedChanged);
            // 
            // teStoreName
            // 
            teStoreName.Location = new Point(278, 115);
            teStoreName.Name = "teStoreName";
            teStoreName.Size = new Size(164, 20);
            teStoreName.TabIndex = 3;
            teStoreName.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teStoreName.EditValueChanged += new EventHandler(teStoreName_EditValueChanged);
            // 
            // lcStoreName
            // 
            lcStoreName.Location = new Point(212, 118);
            lcStoreName.Name = "lcStoreName";
            lcStoreName.Size = new Size(60, 13);
            lcStoreName.TabIndex = 49;
            lcStoreName.Text = "Store Name:";
            // 
            // teBrokerAddress
            // 
            teBrokerAddress.Location = new Point(101, 60);
            teBrokerAddress.Name = "teBrokerAddress";
            teBrokerAddress.Size = new Size(343, 20);
            teBrokerAddress.TabIndex = 2;
            teBrokerAddress.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teBrokerAddress.EditValueChanged += new EventHandler(teBrokerAddress_EditValueChanged);
            // 
            // LabelControl63
            // 
            LabelControl63.Location = new Point(17, 63);
            LabelControl63.Name = "LabelControl63";
            LabelControl63.Size = new Size(77, 13);
            LabelControl63.TabIndex = 25;
            LabelControl63.Text = "Broker Address:";
            // 
            // LabelControl1
            // 
            LabelControl1.Location = new Point(10, 29);
            LabelControl1.Name = "LabelControl1";
            LabelControl1.Size = new Size(84, 13);
            LabelControl1.TabIndex = 12;
            LabelControl1.Text = "Connector Name:";
            // 
            // lcBrokerExample
            // 
            lcBrokerExample.Appearance.Options.UseTextOptions = true;
            lcBrokerExample.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            lcBrokerExample.AutoSizeMode = LabelAutoSizeMode.None;
            lcBrokerExample.Location = new Point(99, 86);
            lcBrokerExample.Name = "lcBrokerExample";
            lcBrokerExample.Size = new Size(343, 13);
            lcBrokerExample.TabIndex = 27;
            lcBrokerExample.Text = "e.g. https://servername.domain/broker/xml";
            // 
            // teConnectorName
            // 
            teConnectorName.Location = new Point(101, 26);
            teConnectorName.Name = "teConnectorName";
            teConnectorName.Size = new Size(343, 20);
            teConnectorName.TabIndex = 1;
            teConnectorName.EditValueChanged += new EventHandler(teConnectorName_EditValueChanged);
            // 
            // ceSSO
            // 
            ceSSO.Location = new Point(4, 115);
            ceSSO.Name = "ceSSO";
            ceSSO.Properties.Caption = "Use Local Credentials (SSO)";
            ceSSO.Size = new Size(159, 20);
            ceSSO.TabIndex = 4;
            ceSSO.ToolTip = resources.GetString("ceSSO.ToolTip");
            // 
            // ceIgnoreSSL
            // 
            ceIgnoreSSL.Location = new Point(4, 140);
            ceIgnoreSSL.Name = "ceIgnoreSSL";
            ceIgnoreSSL.Properties.Caption = "Ignore SSL Errors";
            ceIgnoreSSL.Size = new Size(110, 20);
            ceIgnoreSSL.TabIndex = 5;
            ceIgnoreSSL.ToolTip = resources.GetString("ceIgnoreSSL.ToolTip");
            // 
            // ceDisplayApps
            // 
            ceDisplayApps.Location = new Point(211, 165);
            ceDisplayApps.Name = "ceDisplayApps";
            ceDisplayApps.Properties.Caption = "Display Remote Applications";
            ceDisplayApps.Size = new Size(159, 20);
            ceDisplayApps.TabIndex = 7;
            ceDisplayApps.CheckedChanged += new EventHandler(ceDisplayApps_CheckedChanged);
            // 
            // ceEnabled
            // 
            ceEnabled.Location = new Point(12, 12);
            ceEnabled.Name = "ceEnabled";
            ceEnabled.Properties.Caption = "Connector Enabled";
            ceEnabled.Size = new Size(116, 20);
            ceEnabled.TabIndex = 1;
            // 
            // sbCancel
            // 
            sbCancel.DialogResult = DialogResult.Cancel;
            sbCancel.Location = new Point(377, 704);
            sbCancel.Name = "sbCancel";
            sbCancel.Size = new Size(75, 23);
            sbCancel.TabIndex = 5;
            sbCancel.Text = "Cancel";
            sbCancel.Click += new EventHandler(sbCancel_Click);
            // 
            // sbAddUpdate
            // 
            sbAddUpdate.Enabled = false;
            sbAddUpdate.Location = new Point(286, 704);
            sbAddUpdate.Name = "sbAddUpdate";
            sbAddUpdate.Size = new Size(75, 23);
            sbAddUpdate.TabIndex = 4;
            sbAddUpdate.Text = "Add";
            sbAddUpdate.Click += new EventHandler(sbAddUpdate_Click);
            // 
            // GroupBox1
            // 
            GroupBox1.Controls.Add(ceSecondarySendUsernameAsUPN);
            GroupBox1.Controls.Add(lcSecondary5);
            GroupBox1.Controls.Add(ceSecondaryDisplayDesktops);
            GroupBox1.Controls.Add(teSecondaryResourceFilter);
            GroupBox1.Controls.Add(ceSecondaryFilterResources);
            GroupBox1.Controls.Add(teSecondaryStoreName);
            GroupBox1.Controls.Add(lcSecondaryStoreName);
            GroupBox1.Controls.Add(lcSecondary1);
            GroupBox1.Controls.Add(teSecondaryConnectorName);
            GroupBox1.Controls.Add(teSecondaryBrokerAddress);
            GroupBox1.Controls.Add(ceSecondaryEnabled);
            GroupBox1.Controls.Add(lcSecondary2);
            GroupBox1.Controls.Add(lcSecondaryBrokerExample);
            GroupBox1.Controls.Add(ceSecondarySSO);
            GroupBox1.Controls.Add(ceSecondaryIgnoreSSL);
            GroupBox1.Controls.Add(ceSecondaryDisplayApps);
            GroupBox1.Controls.Add(SeparatorControl1);
            GroupBox1.Controls.Add(lcSecondary4);
            GroupBox1.Controls.Add(teBeacons);
            GroupBox1.Controls.Add(lcSecondary3);
            GroupBox1.Location = new Point(12, 325);
            GroupBox1.Name = "GroupBox1";
            GroupBox1.Size = new Size(452, 373);
            GroupBox1.TabIndex = 3;
            GroupBox1.TabStop = false;
            GroupBox1.Text = "Secondary Broker";
            // 
            // ceSecondarySendUsernameAsUPN
            // 
            ceSecondarySendUsernameAsUPN.Enabled = false;
            ceSecondarySendUsernameAsUPN.Location = new Point(211, 159);
            ceSecondarySendUsernameAsUPN.Name = "ceSecondarySendUsernameAsUPN";
            ceSecondarySendUsernameAsUPN.Properties.Caption = "Send username in UPN format";
            ceSecondarySendUsernameAsUPN.Size = new Size(173, 20);
            ceSecondarySendUsernameAsUPN.TabIndex = 58;
            // 
            // lcSecondary5
            // 
            lcSecondary5.Appearance.Options.UseTextOptions = true;
            lcSecondary5.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            lcSecondary5.AutoSizeMode = LabelAutoSizeMode.None;
            lcSecondary5.Enabled = false;
            lcSecondary5.Location = new Point(55, 259);
            lcSecondary5.Name = "lcSecondary5";
            lcSecondary5.Size = new Size(388, 13);
            lcSecondary5.TabIndex = 57;
            lcSecondary5.Text = "(use a Regular Expression to determine which resources are displayed to users)";
            // 
            // ceSecondaryDisplayDesktops
            // 
            ceSecondaryDisplayDesktops.Enabled = false;
            ceSecondaryDisplayDesktops.Location = new Point(4, 184);
            ceSecondaryDisplayDesktops.Name = "ceSecondaryDisplayDesktops";
            ceSecondaryDisplayDesktops.Properties.Caption = "Display Desktop Resources";
            ceSecondaryDisplayDesktops.Size = new Size(159, 20);
            ceSecondaryDisplayDesktops.TabIndex = 7;
            ceSecondaryDisplayDesktops.CheckedChanged += new EventHandler(ceSecondaryDisplayDesktops_CheckedChanged);
            // 
            // teSecondaryResourceFilter
            // 
            teSecondaryResourceFilter.Enabled = false;
            teSecondaryResourceFilter.Location = new Point(32, 233);
            teSecondaryResourceFilter.Name = "teSecondaryResourceFilter";
            teSecondaryResourceFilter.Size = new Size(410, 20);
            teSecondaryResourceFilter.TabIndex = 10;
            teSecondaryResourceFilter.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teSecondaryResourceFilter.EditValueChanged += new EventHandler(teSecondaryResourceFilter_EditValueChanged);
            // 
            // ceSecondaryFilterResources
            // 
            ceSecondaryFilterResources.Enabled = false;
            ceSecondaryFilterResources.Location = new Point(4, 209);
            ceSecondaryFilterResources.Name = "ceSecondaryFilterResources";
            ceSecondaryFilterResources.Properties.Caption = "Filter Resources";
            ceSecondaryFilterResources.Size = new Size(159, 20);
            ceSecondaryFilterResources.TabIndex = 9;
            ceSecondaryFilterResources.CheckedChanged += new EventHandler(ceSecondaryFilterResources_CheckedChanged);
            // 
            // teSecondaryStoreName
            // 
            teSecondaryStoreName.Enabled = false;
            teSecondaryStoreName.Location = new Point(278, 133);
            teSecondaryStoreName.Name = "teSecondaryStoreName";
            teSecondaryStoreName.Size = new Size(164, 20);
            teSecondaryStoreName.TabIndex = 4;
            teSecondaryStoreName.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teSecondaryStoreName.EditValueChanged += new EventHandler(teSecondaryStoreName_EditValueChanged);
            // 
            // lcSecondaryStoreName
            // 
            lcSecondaryStoreName.Enabled = false;
            lcSecondaryStoreName.Location = new Point(212, 136);
            lcSecondaryStoreName.Name = "lcSecondaryStoreName";
            lcSecondaryStoreName.Size = new Size(60, 13);
            lcSecondaryStoreName.TabIndex = 47;
            lcSecondaryStoreName.Text = "Store Name:";
            // 
            // lcSecondary1
            // 
            lcSecondary1.Enabled = false;
            lcSecondary1.Location = new Point(10, 52);
            lcSecondary1.Name = "lcSecondary1";
            lcSecondary1.Size = new Size(84, 13);
            lcSecondary1.TabIndex = 46;
            lcSecondary1.Text = "Connector Name:";
            // 
            // teSecondaryConnectorName
            // 
            teSecondaryConnectorName.Enabled = false;
            teSecondaryConnectorName.Location = new Point(101, 49);
            teSecondaryConnectorName.Name = "teSecondaryConnectorName";
            teSecondaryConnectorName.Size = new Size(341, 20);
            teSecondaryConnectorName.TabIndex = 2;
            teSecondaryConnectorName.EditValueChanged += new EventHandler(teSecondaryConnectorName_EditValueChanged);
            // 
            // teSecondaryBrokerAddress
            // 
            teSecondaryBrokerAddress.Enabled = false;
            teSecondaryBrokerAddress.Location = new Point(101, 83);
            teSecondaryBrokerAddress.Name = "teSecondaryBrokerAddress";
            teSecondaryBrokerAddress.Size = new Size(341, 20);
            teSecondaryBrokerAddress.TabIndex = 3;
            teSecondaryBrokerAddress.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teSecondaryBrokerAddress.EditValueChanged += new EventHandler(teSecondaryBrokerAddress_EditValueChanged);
            // 
            // ceSecondaryEnabled
            // 
            ceSecondaryEnabled.Location = new Point(11, 20);
            ceSecondaryEnabled.Name = "ceSecondaryEnabled";
            ceSecondaryEnabled.Properties.Caption = "Enabled";
            ceSecondaryEnabled.Size = new Size(69, 20);
            ceSecondaryEnabled.TabIndex = 1;
            ceSecondaryEnabled.CheckedChanged += new EventHandler(ceSecondaryEnabled_CheckedChanged);
            // 
            // lcSecondary2
            // 
            lcSecondary2.Enabled = false;
            lcSecondary2.Location = new Point(17, 86);
            lcSecondary2.Name = "lcSecondary2";
            lcSecondary2.Size = new Size(77, 13);
            lcSecondary2.TabIndex = 38;
            lcSecondary2.Text = "Broker Address:";
            // 
            // lcSecondaryBrokerExample
            // 
            lcSecondaryBrokerExample.Appearance.Options.UseTextOptions = true;
            lcSecondaryBrokerExample.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            lcSecondaryBrokerExample.AutoSizeMode = LabelAutoSizeMode.None;
            lcSecondaryBrokerExample.Enabled = false;
            lcSecondaryBrokerExample.Location = new Point(101, 109);
            lcSecondaryBrokerExample.Name = "lcSecondaryBrokerExample";
            lcSecondaryBrokerExample.Size = new Size(341, 13);
            lcSecondaryBrokerExample.TabIndex = 41;
            lcSecondaryBrokerExample.Text = "e.g. https://servername.domain/broker/xml";
            // 
            // ceSecondarySSO
            // 
            ceSecondarySSO.Enabled = false;
            ceSecondarySSO.Location = new Point(4, 134);
            ceSecondarySSO.Name = "ceSecondarySSO";
            ceSecondarySSO.Properties.Caption = "Use Local Credentials (SSO)";
            ceSecondarySSO.Size = new Size(159, 20);
            ceSecondarySSO.TabIndex = 5;
            ceSecondarySSO.ToolTip = resources.GetString("ceSecondarySSO.ToolTip");
            // 
            // ceSecondaryIgnoreSSL
            // 
            ceSecondaryIgnoreSSL.Enabled = false;
            ceSecondaryIgnoreSSL.Location = new Point(4, 159);
            ceSecondaryIgnoreSSL.Name = "ceSecondaryIgnoreSSL";
            ceSecondaryIgnoreSSL.Properties.Caption = "Ignore SSL Errors";
            ceSecondaryIgnoreSSL.Size = new Size(110, 20);
            ceSecondaryIgnoreSSL.TabIndex = 6;
            ceSecondaryIgnoreSSL.ToolTip = resources.GetString("ceSecondaryIgnoreSSL.ToolTip");
            // 
            // ceSecondaryDisplayApps
            // 
            ceSecondaryDisplayApps.Enabled = false;
            ceSecondaryDisplayApps.Location = new Point(211, 184);
            ceSecondaryDisplayApps.Name = "ceSecondaryDisplayApps";
            ceSecondaryDisplayApps.Properties.Caption = "Display Remote Applications";
            ceSecondaryDisplayApps.Size = new Size(159, 20);
            ceSecondaryDisplayApps.TabIndex = 8;
            ceSecondaryDisplayApps.ToolTip = resources.GetString("ceSecondaryDisplayApps.ToolTip");
            ceSecondaryDisplayApps.CheckedChanged += new EventHandler(ceSecondaryDisplayApps_CheckedChanged);
            // 
            // SeparatorControl1
            // 
            SeparatorControl1.Location = new Point(11, 278);
            SeparatorControl1.Name = "SeparatorControl1";
            SeparatorControl1.Size = new Size(431, 23);
            SeparatorControl1.TabIndex = 37;
            // 
            // lcSecondary4
            // 
            lcSecondary4.Appearance.Options.UseTextOptions = true;
            lcSecondary4.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            lcSecondary4.AutoSizeMode = LabelAutoSizeMode.None;
            lcSecondary4.Enabled = false;
            lcSecondary4.Location = new Point(211, 352);
            lcSecondary4.Name = "lcSecondary4";
            lcSecondary4.Size = new Size(231, 13);
            lcSecondary4.TabIndex = 36;
            lcSecondary4.Text = "(a semicolon delitmeted list of URL's to contact)";
            // 
            // teBeacons
            // 
            teBeacons.Enabled = false;
            teBeacons.Location = new Point(32, 326);
            teBeacons.Name = "teBeacons";
            teBeacons.Size = new Size(410, 20);
            teBeacons.TabIndex = 11;
            teBeacons.ToolTip = "The address of the store you wish to communicate with, E.G: http://storefront.internal.local/citrix/store";
            teBeacons.EditValueChanged += new EventHandler(teBeacons_EditValueChanged);
            // 
            // lcSecondary3
            // 
            lcSecondary3.Enabled = false;
            lcSecondary3.Location = new Point(19, 307);
            lcSecondary3.Name = "lcSecondary3";
            lcSecondary3.Size = new Size(305, 13);
            lcSecondary3.TabIndex = 34;
            lcSecondary3.Text = "Use Secondary Broker if the following URL's are not contactable";
            // 
            // FrmConnector
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = sbCancel;
            ClientSize = new Size(476, 740);
            Controls.Add(GroupBox2);
            Controls.Add(ceEnabled);
            Controls.Add(sbCancel);
            Controls.Add(sbAddUpdate);
            Controls.Add(GroupBox1);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmConnector";
            StartPosition = FormStartPosition.CenterParent;
            Text = "Add Connector";
            Load += new EventHandler(FrmConnector_Load);
            GroupBox2.ResumeLayout(false);
            GroupBox2.PerformLayout();
            ((ISupportInitialize)ceSendUsernameAsUPN.Properties).EndInit();
            ((ISupportInitialize)teResourceFilter.Properties).EndInit();
            ((ISupportInitialize)ceFilterResources.Properties).EndInit();
            ((ISupportInitialize)ceDisplayDesktops.Properties).EndInit();
            ((ISupportInitialize)teStoreName.Properties).EndInit();
            ((ISupportInitialize)teBrokerAddress.Properties).EndInit();
            ((ISupportInitialize)teConnectorName.Properties).EndInit();
            ((ISupportInitialize)ceSSO.Properties).EndInit();
            ((ISupportInitialize)ceIgnoreSSL.Properties).EndInit();
            ((ISupportInitialize)ceDisplayApps.Properties).EndInit();
            ((ISupportInitialize)ceEnabled.Properties).EndInit();
            GroupBox1.ResumeLayout(false);
            GroupBox1.PerformLayout();
            ((ISupportInitialize)ceSecondarySendUsernameAsUPN.Properties).EndInit();
            ((ISupportInitialize)ceSecondaryDisplayDesktops.Properties).EndInit();
            ((ISupportInitialize)teSecondaryResourceFilter.Properties).EndInit();
            ((ISupportInitialize)ceSecondaryFilterResources.Properties).EndInit();
            ((ISupportInitialize)teSecondaryStoreName.Properties).EndInit();
            ((ISupportInitialize)teSecondaryConnectorName.Properties).EndInit();
            ((ISupportInitialize)teSecondaryBrokerAddress.Properties).EndInit();
            ((ISupportInitialize)ceSecondaryEnabled.Properties).EndInit();
            ((ISupportInitialize)ceSecondarySSO.Properties).EndInit();
            ((ISupportInitialize)ceSecondaryIgnoreSSL.Properties).EndInit();
            ((ISupportInitialize)ceSecondaryDisplayApps.Properties).EndInit();
            ((ISupportInitialize)SeparatorControl1).EndInit();
            ((ISupportInitialize)teBeacons.Properties).EndInit();
            ResumeLayout(false);
        }
    }
}
