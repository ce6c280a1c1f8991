/*
 * A dialog that creates or edits one registry value entry: location, key, value name, type, data
 * and an enabled flag. The constructor stores the incoming RegistryValue, and Load then either
 * fills the controls from it or sets defaults for a new entry. Every edit and every type change
 * re-runs ValidateForm, which enables OK only when key, name and data suit the chosen type. OK
 * builds a new RegistryValue from the controls and closes the dialog. The value-type combo indices
 * 0 to 5 follow the designer's item order REG_SZ through REG_BINARY, and each method depends on
 * that order.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using Newtonsoft.Json;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class FrmAddRegistryValue : DevExpress.XtraEditors.XtraForm
    {
        private System.ComponentModel.IContainer components;

        internal DevExpress.XtraEditors.TextEdit teKey;
        internal DevExpress.XtraEditors.LabelControl lcRegKey;
        internal DevExpress.XtraEditors.LabelControl lcLocation;
        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.SimpleButton sbOK;
        private DevExpress.XtraEditors.ComboBoxEdit cbeLocation;
        private DevExpress.XtraEditors.ComboBoxEdit cbeValueType;
        internal DevExpress.XtraEditors.LabelControl lcValueType;
        internal DevExpress.XtraEditors.TextEdit teValueData;
        internal DevExpress.XtraEditors.LabelControl lcValueData;
        /// <summary>
        /// Placed at the same location as teValueData; the code keeps exactly one of the two
        /// visible and enabled, the memo being used for REG_MULTI_SZ and REG_BINARY.
        /// </summary>
        internal DevExpress.XtraEditors.MemoEdit meValueData;
        internal DevExpress.XtraEditors.TextEdit teValueName;
        internal DevExpress.XtraEditors.LabelControl lcValueName;
        private DevExpress.XtraEditors.CheckEdit ceEnabled;

        /// <summary>
        /// Index of the value type selected before the latest change, so the type-change handler
        /// can decide whether the existing data text may carry over. It is set at the end of Load
        /// and of that handler.
        /// </summary>
        private int _currentValueType;

        /// <summary>
        /// A null registryValue puts the dialog in add mode; it must be stored before the form
        /// loads, because Load reads it.
        /// </summary>
        public FrmAddRegistryValue(Profile.RegistryValue registryValue)
        {
            RegistryValue = registryValue;

            //
            // Required for Windows Form Designer support
            //
            InitializeComponent();

            Icon = Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
        }
        /// <summary>
        /// Holds the entry being edited, or null in add mode. After OK it is replaced by a new
        /// object and the passed one is left unchanged; after Cancel it still holds the passed
        /// value.
        /// </summary>
        public Profile.RegistryValue RegistryValue { get; private set; }

        #region Private Methods
        /// <summary>
        /// OK is disabled first and each failed check returns early, so only input that passes
        /// every check reaches the final line that enables it.
        /// </summary>
        private void ValidateForm()
        {
            sbOK.Enabled = false;

            if (teKey.Text.Length == 0 || teValueName.Text.Length == 0)
                return;

            // Indices 2 and 5 (REG_MULTI_SZ and REG_BINARY) take their data from the memo, all
            // other types from the single-line text box.
            if (cbeValueType.SelectedIndex == 2 || cbeValueType.SelectedIndex == 5)
            {
                if (meValueData.Text.Length == 0)
                    return;

                if (cbeValueType.SelectedIndex == 5)
                {
                    bool valid = false;
                    try
                    {
                        // Binary data must be comma-separated two-digit hex bytes, in either case
                        // because the text is lowered first: "0A,ff,10" passes, while "a,ff", "0a,
                        // ff" or bytes on separate lines do not.
                        if (Regex.IsMatch(meValueData.Text.ToLower(), "^[a-f0-9]{2}(,[a-f0-9]{2})*$"))
                            valid = true;
                    }
                    catch { }

                    if (!valid)
                        return;
                }
            }
            else
            {
                if (teValueData.Text.Length == 0)
                    return;

                if (cbeValueType.SelectedIndex == 3)
                {
                    bool valid = false;
                    try
                    {
                        // The parse rejects non-digits, negatives and anything above 4294967295.
                        // The input mask allows up to ten digits, so "4294967296" gets past the
                        // mask but fails here.
                        Convert.ToUInt32(teValueData.Text);
                        valid = true;
                    }
                    catch { }

                    if(!valid)
                        return;
                }
                else if (cbeValueType.SelectedIndex == 4)
                {
                    bool valid = false;
                    try
                    {
                        // Same check for 64 bits: the mask allows twenty digits, and values above
                        // 18446744073709551615 throw on parsing and leave OK disabled.
                        Convert.ToUInt64(teValueData.Text);
                        valid = true;
                    }
                    catch { }

                    if(!valid)
                        return;
                }
            }

            sbOK.Enabled = true;
        }
        #endregion

        #region Event Handlers
        private void sbOK_Click(object sender, EventArgs e)
        {
            // Location index 0 maps to LocalMachine and any other index to CurrentUser.
            RegistryValue = new Profile.RegistryValue
            {
                Enabled = ceEnabled.Checked,
                Hive = cbeLocation.SelectedIndex == 0 ? Profile.RegistryValueHive.LocalMachine : Profile.RegistryValueHive.CurrentUser,
                Key = teKey.Text,
                ValueName = teValueName.Text
            };

            if (cbeValueType.SelectedIndex == 0)
            {
                RegistryValue.ValueType = Profile.RegistryValueType.REG_SZ;
                RegistryValue.ValueData = teValueData.Text;
            }
            else if (cbeValueType.SelectedIndex == 1)
            {
                RegistryValue.ValueType = Profile.RegistryValueType.REG_EXPAND_SZ;
                RegistryValue.ValueData = teValueData.Text;
            }
            else if (cbeValueType.SelectedIndex == 2)
            {
                RegistryValue.ValueType = Profile.RegistryValueType.REG_MULTI_SZ;
                // The memo lines are stored as a JSON string array, so lines "a" and "b" become
                // ["a","b"]; Load turns this back into lines with DeserializeObject<string[]>.
                RegistryValue.ValueData = JsonConvert.SerializeObject(meValueData.Lines);
            }
            else if (cbeValueType.SelectedIndex == 3)
            {
                RegistryValue.ValueType = Profile.RegistryValueType.REG_DWORD;
                RegistryValue.ValueData = teValueData.Text;
            }
            else if (cbeValueType.SelectedIndex == 4)
            {
                RegistryValue.ValueType = Profile.RegistryValueType.REG_QWORD;
                RegistryValue.ValueData = teValueData.Text;
            }
            else if (cbeValueType.SelectedIndex == 5)
            {
                RegistryValue.ValueType = Profile.RegistryValueType.REG_BINARY;
                RegistryValue.ValueData = JsonConvert.SerializeObject(meValueData.Lines);
            }

            // Setting DialogResult closes the modal dialog and tells the caller to read
            // RegistryValue.
            DialogResult = DialogResult.OK;
        }
        private void sbCancel_Click(object sender, EventArgs e)
        {
            // sbCancel also has its DialogResult set to Cancel in the designer and is the form's
            // CancelButton, so this assignment matches what the button already does.
            DialogResult = DialogResult.Cancel;
        }
        /// <summary>
        /// In edit mode the type index is set before the data is written, because the type-change
        /// handler it triggers clears the data fields and sets the numeric masks.
        /// </summary>
        private void FrmAddRegistryValue_Load(object sender, EventArgs e)
        {
            if (RegistryValue != null)
            {
                ceEnabled.Checked = RegistryValue.Enabled;
                cbeLocation.SelectedIndex = RegistryValue.Hive == Profile.RegistryValueHive.LocalMachine ? 0 : 1;
                teKey.Text = RegistryValue.Key;
                teValueName.Text = RegistryValue.ValueName;

                switch (RegistryValue.ValueType)
                {
                    case Profile.RegistryValueType.REG_SZ:
                        cbeValueType.SelectedIndex = 0;
                        break;
                    case Profile.RegistryValueType.REG_EXPAND_SZ:
                        cbeValueType.SelectedIndex = 1;
                        break;
                    case Profile.RegistryValueType.REG_MULTI_SZ:
                        cbeValueType.SelectedIndex = 2;
                        break;
                    case Profile.RegistryValueType.REG_DWORD:
                        cbeValueType.SelectedIndex = 3;
                        break;
                    case Profile.RegistryValueType.REG_QWORD:
                        cbeValueType.SelectedIndex = 4;
                        break;
                    case Profile.RegistryValueType.REG_BINARY:
                        cbeValueType.SelectedIndex = 5;
                        break;
                }

                // REG_MULTI_SZ and REG_BINARY data comes back as a JSON array into the memo; every
                // other type goes into the text box as it was stored.
                switch (RegistryValue.ValueType)
                {
                    case Profile.RegistryValueType.REG_MULTI_SZ:
                        teValueData.Enabled = false;
                        teValueData.Visible = false;
                        meValueData.Enabled = true;
                        meValueData.Visible = true;
                        meValueData.Lines = JsonConvert.DeserializeObject<string[]>(RegistryValue.ValueData);
                        break;
                    case Profile.RegistryValueType.REG_BINARY:
                        teValueData.Enabled = false;
                        teValueData.Visible = false;
                        meValueData.Enabled = true;
                        meValueData.Visible = true;
                        meValueData.Lines = JsonConvert.DeserializeObject<string[]>(RegistryValue.ValueData);
                        break;
                    default:
                        teValueData.Enabled = true;
                        teValueData.Visible = true;
                        meValueData.Enabled = false;
                        meValueData.Visible = false;
                        teValueData.Text = RegistryValue.ValueData;
                        break;
                }

                sbOK.Text = "Update";
                Text = "Update Registry Value";
            }
            else
            {               
                // Add-mode defaults are an enabled HKEY_LOCAL_MACHINE REG_SZ entry with the text
                // box shown.
                ceEnabled.Checked = true;
                cbeLocation.SelectedIndex = 0;
                cbeValueType.SelectedIndex = 0;
                teValueData.Enabled = true;
                teValueData.Visible = true;
                meValueData.Enabled = false;
                meValueData.Visible = false;

                sbOK.Text = "Add";
                Text = "Add Registry Value";
            }

            // Records the starting type, so that the first type change the user makes compares
            // against it.
            _currentValueType = cbeValueType.SelectedIndex;
        }
        /// <summary>
        /// Each edit handler only re-runs validation; none of them changes any value.
        /// </summary>
        private void TeKey_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        private void MeValueData_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        private void TeValueData_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        private void TeValueName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }
        /// <summary>
        /// Switching to a memo type clears both data fields. Switching to a text type clears
        /// leftover text from a memo type, and keeps existing text only between the two string
        /// types or between DWORD and QWORD: "42" typed as DWORD stays when QWORD is chosen, while
        /// "abc" under REG_SZ is cleared when DWORD is chosen.
        /// </summary>
        private void CbeValueType_SelectedIndexChanged(object sender, EventArgs e)
        {
            if (cbeValueType.SelectedIndex == 2 || cbeValueType.SelectedIndex == 5)
            {
                teValueData.Enabled = false;
                teValueData.Visible = false;
                meValueData.Enabled = true;
                meValueData.Visible = true;
                teValueData.Text = String.Empty;
                meValueData.Text = String.Empty;
            }
            else
            {
                teValueData.Enabled = true;
                teValueData.Visible = true;
                meValueData.Enabled = false;
                meValueData.Visible = false;
                if (_currentValueType == 2 || _currentValueType == 5)
                {
                    teValueData.Text = "";
                }
                if (cbeValueType.SelectedIndex == 0) // REG_SZ
                {
                    teValueData.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None;
                    teValueData.Properties.Mask.EditMask = "";
                    if (_currentValueType != 1)
                        teValueData.Text = "";
                }
                else if (cbeValueType.SelectedIndex == 1) //REG_EXPAND_SZ
                {
                    teValueData.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.None;
                    teValueData.Properties.Mask.EditMask = "";
                    if (_currentValueType != 0)
                        teValueData.Text = "";
                }
                else if (cbeValueType.SelectedIndex == 3) //REG_DWORD
                {
                    // The regex mask lets only one to ten digits be typed; the range itself is
                    // checked in ValidateForm.
                    teValueData.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx;
                    teValueData.Properties.Mask.EditMask = @"\d{1,10}";
                    if (_currentValueType != 4)
                        teValueData.Text = "";
                }
                else if (cbeValueType.SelectedIndex == 4) //REG_QWORD
                {
                    teValueData.Properties.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.RegEx;
                    teValueData.Properties.Mask.EditMask = @"\d{1,20}";
                    if (_currentValueType != 3)
                        teValueData.Text = "";
                }
            }
            // The new index must be stored before validating, so the next change compares against
            // this selection.
            _currentValueType = cbeValueType.SelectedIndex;
            ValidateForm();
        }
        #endregion

        #region Component Designer generated code
        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            // Managed components are released only on an explicit Dispose, not when called from a
            // finalizer.
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }
        #endregion

        #region Windows Form Designer generated code
        /// <summary>
        /// Required method for Designer support - do not modify
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.teKey = new DevExpress.XtraEditors.TextEdit();
            this.lcRegKey = new DevExpress.XtraEditors.LabelControl();
            this.lcLocation = new DevExpress.XtraEditors.LabelControl();
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.sbOK = new DevExpress.XtraEditors.SimpleButton();
            this.cbeLocation = new DevExpress.XtraEditors.ComboBoxEdit();
            this.cbeValueType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lcValueType = new DevExpress.XtraEditors.LabelControl();
            this.teValueData = new DevExpress.XtraEditors.TextEdit();
            this.lcValueData = new DevExpress.XtraEditors.LabelControl();
            this.meValueData = new DevExpress.XtraEditors.MemoEdit();
            this.teValueName = new DevExpress.XtraEditors.TextEdit();
            this.lcValueName = new DevExpress.XtraEditors.LabelControl();
            this.ceEnabled = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.teKey.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeLocation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeValueType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValueData.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.meValueData.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValueName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // teKey
            // 
            this.teKey.Location = new System.Drawing.Point(105, 73);
            this.teKey.Name = "teKey";
            this.teKey.Size = new System.Drawing.Size(390, 20);
            this.teKey.TabIndex = 4;
            this.teKey.EditValueChanged += new System.EventHandler(this.TeKey_EditValueChanged);
            // 
            // lcRegKey
            // 
            this.lcRegKey.Location = new System.Drawing.Point(12, 76);
            this.lcRegKey.Name = "lcRegKey";
            this.lcRegKey.Size = new System.Drawing.Size(65, 13);
            this.lcRegKey.TabIndex = 3;
            this.lcRegKey.Text = "Registry Key:";
            // 
            // lcLocation
            // 
            this.lcLocation.Location = new System.Drawing.Point(12, 45);
            this.lcLocation.Name = "lcLocation";
            this.lcLocation.Size = new System.Drawing.Size(87, 13);
            this.lcLocation.TabIndex = 1;
            this.lcLocation.Text = "Registry Location:";
            // 
            // sbCancel
            // 
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(420, 259);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 13;
            this.sbCancel.Text = "&Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // sbOK
            // 
            this.sbOK.Location = new System.Drawing.Point(339, 259);
            this.sbOK.Name = "sbOK";
            this.sbOK.Size = new System.Drawing.Size(75, 23);
            this.sbOK.TabIndex = 12;
            this.sbOK.Text = "&Ok";
            this.sbOK.Click += new System.EventHandler(this.sbOK_Click);
            // 
            // cbeLocation
            // 
            this.cbeLocation.Location = new System.Drawing.Point(105, 42);
            this.cbeLocation.Name = "cbeLocation";
            this.cbeLocation.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(global::DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeLocation.Properties.Items.AddRange(new object[] {
            "HKEY_LOCAL_MACHINE",
            "HKEY_CURRENT_USER"});
            this.cbeLocation.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeLocation.Size = new System.Drawing.Size(157, 20);
            this.cbeLocation.TabIndex = 2;
            // 
            // cbeValueType
            // 
            this.cbeValueType.Location = new System.Drawing.Point(105, 136);
            this.cbeValueType.Name = "cbeValueType";
            this.cbeValueType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(global::DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeValueType.Properties.Items.AddRange(new object[] {
            "REG_SZ",
            "REG_EXPAND_SZ",
            "REG_MULTI_SZ",
            "REG_DWORD",
            "REG_QWORD",
            "REG_BINARY"});
            this.cbeValueType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeValueType.Size = new System.Drawing.Size(157, 20);
            this.cbeValueType.TabIndex = 8;
            this.cbeValueType.SelectedIndexChanged += new System.EventHandler(this.CbeValueType_SelectedIndexChanged);
            // 
            // lcValueType
            // 
            this.lcValueType.Location = new System.Drawing.Point(12, 139);
            this.lcValueType.Name = "lcValueType";
            this.lcValueType.Size = new System.Drawing.Size(57, 13);
            this.lcValueType.TabIndex = 7;
            this.lcValueType.Text = "Value Type:";
            // 
            // teValueData
            // 
            this.teValueData.Location = new System.Drawing.Point(105, 169);
            this.teValueData.Name = "teValueData";
            this.teValueData.Size = new System.Drawing.Size(390, 20);
            this.teValueData.TabIndex = 11;
            this.teValueData.EditValueChanged += new System.EventHandler(this.TeValueData_EditValueChanged);
            // 
            // lcValueData
            // 
            this.lcValueData.Location = new System.Drawing.Point(12, 172);
            this.lcValueData.Name = "lcValueData";
            this.lcValueData.Size = new System.Drawing.Size(56, 13);
            this.lcValueData.TabIndex = 9;
            this.lcValueData.Text = "Value Data:";
            // 
            // meValueData
            // 
            this.meValueData.EditValue = "";
            this.meValueData.Location = new System.Drawing.Point(105, 169);
            this.meValueData.Name = "meValueData";
            this.meValueData.Size = new System.Drawing.Size(390, 70);
            this.meValueData.TabIndex = 10;
            this.meValueData.EditValueChanged += new System.EventHandler(this.MeValueData_EditValueChanged);
            // 
            // teValueName
            // 
            this.teValueName.Location = new System.Drawing.Point(105, 103);
            this.teValueName.Name = "teValueName";
            this.teValueName.Size = new System.Drawing.Size(251, 20);
            this.teValueName.TabIndex = 6;
            this.teValueName.EditValueChanged += new System.EventHandler(this.TeValueName_EditValueChanged);
            // 
            // lcValueName
            // 
            this.lcValueName.Location = new System.Drawing.Point(12, 106);
            this.lcValueName.Name = "lcValueName";
            this.lcValueName.Size = new System.Drawing.Size(60, 13);
            this.lcValueName.TabIndex = 5;
            this.lcValueName.Text = "Value Name:";
            // 
            // ceEnabled
            // 
            this.ceEnabled.EditValue = true;
            this.ceEnabled.Location = new System.Drawing.Point(12, 9);
            this.ceEnabled.Name = "ceEnabled";
            this.ceEnabled.Properties.Caption = "Enabled:";
            this.ceEnabled.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.ceEnabled.Size = new System.Drawing.Size(110, 20);
            this.ceEnabled.TabIndex = 0;
            // 
            // FrmAddRegistryValue
            // 
            this.AcceptButton = this.sbOK;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(512, 296);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.sbOK);
            this.Controls.Add(this.teValueData);
            this.Controls.Add(this.meValueData);
            this.Controls.Add(this.lcValueData);
            this.Controls.Add(this.cbeValueType);
            this.Controls.Add(this.lcValueType);
            this.Controls.Add(this.teValueName);
            this.Controls.Add(this.lcValueName);
            this.Controls.Add(this.teKey);
            this.Controls.Add(this.lcRegKey);
            this.Controls.Add(this.cbeLocation);
            this.Controls.Add(this.lcLocation);
            this.Controls.Add(this.ceEnabled);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "FrmAddRegistryValue";
            this.ShowInTaskbar = false;
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FrmAddRegistryValue";
            this.Load += new System.EventHandler(this.FrmAddRegistryValue_Load);
            ((System.ComponentModel.ISupportInitialize)(this.teKey.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeLocation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeValueType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValueData.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.meValueData.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teValueName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }
        #endregion
    }
}
