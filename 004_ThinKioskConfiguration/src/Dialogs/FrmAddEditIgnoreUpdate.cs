/*
 * A modal dialog that collects one update name, for adding a new entry or editing an existing one.
 * The constructor stores the incoming name, and Load picks the "Add" or "Edit" captions depending
 * on whether that name is empty. The text box handler keeps the confirm button enabled only while
 * the box has text. Confirm copies the text into _updateName, which callers read through
 * UpdateName after an OK result.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Properties;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class FrmAddEditIgnoreUpdate : XtraForm
    {
        /// <summary>
        /// Changed only by the confirm click, so after Cancel it still holds the name given to the
        /// constructor.
        /// </summary>
        private string _updateName;
        private IContainer components;
        internal LabelControl LabelControl2;
        internal TextEdit teUpdateName;
        private SimpleButton sbCancel;
        private SimpleButton sbAddEdit;

        public string UpdateName => _updateName;

        public FrmAddEditIgnoreUpdate(string updateName)
        {
            _updateName = updateName;
            InitializeComponent();
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
        }

        private void FrmAddEditIgnoreUpdate_Load(object sender, EventArgs e)
        {
            // A null or empty name means add mode, where confirm starts disabled until something
            // is typed.
            if (!string.IsNullOrEmpty(_updateName))
            {
                teUpdateName.Text = _updateName;
                sbAddEdit.Text = "Update";
                Text = "Edit Update";
                sbAddEdit.Enabled = true;
            }
            else
            {
                sbAddEdit.Text = "Add";
                Text = "Add Update";
                sbAddEdit.Enabled = false;
            }
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void sbAddEdit_Click(object sender, EventArgs e)
        {
            // The box text is copied only here, so typing alone never changes UpdateName.
            _updateName = teUpdateName.Text;
            DialogResult = DialogResult.OK;
        }

        private void teUpdateName_EditValueChanged(object sender, EventArgs e)
        {
            // Whitespace counts as text, so a name of spaces can be confirmed.
            if (string.IsNullOrEmpty(teUpdateName.Text))
            {
                sbAddEdit.Enabled = false;
            }
            else
            {
                sbAddEdit.Enabled = true;
            }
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
            teUpdateName = new TextEdit();
            sbCancel = new SimpleButton();
            sbAddEdit = new SimpleButton();
            ((ISupportInitialize)teUpdateName.Properties).BeginInit();
            SuspendLayout();
            LabelControl2.Location = new Point(12, 12);
            LabelControl2.Name = "LabelControl2";
            LabelControl2.Size = new Size(69, 13);
            LabelControl2.TabIndex = 44;
            LabelControl2.Text = "Update Name:";
            teUpdateName.Location = new Point(21, 31);
            teUpdateName.Name = "teUpdateName";
            teUpdateName.Size = new Size(355, 20);
            teUpdateName.TabIndex = 43;
            teUpdateName.EditValueChanged += new EventHandler(teUpdateName_EditValueChanged);
            sbCancel.DialogResult = DialogResult.Cancel;
            sbCancel.Location = new Point(301, 66);
            sbCancel.Name = "sbCancel";
            sbCancel.Size = new Size(75, 23);
            sbCancel.TabIndex = 56;
            sbCancel.Text = "Cancel";
            sbCancel.Click += new EventHandler(sbCancel_Click);
            sbAddEdit.Location = new Point(220, 66);
            sbAddEdit.Name = "sbAddEdit";
            sbAddEdit.Size = new Size(75, 23);
            sbAddEdit.TabIndex = 55;
            sbAddEdit.Text = "AddEdit";
            sbAddEdit.Click += new EventHandler(sbAddEdit_Click);
            AcceptButton = sbAddEdit;
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = sbCancel;
            ClientSize = new Size(385, 100);
            Controls.Add(sbCancel);
            Controls.Add(sbAddEdit);
            Controls.Add(LabelControl2);
            Controls.Add(teUpdateName);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmAddEditIgnoreUpdate";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "FrmAddEditIgnoreUpdate";
            Load += new EventHandler(FrmAddEditIgnoreUpdate_Load);
            ((ISupportInitialize)teUpdateName.Properties).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
