/*
 * A modal dialog that builds a WindowsPatch from a KB number, a description and a set of operating
 * system types. The constructor creates one check box per OSType value in a three-column grid and
 * records each in dicOsTypeControls. Load fills the fields from an existing patch when one is
 * given. Every text edit and check change re-runs ValidateForm, which keeps the confirm button
 * enabled only when the form is complete. Confirm replaces _patch with a new object, which callers
 * read through Patch after an OK result.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Mask;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Properties;
using PrileRex.Core.ComponentModel;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class FrmAddEditUpdate : XtraForm
    {
        private WindowsPatch _patch;
        private IContainer components;
        private const int DefaultCheckBoxLocationX = 8;
        private const int DefaultCheckBoxLocationY = 20;
        private const int DefaultCheckBoxSpacingX = 144;
        private const int DefaultCheckBoxSpacingY = 25;
        internal LabelControl LabelControl2;
        internal TextEdit teDescription;
        internal LabelControl LabelControl1;
        internal TextEdit teKB;
        internal LabelControl labelControl3;
        private GroupBox gbOperatingSystems;
        private SimpleButton sbAddEdit;
        private SimpleButton sbCancel;
        /// <summary>
        /// Maps each OS enum value to its check box; Load, ValidateForm and the confirm click all
        /// go through it rather than the group box controls.
        /// </summary>
        private Dictionary<OSType, CheckEdit> dicOsTypeControls = new Dictionary<OSType, CheckEdit>();

        public WindowsPatch Patch => _patch;

        public FrmAddEditUpdate(WindowsPatch patch)
        {
            _patch = patch;
            InitializeComponent();
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
            int index = 0;
            int maxRow = 0;
            foreach (OSType osType in typeof(OSType).GetEnumValues())
            {
                // This is integer division into rows of three. For example, index 4 gives row
                // (4-1)/3 = 1 and column 1, so x = 8+144 = 152 and y = 20+25 = 45.
                int row = (index - index % 3) / 3;
                int x = DefaultCheckBoxLocationX + DefaultCheckBoxSpacingX * (index % 3);
                int y = DefaultCheckBoxLocationY + DefaultCheckBoxSpacingY * row;
                if (row > maxRow)
                    maxRow = row;
                CheckEdit checkEdit = new CheckEdit();
                checkEdit.Location = new System.Drawing.Point(x, y);
                checkEdit.Name = "ceOS" + osType.ToString();
                checkEdit.Size = new System.Drawing.Size(74, 19);
                checkEdit.Properties.Caption = EditorDescriptionAttributeExtender.GetDescription(osType);
                checkEdit.Properties.AutoWidth = true;
                checkEdit.CheckedChanged += new EventHandler(ceOS_CheckedChanged);
                gbOperatingSystems.Controls.Add(checkEdit);
                dicOsTypeControls.Add(osType, checkEdit);
                ++index;
            }
            // With a single row the designed size already fits. Each extra row adds 25 pixels, so
            // seven values (maxRow 2) add 50, and the anchored group box stretches while the
            // buttons move down.
            if (maxRow < 1)
                return;
            Height += DefaultCheckBoxSpacingY * maxRow;
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void FrmAddEditUpdate_Load(object sender, EventArgs e)
        {
            if (_patch != null)
            {
                string kb = _patch.KB;
                // The KB box is numeric-masked, so the prefix is stripped here and re-added on
                // confirm: "KB123" shows as "123" and saves as "KB123".
                if (kb.StartsWith("KB"))
                    kb = kb.Substring(2);
                teKB.Text = kb;
                teDescription.Text = _patch.Description;
                foreach (OSType osType in _patch.OS)
                {
                    // Stored values with no matching check box are skipped instead of throwing on
                    // the dictionary lookup.
                    if (dicOsTypeControls.ContainsKey(osType))
                        dicOsTypeControls[osType].Checked = true;
                }
                sbAddEdit.Text = "Update";
                Text = "Edit Update";
            }
            else
            {
                sbAddEdit.Text = "Add";
                Text = "Add Update";
            }
            // This is run after filling, so in add mode the button starts disabled and in edit
            // mode it reflects the loaded patch.
            ValidateForm();
        }

        private void ValidateForm()
        {
            bool isValid = true;
            if (string.IsNullOrEmpty(teKB.Text) || string.IsNullOrEmpty(teDescription.Text))
                isValid = false;
            // At least one operating system must be checked, as well as both text fields being
            // non-empty.
            if (dicOsTypeControls.Count(item => item.Value.Checked) <= 0)
                isValid = false;
            sbAddEdit.Enabled = isValid;
        }

        private void sbAddEdit_Click(object sender, EventArgs e)
        {
            // A new object is built, so the patch passed to the constructor is not modified.
            _patch = new WindowsPatch
            {
                KB = "KB" + teKB.Text,
                Description = teDescription.Text,
                OS = new List<OSType>()
            };
            // The OS list follows the dictionary's enumeration order, not the order the boxes were
            // clicked.
            _patch.OS.AddRange(dicOsTypeControls.Where(item => item.Value.Checked).Select(item => item.Key));
            DialogResult = DialogResult.OK;
        }

        private void teKB_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void teDescription_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void ceOS_CheckedChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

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
            LabelControl2 = new LabelControl();
            teDescription = new TextEdit();
            LabelControl1 = new LabelControl();
            teKB = new TextEdit();
            labelControl3 = new LabelControl();
            gbOperatingSystems = new GroupBox();
            sbAddEdit = new SimpleButton();
            sbCancel = new SimpleButton();
            ((ISupportInitialize)teDescription.Properties).BeginInit();
            ((ISupportInitialize)teKB.Properties).BeginInit();
            SuspendLayout();
            LabelControl2.Location = new System.Drawing.Point(19, 56);
            LabelControl2.Name = "LabelControl2";
            LabelControl2.Size = new System.Drawing.Size(57, 13);
            LabelControl2.TabIndex = 42;
            LabelControl2.Text = "Description:";
            teDescription.Location = new System.Drawing.Point(91, 53);
            teDescription.Name = "teDescription";
            teDescription.Size = new System.Drawing.Size(370, 20);
            teDescription.TabIndex = 41;
            teDescription.EditValueChanged += new EventHandler(teDescription_EditValueChanged);
            LabelControl1.Location = new System.Drawing.Point(20, 21);
            LabelControl1.Name = "LabelControl1";
            LabelControl1.Size = new System.Drawing.Size(56, 13);
            LabelControl1.TabIndex = 40;
            LabelControl1.Text = "KB Number:";
            teKB.Location = new System.Drawing.Point(107, 18);
            teKB.Name = "teKB";
            teKB.Properties.Mask.EditMask = "d";
            teKB.Properties.Mask.MaskType = MaskType.Numeric;
            teKB.Size = new System.Drawing.Size(354, 20);
            teKB.TabIndex = 39;
            teKB.EditValueChanged += new EventHandler(teKB_EditValueChanged);
            labelControl3.Location = new System.Drawing.Point(91, 21);
            labelControl3.Name = "labelControl3";
            labelControl3.Size = new System.Drawing.Size(12, 13);
            labelControl3.TabIndex = 43;
            labelControl3.Text = "KB";
            gbOperatingSystems.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            gbOperatingSystems.Location = new System.Drawing.Point(20, 90);
            gbOperatingSystems.Name = "gbOperatingSystems";
            gbOperatingSystems.Size = new System.Drawing.Size(441, 55);
            gbOperatingSystems.TabIndex = 52;
            gbOperatingSystems.TabStop = false;
            gbOperatingSystems.Text = "Operating Systems";
            sbAddEdit.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            sbAddEdit.Location = new System.Drawing.Point(305, 159);
            sbAddEdit.Name = "sbAddEdit";
            sbAddEdit.Size = new System.Drawing.Size(75, 23);
            sbAddEdit.TabIndex = 53;
            sbAddEdit.Text = "AddEdit";
            sbAddEdit.Click += new EventHandler(sbAddEdit_Click);
            sbCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            sbCancel.Location = new System.Drawing.Point(386, 159);
            sbCancel.Name = "sbCancel";
            sbCancel.Size = new System.Drawing.Size(75, 23);
            sbCancel.TabIndex = 54;
            sbCancel.Text = "Cancel";
            sbCancel.Click += new EventHandler(sbCancel_Click);
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new System.Drawing.Size(479, 192);
            Controls.Add(sbCancel);
            Controls.Add(sbAddEdit);
            Controls.Add(gbOperatingSystems);
            Controls.Add(labelControl3);
            Controls.Add(LabelControl2);
            Controls.Add(teDescription);
            Controls.Add(LabelControl1);
            Controls.Add(teKB);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmAddEditUpdate";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "FrmAddEditUpdate";
            Load += new EventHandler(FrmAddEditUpdate_Load);
            ((ISupportInitialize)teDescription.Properties).EndInit();
            ((ISupportInitialize)teKB.Properties).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
