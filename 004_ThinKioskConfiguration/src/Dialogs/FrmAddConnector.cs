/*
 * Lets the user pick one connector kind from a fixed combo list and exposes it as ConnectorType
 * once Add sets DialogResult to OK. The load handler preselects the first entry. The click handler
 * maps the combo index to the enum, so the item order in InitializeComponent must match that
 * mapping.
 */
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Properties;
using System;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class FrmAddConnector : XtraForm
    {
        private System.ComponentModel.IContainer components;
        internal SimpleButton sbCancel;
        internal SimpleButton sbAdd;
        private ComboBoxEdit cbeConnectorType;
        internal LabelControl labelAction;

        public FrmAddConnector()
        {
            InitializeComponent();
            // Moves the form 150 pixels up from its designer position.
            Location = new Point(Location.X, Location.Y - 150);
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
        }

        public ConnectorType ConnectorType { get; private set; }

        private void SbAdd_Click(object sender, EventArgs e)
        {
            // Indexes 0 to 3 follow the combo item order. Any other index, including 4, falls
            // through to ConnectorWvd2.
            if (cbeConnectorType.SelectedIndex == 0)
            {
                ConnectorType = ConnectorType.ConnectorCitrix;
            }
            else if (cbeConnectorType.SelectedIndex == 1)
            {
                ConnectorType = ConnectorType.ConnectorRds;
            }
            else if (cbeConnectorType.SelectedIndex == 2)
            {
                ConnectorType = ConnectorType.ConnectorVmWare;
            }
            else if (cbeConnectorType.SelectedIndex == 3)
            {
                ConnectorType = ConnectorType.ConnectorWvd;
            }
            else
            {
                ConnectorType = ConnectorType.ConnectorWvd2;
            }

            // Setting DialogResult on a modal form closes it.
            DialogResult = DialogResult.OK;
        }

        private void SbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
        }

        private void FrmAddConnector_Load(object sender, EventArgs e)
        {
            // Preselecting the first entry means Add never sees an unselected combo, whose index
            // would otherwise map to ConnectorWvd2.
            cbeConnectorType.SelectedIndex = 0;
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
            sbCancel = new SimpleButton();
            sbAdd = new SimpleButton();
            cbeConnectorType = new ComboBoxEdit();
            labelAction = new LabelControl();
            ((System.ComponentModel.ISupportInitialize)cbeConnectorType.Properties).BeginInit();
            SuspendLayout();
            // 
            // sbCancel
            // 
            sbCancel.DialogResult = DialogResult.Cancel;
            sbCancel.Location = new Point(239, 83);
            sbCancel.Name = "sbCancel";
            sbCancel.Size = new Size(75, 23);
            sbCancel.TabIndex = 14;
            sbCancel.Text = "&Cancel";
            sbCancel.Click += new EventHandler(SbCancel_Click);
            // 
            // sbAdd
            // 
            sbAdd.Location = new Point(143, 83);
            sbAdd.Name = "sbAdd";
            sbAdd.Size = new Size(90, 23);
            sbAdd.TabIndex = 13;
            sbAdd.Text = "&Add Connector";
            sbAdd.Click += new EventHandler(SbAdd_Click);
            // 
            // cbeConnectorType
            // 
            cbeConnectorType.Location = new Point(119, 29);
            cbeConnectorType.Name = "cbeConnectorType";
            cbeConnectorType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[]
            {
                new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)
            });
            cbeConnectorType.Properties.Items.AddRange(new object[]
            {
                "Citrix StoreFront",
                "Microsoft RDS",
                "VMWare Horizon",
                "Windows Virtual Desktop",
                "Windows Virtual Desktop V2"
            });
            cbeConnectorType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            cbeConnectorType.Size = new Size(195, 20);
            cbeConnectorType.TabIndex = 12;
            // 
            // labelAction
            // 
            labelAction.Location = new Point(25, 32);
            labelAction.Name = "labelAction";
            labelAction.Size = new Size(81, 13);
            labelAction.TabIndex = 11;
            labelAction.Text = "Connector Type:";
            // 
            // FrmAddConnector
            // 
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            ClientSize = new Size(334, 119);
            Controls.Add(sbCancel);
            Controls.Add(sbAdd);
            Controls.Add(cbeConnectorType);
            Controls.Add(labelAction);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "FrmAddConnector";
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "Select Connector Type";
            Load += new EventHandler(FrmAddConnector_Load);
            ((System.ComponentModel.ISupportInitialize)cbeConnectorType.Properties).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }
    }
}
