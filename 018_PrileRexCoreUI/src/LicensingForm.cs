/*
 * Shows the details of a license key and lets the user try out and accept a replacement key.
 * Squiggles.GetDetailsFromKey decodes each key, and the result fills read-only controls. The
 * caller sets LicenseKey, and optionally PromptExpiryDays and ShowLicenseKey, before the form is
 * shown, because the Shown handler reads them. Typing enables Test, and a passing test stores a
 * candidate key and enables Apply. Apply, or answering Yes while closing, copies that candidate
 * into the key that LicenseKey returns. The _newLicenseAvailable flag links the Test, Apply and
 * closing handlers.
 */
using System;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Core.Products;
using PrileRex.Core.Security;

namespace PrileRex.Core.UI
{
    public class LicensingForm : XtraForm
    {
        /// <summary>
        /// The accepted key. Only the Apply button or a Yes answer while closing replaces it.
        /// </summary>
        private string _licenseKey;
        /// <summary>
        /// Captured from the memo at test time, so edits made after a test do not change what gets
        /// applied.
        /// </summary>
        private string _newLicenseKey;
        /// <summary>
        /// Set by a test that passes and cleared by a rejected test or by Apply. While true,
        /// closing the form asks whether to apply.
        /// </summary>
        private bool _newLicenseAvailable;
        /// <summary>
        /// Threshold in days for near-expiry warnings. The default of 0 turns these warnings off.
        /// </summary>
        public int _promptExpiryDays;

        private ProductType _productType;
        /// <summary>
        /// Assigned only in the Shown handler, from the key the caller supplied.
        /// </summary>
        private LicenseFileV2 _licenseFile; 
        /// <summary>
        /// When false, ApplyLicense fills the details controls but leaves the memo empty.
        /// </summary>
        private bool _showLicenseKey;

        #region Form Initialization

        /// <summary>
        /// Sets every field to its default. The caller must set the properties after construction
        /// and before the form is shown.
        /// </summary>
        public LicensingForm(ProductType productType)
        {
            InitializeComponent();

            _licenseKey = null;
            _promptExpiryDays = 0;

            _newLicenseAvailable = false;
            _newLicenseKey = null;

            _showLicenseKey = false;
            _productType = productType;

        }

        public string LicenseKey
        {
            get { return _licenseKey; }
            set { _licenseKey = value; }
        }

        public int PromptExpiryDays
        {
            set { _promptExpiryDays =  value; }
        }

        public bool ShowLicenseKey
        {
            set { _showLicenseKey = value; }
        }

        /// <summary>
        /// Runs when the form is first shown. A null key skips decoding, so the details stay at
        /// their designer defaults. A null result, Validated being false, or an unmapped edition or
        /// type thrown from ApplyLicense all end in the same generic error message.
        /// </summary>
        private void LicenseDetailsForm_Shown(object sender, EventArgs e)
        {
            if (_licenseKey != null)
            {
                try
                {
                    _licenseFile = ApplyLicense(_licenseKey);

                    if (_licenseFile == null || !_licenseFile.Validated)
                    {
                        // An empty exception that sends this case to the shared catch message.
                        throw new Exception();
                    }
                    else
                    {
                        // A decoded license can still be rejected. ValidatedErrorText then
                        // supplies the message.
                        if (!_licenseFile.IsValidLicense)
                        {
                            XtraMessageBox.Show(_licenseFile.ValidatedErrorText, _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        }
                        else if (_licenseFile.EditionType == EditionType.TRIAL)
                        {
                            if (_licenseFile.HasTrialExpired)
                            {
                                XtraMessageBox.Show("Your trial license has expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            else if (_promptExpiryDays > 0 && _licenseFile.DaysToExpire <= _promptExpiryDays)
                            {
                                // Warns only when the threshold is positive and the remaining days
                                // fall within it. For example, with a threshold of 14 and
                                // DaysToExpire of 3, the message reads "expires in 3 days".
                                XtraMessageBox.Show("Your trial license expires " + ExpiresText(_licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }
                        else if (_licenseFile.EditionType == EditionType.SAAS)
                        {
                            // SAAS licenses use the same HasTrialExpired flag and threshold check
                            // as trial licenses.
                            if (_licenseFile.HasTrialExpired)
                            {
                                XtraMessageBox.Show("Your Saas Enterprise license has expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            else if (_promptExpiryDays > 0 && _licenseFile.DaysToExpire <= _promptExpiryDays)
                            {
                                XtraMessageBox.Show("Your Saas Enterprise license expires " + ExpiresText(_licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }
                    }
                }
                catch
                {
                    XtraMessageBox.Show("The current license is invalid", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
            }
        }

        /// <summary>
        /// Builds the suffix for the expiry warnings. For example, 5 gives "in 5 days", 1 gives "in
        /// 1 day", and 0 or any negative value gives "today".
        /// </summary>
        private string ExpiresText(int daysToExpire)
        {
            if (daysToExpire > 1)
            {
                return "in " + daysToExpire.ToString() + " days";
            }

            if (daysToExpire == 1)
            {
                return "in " + daysToExpire.ToString() + " day";
            }

            return "today";
        }

        #endregion

        #region Validation

        /// <summary>
        /// Decodes a key and copies its fields into the details controls. It returns the result so
        /// each caller can run its own checks. A null result leaves the controls unchanged. The
        /// index mappers can throw after teCompany has already been set.
        /// </summary>
        private LicenseFileV2 ApplyLicense(string licenseKey)
        {
            LicenseFileV2 licenseFile = Squiggles.GetDetailsFromKey(licenseKey, _productType, true);

            if (licenseFile != null)
            {
                teCompany.Text = licenseFile.Company;

                // These indexes must follow the order of the items that InitializeComponent adds
                // to each combo box.
                cbeEdition.SelectedIndex = GetEditionIndex(licenseFile.EditionType);
                cbeType.SelectedIndex = GetTypeIndex(licenseFile.LicenseType);

                teSeats.Text = licenseFile.Count.ToString();
                deExpiry.DateTime = licenseFile.Expiry;

                if (_showLicenseKey)
                {
                    meLicense.Text = licenseKey;
                }

                // Hides the domain labels for other types, so a domain from a key tested earlier
                // does not stay visible.
                if (licenseFile.LicenseType == LicenseType.DOMAIN)
                {
                    leDnsDomainValue.Text = licenseFile.DnsDomain;
                    leDnsDomain.Visible = true;
                    leDnsDomainValue.Visible = true;
                }
                else
                {
                    leDnsDomain.Visible = false;
                    leDnsDomainValue.Visible = false;
                }
            }

            return licenseFile;
        }

        /// <summary>
        /// Maps an edition to its cbeEdition position: Community 0, Trial 1, Enterprise 2, SAAS 3.
        /// Any other value throws, and the callers' catch blocks handle it.
        /// </summary>
        private int GetEditionIndex(EditionType editionType)
        {
            if (editionType == EditionType.COMMUNITY)
            {
                return 0;
            }

            if (editionType == EditionType.TRIAL)
            {
                return 1;
            }

            if (editionType == EditionType.ENTERPRISE)
            {
                return 2;
            }

            if (editionType == EditionType.SAAS)
            {
                return 3;
            }

            throw new Exception("Invalid Edition Type");
        }

        /// <summary>
        /// Maps a license type to its cbeType position, in item order. An unmapped type throws,
        /// just as an unmapped edition does.
        /// </summary>
        private int GetTypeIndex(LicenseType licenseType)
        {
            if (licenseType == LicenseType.NONE)
            {
                return 0;
            }

            if (licenseType == LicenseType.VDI)
            {
                return 1;
            }

            if (licenseType == LicenseType.RDS)
            {
                return 2;

            }

            if (licenseType == LicenseType.DOMAIN)
            {
                return 3;
            }

            throw new Exception("Invalid License Type");
        }


        #endregion

        #region Event Handlers

        /// <summary>
        /// Tests the key typed in the memo and shows its details. An expired trial or SAAS license
        /// only triggers a warning and is still offered for applying. A license rejected by
        /// IsValidLicense is wiped from the memo and cannot be applied.
        /// </summary>
        private void sbTestLicense_Click(object sender, EventArgs e)
        {
            try
            {
                LicenseFileV2 licenseFile = ApplyLicense(meLicense.Text);

                if (licenseFile == null || !licenseFile.Validated)
                {
                    throw new Exception();
                }
                else
                {
                    if (!licenseFile.IsValidLicense)
                    {
                        XtraMessageBox.Show(licenseFile.ValidatedErrorText, _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
                        // Clearing the text raises EditValueChanged, so meLicense_Changed also
                        // disables the Test button.
                        meLicense.Text = "";
                        _newLicenseAvailable = false;
                        sbApplyLicense.Enabled = false;
                    }
                    else
                    {
                        if (licenseFile.EditionType == EditionType.TRIAL)
                        {
                            if (licenseFile.HasTrialExpired)
                            {
                                XtraMessageBox.Show("Your trial license has already expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            else if (_promptExpiryDays > 0 && licenseFile.DaysToExpire <= _promptExpiryDays)
                            {
                                XtraMessageBox.Show("Your trial license expires " + ExpiresText(licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }
                        else if (licenseFile.EditionType == EditionType.SAAS)
                        {
                            if (licenseFile.HasTrialExpired)
                            {
                                XtraMessageBox.Show("Your SaaS Enterprise license has already expired", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                            else if (_promptExpiryDays > 0 && licenseFile.DaysToExpire <= _promptExpiryDays)
                            {
                                XtraMessageBox.Show("Your SaaS Enterprise license expires " + ExpiresText(licenseFile.DaysToExpire), _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                            }
                        }

                        // Reached for every license that IsValidLicense accepts, whether or not it
                        // has expired.
                        _newLicenseAvailable = true;
                        sbApplyLicense.Enabled = true;
                        _newLicenseKey = meLicense.Text;

                    }
                }
            }
            catch
            {
                // On this path the earlier candidate, the flag and the Apply button are left as
                // they were.
                XtraMessageBox.Show("The license is invalid", _productType.ToString(), MessageBoxButtons.OK, MessageBoxIcon.Error);
            }
        }

        /// <summary>
        /// Test stays disabled while the memo is empty, so a test never starts from blank text.
        /// </summary>
        private void meLicense_Changed(object sender, EventArgs e)
        {
            if (meLicense.Text.Length > 0)
            {
                sbTestLicense.Enabled = true;
            }
            else
            {
                sbTestLicense.Enabled = false;
            }
        }

        /// <summary>
        /// sbClose is also the form's CancelButton. Close still raises FormClosing, so a pending
        /// candidate is offered there.
        /// </summary>
        private void sbClose_Click(object sender, EventArgs e)
        {
            Close();
        }

        /// <summary>
        /// Yes commits the candidate. No leaves it pending, so closing asks again.
        /// </summary>
        private void sbApplyLicense_Click(object sender, EventArgs e)
        {
            DialogResult result = XtraMessageBox.Show("Do you want to apply the new license?", _productType.ToString(), MessageBoxButtons.YesNo, MessageBoxIcon.Question);

            if (result == DialogResult.Yes)
            {
                _licenseKey = _newLicenseKey;
                _newLicenseAvailable = false;
                sbApplyLicense.Enabled = false;
            }
        }

        /// <summary>
        /// Asks only while a tested candidate is pending. Cancel keeps the form open, Yes commits
        /// the candidate, and No closes the form without applying it.
        /// </summary>
        private void LicenseDetailsForm_Closing(object sender, FormClosingEventArgs e)
        {
            if (_newLicenseAvailable)
            {
                DialogResult result = XtraMessageBox.Show("Do you want to apply the new license?", _productType.ToString(), MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question);

                if (result == DialogResult.Cancel)
                {
                    e.Cancel = true;
                }
                else if (result == DialogResult.Yes)
                {
                    _licenseKey = _newLicenseKey;
                }
            }
        }

        #endregion

        #region Dispose Pattern

        /// <summary>
        /// Disposes the designer container, if one exists, before the base form releases its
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

        #endregion

        #region Designer generated code
        private System.ComponentModel.IContainer components;

        internal DevExpress.XtraEditors.GroupControl GroupControl32;
        internal DevExpress.XtraEditors.MemoEdit meLicense;
        internal DevExpress.XtraEditors.SimpleButton sbTestLicense;
        internal DevExpress.XtraEditors.GroupControl GroupControl31;
        internal DevExpress.XtraEditors.LabelControl LabelControl32;
        internal DevExpress.XtraEditors.DateEdit deExpiry;
        internal DevExpress.XtraEditors.TextEdit teSeats;
        internal DevExpress.XtraEditors.LabelControl LabelControl33;
        internal DevExpress.XtraEditors.ComboBoxEdit cbeEdition;
        internal DevExpress.XtraEditors.LabelControl LabelControl34;
        internal DevExpress.XtraEditors.TextEdit teCompany;
        internal DevExpress.XtraEditors.LabelControl LabelControl35;
        internal DevExpress.XtraEditors.SimpleButton sbClose;
        internal DevExpress.XtraEditors.SimpleButton sbApplyLicense;
        internal DevExpress.XtraEditors.ComboBoxEdit cbeType;
        internal LabelControl labelControl1;
        internal LabelControl leDnsDomainValue;
        internal LabelControl leDnsDomain;

        /// <summary>
        /// Designer layout. The detail editors are disabled so they only display values. Test and
        /// Apply start disabled, and the handlers above are wired to the memo, the buttons and the
        /// form's Shown and FormClosing events.
        /// </summary>
        private void InitializeComponent()
        {
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LicensingForm));
            this.GroupControl32 = new DevExpress.XtraEditors.GroupControl();
            this.meLicense = new DevExpress.XtraEditors.MemoEdit();
            this.sbTestLicense = new DevExpress.XtraEditors.SimpleButton();
            this.GroupControl31 = new DevExpress.XtraEditors.GroupControl();
            this.leDnsDomainValue = new DevExpress.XtraEditors.LabelControl();
            this.leDnsDomain = new DevExpress.XtraEditors.LabelControl();
            this.cbeType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.LabelControl32 = new DevExpress.XtraEditors.LabelControl();
            this.deExpiry = new DevExpress.XtraEditors.DateEdit();
            this.teSeats = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl33 = new DevExpress.XtraEditors.LabelControl();
            this.cbeEdition = new DevExpress.XtraEditors.ComboBoxEdit();
            this.LabelControl34 = new DevExpress.XtraEditors.LabelControl();
            this.teCompany = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl35 = new DevExpress.XtraEditors.LabelControl();
            this.sbClose = new DevExpress.XtraEditors.SimpleButton();
            this.sbApplyLicense = new DevExpress.XtraEditors.SimpleButton();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl32)).BeginInit();
            this.GroupControl32.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.meLicense.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl31)).BeginInit();
            this.GroupControl31.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties.CalendarTimeProperties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSeats.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeEdition.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCompany.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl32
            // 
            this.GroupControl32.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.GroupControl32.Controls.Add(this.meLicense);
            this.GroupControl32.Controls.Add(this.sbTestLicense);
            this.GroupControl32.Location = new System.Drawing.Point(12, 153);
            this.GroupControl32.Name = "GroupControl32";
            this.GroupControl32.Size = new System.Drawing.Size(448, 112);
            this.GroupControl32.TabIndex = 23;
            this.GroupControl32.Text = "License Editor:";
            // 
            // meLicense
            // 
            this.meLicense.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left)
            | System.Windows.Forms.AnchorStyles.Right)));
            this.meLicense.Location = new System.Drawing.Point(7, 27);
            this.meLicense.Name = "meLicense";
            this.meLicense.Size = new System.Drawing.Size(436, 45);
            this.meLicense.TabIndex = 3;
            this.meLicense.EditValueChanged += new System.EventHandler(this.meLicense_Changed);
            // 
            // sbTestLicense
            // 
            this.sbTestLicense.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbTestLicense.Enabled = false;
            this.sbTestLicense.Location = new System.Drawing.Point(368, 80);
            this.sbTestLicense.Name = "sbTestLicense";
            this.sbTestLicense.Size = new System.Drawing.Size(75, 23);
            this.sbTestLicense.TabIndex = 1;
            this.sbTestLicense.Text = "Test License:";
            this.sbTestLicense.Click += new System.EventHandler(this.sbTestLicense_Click);
            // 
            // GroupControl31
            // 
            this.GroupControl31.Controls.Add(this.leDnsDomainValue);
            this.GroupControl31.Controls.Add(this.leDnsDomain);
            this.GroupControl31.Controls.Add(this.cbeType);
            this.GroupControl31.Controls.Add(this.labelControl1);
            this.GroupControl31.Controls.Add(this.LabelControl32);
            this.GroupControl31.Controls.Add(this.deExpiry);
            this.GroupControl31.Controls.Add(this.teSeats);
            this.GroupControl31.Controls.Add(this.LabelControl33);
            this.GroupControl31.Controls.Add(this.cbeEdition);
            this.GroupControl31.Controls.Add(this.LabelControl34);
            this.GroupControl31.Controls.Add(this.teCompany);
            this.GroupControl31.Controls.Add(this.LabelControl35);
            this.GroupControl31.Location = new System.Drawing.Point(12, 9);
            this.GroupControl31.Name = "GroupControl31";
            this.GroupControl31.Size = new System.Drawing.Size(448, 138);
            this.GroupControl31.TabIndex = 22;
            this.GroupControl31.Text = "License Details:";
            // 
            // leDnsDomainValue
            // 
            this.leDnsDomainValue.Location = new System.Drawing.Point(315, 86);
            this.leDnsDomainValue.Name = "leDnsDomainValue";
            this.leDnsDomainValue.Size = new System.Drawing.Size(67, 13);
            this.leDnsDomainValue.TabIndex = 20;
            this.leDnsDomainValue.Text = "company.example";
            this.leDnsDomainValue.Visible = false;
            // 
            // leDnsDomain
            // 
            this.leDnsDomain.Location = new System.Drawing.Point(249, 86);
            this.leDnsDomain.Name = "leDnsDomain";
            this.leDnsDomain.Size = new System.Drawing.Size(60, 13);
            this.leDnsDomain.TabIndex = 19;
            this.leDnsDomain.Text = "Dns Domain:";
            this.leDnsDomain.Visible = false;
            // 
            // cbeType
            // 
            this.cbeType.EditValue = "N/A";
            this.cbeType.Enabled = false;
            this.cbeType.Location = new System.Drawing.Point(315, 57);
            this.cbeType.Name = "cbeType";
            this.cbeType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeType.Properties.Items.AddRange(new object[] {
            "N/A",
            "VDI",
            "RDS",
            "NFR"});
            this.cbeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeType.Size = new System.Drawing.Size(118, 20);
            this.cbeType.TabIndex = 18;
            // 
            // labelControl1
            // 
            this.labelControl1.Location = new System.Drawing.Point(245, 60);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(64, 13);
            this.labelControl1.TabIndex = 17;
            this.labelControl1.Text = "License type:";
            // 
            // LabelControl32
            // 
            this.LabelControl32.Location = new System.Drawing.Point(44, 112);
            this.LabelControl32.Name = "LabelControl32";
            this.LabelControl32.Size = new System.Drawing.Size(60, 13);
            this.LabelControl32.TabIndex = 16;
            this.LabelControl32.Text = "Expiry Date:";
            // 
            // deExpiry
            // 
            this.deExpiry.EditValue = null;
            this.deExpiry.Enabled = false;
            this.deExpiry.Location = new System.Drawing.Point(110, 109);
            this.deExpiry.Name = "deExpiry";
            this.deExpiry.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.deExpiry.Properties.CalendarTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
            this.deExpiry.Size = new System.Drawing.Size(100, 20);
            this.deExpiry.TabIndex = 15;
            // 
            // teSeats
            // 
            this.teSeats.EditValue = "";
            this.teSeats.Enabled = false;
            this.teSeats.Location = new System.Drawing.Point(110, 83);
            this.teSeats.Name = "teSeats";
            this.teSeats.Size = new System.Drawing.Size(65, 20);
            this.teSeats.TabIndex = 12;
            // 
            // LabelControl33
            // 
            this.LabelControl33.Location = new System.Drawing.Point(20, 86);
            this.LabelControl33.Name = "LabelControl33";
            this.LabelControl33.Size = new System.Drawing.Size(84, 13);
            this.LabelControl33.TabIndex = 14;
            this.LabelControl33.Text = "Number of Seats:";
            // 
            // cbeEdition
            // 
            this.cbeEdition.EditValue = "Trial";
            this.cbeEdition.Enabled = false;
            this.cbeEdition.Location = new System.Drawing.Point(110, 57);
            this.cbeEdition.Name = "cbeEdition";
            this.cbeEdition.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeEdition.Properties.Items.AddRange(new object[] {
            "Community",
            "Trial",
            "Enterprise",
            "Saas Enterprise"});
            this.cbeEdition.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeEdition.Size = new System.Drawing.Size(118, 20);
            this.cbeEdition.TabIndex = 11;
            // 
            // LabelControl34
            // 
            this.LabelControl34.Location = new System.Drawing.Point(30, 60);
            this.LabelControl34.Name = "LabelControl34";
            this.LabelControl34.Size = new System.Drawing.Size(74, 13);
            this.LabelControl34.TabIndex = 13;
            this.LabelControl34.Text = "Product Editon:";
            // 
            // teCompany
            // 
            this.teCompany.Enabled = false;
            this.teCompany.Location = new System.Drawing.Point(110, 31);
            this.teCompany.Name = "teCompany";
            this.teCompany.Size = new System.Drawing.Size(323, 20);
            this.teCompany.TabIndex = 9;
            // 
            // LabelControl35
            // 
            this.LabelControl35.Location = new System.Drawing.Point(25, 34);
            this.LabelControl35.Name = "LabelControl35";
            this.LabelControl35.Size = new System.Drawing.Size(79, 13);
            this.LabelControl35.TabIndex = 10;
            this.LabelControl35.Text = "Company Name:";
            // 
            // sbClose
            // 
            this.sbClose.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbClose.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbClose.Location = new System.Drawing.Point(385, 275);
            this.sbClose.Name = "sbClose";
            this.sbClose.Size = new System.Drawing.Size(75, 23);
            this.sbClose.TabIndex = 24;
            this.sbClose.Text = "Close";
            this.sbClose.Click += new System.EventHandler(this.sbClose_Click);
            // 
            // sbApplyLicense
            // 
            this.sbApplyLicense.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbApplyLicense.Enabled = false;
            this.sbApplyLicense.Location = new System.Drawing.Point(291, 275);
            this.sbApplyLicense.Name = "sbApplyLicense";
            this.sbApplyLicense.Size = new System.Drawing.Size(88, 23);
            this.sbApplyLicense.TabIndex = 21;
            this.sbApplyLicense.Text = "Apply License";
            this.sbApplyLicense.Click += new System.EventHandler(this.sbApplyLicense_Click);
            // 
            // LicensingForm
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbClose;
            this.ClientSize = new System.Drawing.Size(473, 307);
            this.Controls.Add(this.GroupControl32);
            this.Controls.Add(this.GroupControl31);
            this.Controls.Add(this.sbClose);
            this.Controls.Add(this.sbApplyLicense);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.Icon = ((System.Drawing.Icon)(resources.GetObject("$this.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "LicensingForm";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "License Details";
            this.FormClosing += new System.Windows.Forms.FormClosingEventHandler(this.LicenseDetailsForm_Closing);
            this.Shown += new System.EventHandler(this.LicenseDetailsForm_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl32)).EndInit();
            this.GroupControl32.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.meLicense.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl31)).EndInit();
            this.GroupControl31.ResumeLayout(false);
            this.GroupControl31.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.cbeType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties.CalendarTimeProperties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSeats.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeEdition.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCompany.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion
    }
}
