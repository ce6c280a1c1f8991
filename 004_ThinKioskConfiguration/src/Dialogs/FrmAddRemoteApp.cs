/*
 * Lets the user enter or edit one connection entry of a LocalApplicationType: a display name, the
 * lines of a connection file, and the Auto Launch and Hidden flags. The constructor takes the type
 * and an optional existing entry, and the Load handler fills the controls from it and sets the
 * title. Edits re-run ValidateForm, which gates the Add/Update button. Import loads a file into
 * the memo, dropping credential lines for the current type. Clicking the button builds a fresh
 * LocalApplication, which the caller reads from the LocalApplication property after the dialog
 * closes.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;
using System.IO;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class FrmAddRemoteApp : XtraForm
    {
        /// <summary>
        /// The constructor overwrites this default. It picks the title suffix, help page, import
        /// filter and which lines import strips.
        /// </summary>
        private LocalApplicationType _type = LocalApplicationType.CitrixICA;
        /// <summary>
        /// This is the entry passed in, or null. Only sbAdd_Click replaces it, so after Cancel the
        /// property still returns the original instance.
        /// </summary>
        private LocalApplication _app;
        /// <summary>
        /// In edit mode this keeps the existing Id, so the rebuilt entry keeps its identity. In add
        /// mode Load assigns a new Guid.
        /// </summary>
        private Guid _appId;

        private System.ComponentModel.IContainer components;
        internal CheckEdit ceAutoLaunch;
        internal LinkLabel llHelp;
        internal LabelControl LabelControl3;
        internal MemoEdit meText;
        internal SimpleButton sbImport;
        internal LabelControl LabelControl1;
        internal TextEdit teDisplayName;
        internal SimpleButton sbCancel;
        internal SimpleButton sbAdd;
        internal CheckEdit ceHidden;
        private OpenFileDialog ofdImport;

        public LocalApplication LocalApplication
        {
            get { return _app; }
        }

        public FrmAddRemoteApp(LocalApplicationType type, LocalApplication app)
        {
            _type = type;
            _app = app;
            InitializeComponent();
            // Builds the window icon from the HICON of a resource bitmap.
            Icon = System.Drawing.Icon.FromHandle(Properties.Resources.Profile_16px.GetHicon());
        }

        /// <summary>
        /// A non-null _app means edit mode: the controls are filled from it and the captions read
        /// "Update".
        /// </summary>
        private void FrmAddRemoteApp_Load(object sender, EventArgs e)
        {
            if (_app != null)
            {
                teDisplayName.Text = _app.Name;
                _appId = _app.Id;
                ceAutoLaunch.Checked = _app.AutoLaunch;
                ceHidden.Checked = _app.Hide;
                meText.Lines = _app.ConnectionFile.ToArray();
                sbAdd.Text = "Update";
                Text = "Update";
            }
            else
            {
                sbAdd.Text = "Add";
                Text = "Add";
                _appId = Guid.NewGuid();
            }

            // Any type other than CitrixICA or MicrosoftRDP falls to the last branch. With a null
            // app and MicrosoftRDP, for example, the title becomes "Add Microsoft RDP Connection".
            if (_type == LocalApplicationType.CitrixICA)
            {
                Text += " Citrix ICA Connection";
            }
            else if (_type == LocalApplicationType.MicrosoftRDP)
            {
                Text += " Microsoft RDP Connection";
            }
            else
            {
                Text += " VMWare Horizon Connection";
            }
            // Needed in add mode, where no EditValueChanged may fire, so the button starts
            // disabled while both fields are empty.
            ValidateForm();
        }

        /// <summary>
        /// Opens a type-specific help page through Process.Start, which hands it to the system's
        /// default handler.
        /// </summary>
        private void llHelp_LinkClicked(object sender, LinkLabelLinkClickedEventArgs e)
        {
            if (_type == LocalApplicationType.CitrixICA)
            {
                System.Diagnostics.Process.Start("http://support.citrix.com/article/ctx122536");
            }
            else if (_type == LocalApplicationType.MicrosoftRDP)
            {
                System.Diagnostics.Process.Start("http://technet.microsoft.com/en-us/library/ff393699(v=ws.10).aspx");
            }
            else
            {
                System.Diagnostics.Process.Start("https://docs.vmware.com/en/VMware-Horizon-Client-for-Windows/4.6/com.vmware.horizon.windows-client-46-install/GUID-B9209C56-A6DE-4FAA-BE21-A4244E201D44.html");
            }
        }

        private void teDisplayName_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void meText_EditValueChanged(object sender, EventArgs e)
        {
            ValidateForm();
        }

        private void sbAdd_Click(object sender, EventArgs e)
        {
            // Builds a new object rather than mutating the one passed in. The Id comes from _appId
            // and the lines are copied from the memo.
            _app = new LocalApplication
            {
                Id = _appId,
                Type = _type,
                Name = teDisplayName.Text,
                AutoLaunch = ceAutoLaunch.Checked,
                Hide = ceHidden.Checked,
                ConnectionFile = meText.Lines.ToList()
            };
            // When the form is shown with ShowDialog, setting DialogResult closes it.
            this.DialogResult = DialogResult.OK;
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            this.DialogResult = DialogResult.Cancel;
        }

        /// <summary>
        /// Only Length is checked, so a name of a single space still enables the button.
        /// </summary>
        private void ValidateForm()
        {
            if (teDisplayName.Text.Length > 0 && meText.Text.Length > 0)
            {
                sbAdd.Enabled = true;
            }
            else
            {
                sbAdd.Enabled = false;
            }
        }

        /// <summary>
        /// Adjusts the file dialog to the current type before showing it. The designer's
        /// placeholder FileName is overwritten here.
        /// </summary>
        private void sbImport_Click(object sender, EventArgs e)
        {
            if (_type == LocalApplicationType.CitrixICA)
            {
                ofdImport.Filter = "ICA Files|*.ica";
                ofdImport.FileName = "*.ica";
                ofdImport.DefaultExt = "ica";
            }
            else if (_type == LocalApplicationType.MicrosoftRDP)
            {
                ofdImport.Filter = "RDP Files|*.rdp";
                ofdImport.FileName = "*.rdp";
                ofdImport.DefaultExt = "rdp";
            }
            else
            {
                ofdImport.Filter = "Connection File|*.*";
                ofdImport.FileName = "*.*";
                ofdImport.DefaultExt = "";
            }

            if (ofdImport.ShowDialog() == DialogResult.OK)
            {
                // Asks for confirmation only when the memo already has text. Answering No leaves
                // it untouched.
                if (meText.Text.Length > 0)
                {
                    if (XtraMessageBox.Show("Are you sure you wish to clear the contents of the current file?", "ThinKiosk Profile Editor", MessageBoxButtons.YesNo, MessageBoxIcon.Question) != DialogResult.Yes)
                    {
                        return;
                    }
                }
                try
                {
                    List<string> lines = File.ReadAllLines(ofdImport.FileName).ToList();
                    List<string> special = new List<string>();

                    // Prefix matching is case-insensitive through ToLowerInvariant. For example,
                    // an RDP file with "full address:s:host", "Domain:s:X" and "Password 51:b:…"
                    // leaves only the first line.
                    foreach (string line in lines)
                    {
                        if (_type == LocalApplicationType.CitrixICA)
                        {
                            if (line.ToLowerInvariant().StartsWith("password=") ||
                                line.ToLowerInvariant().StartsWith("username=") ||
                                line.ToLowerInvariant().StartsWith("clearpassword=") ||
                                line.ToLowerInvariant().StartsWith("domain="))
                            {
                                special.Add(line);
                            }
                        }
                        else if (_type == LocalApplicationType.MicrosoftRDP)
                        {
                            if (line.ToLowerInvariant().StartsWith("domain:s:") ||
                                line.ToLowerInvariant().StartsWith("password:s:") ||
                                line.ToLowerInvariant().StartsWith("password 51:b:"))
                            {
                                special.Add(line);
                            }
                        }
                        else
                        {
                            if (line.ToLowerInvariant().StartsWith("-username") ||
                                line.ToLowerInvariant().StartsWith("-password"))
                            {
                                special.Add(line);
                            }
                        }
                    }

                    // Each Remove drops the first equal string. Duplicates appear in special once
                    // per occurrence, so every matching line goes.
                    foreach (string line in special)
                    {
                        lines.Remove(line);
                    }

                    // The memo is replaced only after a successful read and filter, so a failed
                    // read keeps its previous contents.
                    meText.Lines = lines.ToArray();
                }
                catch (Exception ex)
                {
                    // Any read error, such as a missing or locked file, is reported with its
                    // message instead of propagating.
                    XtraMessageBox.Show("Failed to load '" + ofdImport.FileName + "'. " + ex.Message, "ThinKiosk Profile Editor", MessageBoxButtons.OK, MessageBoxIcon.Error);
                }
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

        /// <summary>
        /// BeginInit/EndInit on each editor's Properties batch the property changes. Setting
        /// sbCancel.DialogResult and CancelButton lets Esc close the form with Cancel.
        /// </summary>
        private void InitializeComponent()
        {
            ceAutoLaunch = new CheckEdit();
            llHelp = new LinkLabel();
            LabelControl3 = new LabelControl();
            meText = new MemoEdit();
            sbImport = new SimpleButton();
            LabelControl1 = new LabelControl();
            teDisplayName = new TextEdit();
            sbCancel = new SimpleButton();
            sbAdd = new SimpleButton();
            ceHidden = new CheckEdit();
            ofdImport = new OpenFileDialog();
            ((System.ComponentModel.ISupportInitialize)ceAutoLaunch.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)meText.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)teDisplayName.Properties).BeginInit();
            ((System.ComponentModel.ISupportInitialize)ceHidden.Properties).BeginInit();
            SuspendLayout();

            ceAutoLaunch.Location = new System.Drawing.Point(10, 273);
            ceAutoLaunch.Name = "ceAutoLaunch";
            ceAutoLaunch.Properties.Caption = "Auto Launch";
            ceAutoLaunch.Size = new System.Drawing.Size(90, 19);
            ceAutoLaunch.TabIndex = 35;

            llHelp.AutoSize = true;
            llHelp.Location = new System.Drawing.Point(294, 44);
            llHelp.Name = "llHelp";
            llHelp.Size = new System.Drawing.Size(129, 13);
            llHelp.TabIndex = 34;
            llHelp.TabStop = true;
            llHelp.Text = "For help creating this file:";
            llHelp.LinkClicked += new LinkLabelLinkClickedEventHandler(llHelp_LinkClicked);

            LabelControl3.Location = new System.Drawing.Point(13, 229);
            LabelControl3.Name = "LabelControl3";
            LabelControl3.Size = new System.Drawing.Size(330, 13);
            LabelControl3.TabIndex = 33;
            LabelControl3.Text = "Note: the username, password and domain will be added on runtime.";

            meText.EditValue = "";
            meText.Location = new System.Drawing.Point(12, 60);
            meText.Name = "meText";
            meText.Size = new System.Drawing.Size(411, 146);
            meText.TabIndex = 32;
            meText.EditValueChanged += new EventHandler(meText_EditValueChanged);

            sbImport.Location = new System.Drawing.Point(349, 229);
            sbImport.Name = "sbImport";
            sbImport.Size = new System.Drawing.Size(75, 23);
            sbImport.TabIndex = 31;
            sbImport.Text = "&Import";
            sbImport.Click += new EventHandler(sbImport_Click);

            LabelControl1.Location = new System.Drawing.Point(12, 12);
            LabelControl1.Name = "LabelControl1";
            LabelControl1.Size = new System.Drawing.Size(68, 13);
            LabelControl1.TabIndex = 30;
            LabelControl1.Text = "Display Name:";

            teDisplayName.Location = new System.Drawing.Point(104, 9);
            teDisplayName.Name = "teDisplayName";
            teDisplayName.Size = new System.Drawing.Size(319, 20);
            teDisplayName.TabIndex = 29;
            teDisplayName.EditValueChanged += new EventHandler(teDisplayName_EditValueChanged);

            sbCancel.DialogResult = DialogResult.Cancel;
            sbCancel.Location = new System.Drawing.Point(349, 271);
            sbCancel.Name = "sbCancel";
            sbCancel.Size = new System.Drawing.Size(75, 23);
            sbCancel.TabIndex = 28;
            sbCancel.Text = "&Cancel";
            sbCancel.Click += new EventHandler(sbCancel_Click);

            sbAdd.Location = new System.Drawing.Point(268, 271);
            sbAdd.Name = "sbAdd";
            sbAdd.Size = new System.Drawing.Size(75, 23);
            sbAdd.TabIndex = 27;
            sbAdd.Text = "&Add";
            sbAdd.Click += new EventHandler(sbAdd_Click);

            ceHidden.Location = new System.Drawing.Point(10, 248);
            ceHidden.Name = "ceHidden";
            ceHidden.Properties.Caption = "Hidden";
            ceHidden.Size = new System.Drawing.Size(90, 19);
            ceHidden.TabIndex = 36;

            ofdImport.FileName = "openFileDialog1";

            AutoScaleDimensions = new System.Drawing.SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = sbCancel;
            ClientSize = new System.Drawing.Size(435, 306);
            Controls.Add(ceHidden);
            Controls.Add(ceAutoLaunch);
            Controls.Add(llHelp);
            Controls.Add(LabelControl3);
            Controls.Add(meText);
            Controls.Add(sbImport);
            Controls.Add(LabelControl1);
            Controls.Add(teDisplayName);
            Controls.Add(sbCancel);
            Controls.Add(sbAdd);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmAddRemoteApp";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "FrmAddRemoteApp";
            Load += new EventHandler(FrmAddRemoteApp_Load);
            ((System.ComponentModel.ISupportInitialize)ceAutoLaunch.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)meText.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)teDisplayName.Properties).EndInit();
            ((System.ComponentModel.ISupportInitialize)ceHidden.Properties).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
