namespace PrileRex.Core.UI
{
	partial class LicensingV3Control : DevExpress.XtraEditors.XtraUserControl
	{
		/// <summary>
		/// Required designer variable.
		/// </summary>
		private System.ComponentModel.IContainer components = null;

		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		/// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
		protected override void Dispose(bool disposing)
		{
			if (disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		/// <summary>
		/// Required method for Designer support - do not modify
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.GroupControl32 = new DevExpress.XtraEditors.GroupControl();
            this.meLicense = new DevExpress.XtraEditors.MemoEdit();
            this.sbTestLicense = new DevExpress.XtraEditors.SimpleButton();
            this.GroupControl31 = new DevExpress.XtraEditors.GroupControl();
            this.labelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.deSubsExpiry = new DevExpress.XtraEditors.DateEdit();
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
            this.tableLayoutPanel1 = new System.Windows.Forms.TableLayoutPanel();
            this.teProduct = new DevExpress.XtraEditors.TextEdit();
            this.labelControl3 = new DevExpress.XtraEditors.LabelControl();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl32)).BeginInit();
            this.GroupControl32.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.meLicense.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl31)).BeginInit();
            this.GroupControl31.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.deSubsExpiry.Properties.CalendarTimeProperties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.deSubsExpiry.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties.CalendarTimeProperties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSeats.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeEdition.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCompany.Properties)).BeginInit();
            this.tableLayoutPanel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teProduct.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // GroupControl32
            // 
            this.GroupControl32.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink;
            this.GroupControl32.Controls.Add(this.meLicense);
            this.GroupControl32.Controls.Add(this.sbTestLicense);
            this.GroupControl32.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GroupControl32.Location = new System.Drawing.Point(3, 198);
            this.GroupControl32.Name = "GroupControl32";
            this.GroupControl32.Size = new System.Drawing.Size(510, 111);
            this.GroupControl32.TabIndex = 25;
            this.GroupControl32.Text = "License Editor:";
            // 
            // meLicense
            // 
            this.meLicense.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.meLicense.Location = new System.Drawing.Point(7, 27);
            this.meLicense.Name = "meLicense";
            this.meLicense.Size = new System.Drawing.Size(498, 45);
            this.meLicense.TabIndex = 3;
            this.meLicense.EditValueChanged += new System.EventHandler(this.meLicense_EditValueChanged);
            // 
            // sbTestLicense
            // 
            this.sbTestLicense.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
            this.sbTestLicense.Enabled = false;
            this.sbTestLicense.Location = new System.Drawing.Point(430, 79);
            this.sbTestLicense.Name = "sbTestLicense";
            this.sbTestLicense.Size = new System.Drawing.Size(75, 23);
            this.sbTestLicense.TabIndex = 1;
            this.sbTestLicense.Text = "Test License:";
            this.sbTestLicense.Click += new System.EventHandler(this.sbTestLicense_Click);
            // 
            // GroupControl31
            // 
            this.GroupControl31.Controls.Add(this.teProduct);
            this.GroupControl31.Controls.Add(this.labelControl3);
            this.GroupControl31.Controls.Add(this.labelControl2);
            this.GroupControl31.Controls.Add(this.deSubsExpiry);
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
            this.GroupControl31.Dock = System.Windows.Forms.DockStyle.Fill;
            this.GroupControl31.Location = new System.Drawing.Point(3, 3);
            this.GroupControl31.Name = "GroupControl31";
            this.GroupControl31.Size = new System.Drawing.Size(510, 189);
            this.GroupControl31.TabIndex = 24;
            this.GroupControl31.Text = "License Details:";
            // 
            // labelControl2
            // 
            this.labelControl2.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.labelControl2.Location = new System.Drawing.Point(7, 165);
            this.labelControl2.Name = "labelControl2";
            this.labelControl2.Size = new System.Drawing.Size(97, 13);
            this.labelControl2.TabIndex = 22;
            this.labelControl2.Text = "Subscription Expiry:";
            // 
            // deSubsExpiry
            // 
            this.deSubsExpiry.EditValue = null;
            this.deSubsExpiry.Enabled = false;
            this.deSubsExpiry.Location = new System.Drawing.Point(110, 162);
            this.deSubsExpiry.Name = "deSubsExpiry";
            this.deSubsExpiry.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.deSubsExpiry.Properties.CalendarTimeProperties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton()});
            this.deSubsExpiry.Size = new System.Drawing.Size(100, 20);
            this.deSubsExpiry.TabIndex = 21;
            // 
            // leDnsDomainValue
            // 
            this.leDnsDomainValue.Location = new System.Drawing.Point(322, 110);
            this.leDnsDomainValue.Name = "leDnsDomainValue";
            this.leDnsDomainValue.Size = new System.Drawing.Size(67, 13);
            this.leDnsDomainValue.TabIndex = 20;
            this.leDnsDomainValue.Text = "prilerex.local";
            this.leDnsDomainValue.Visible = false;
            // 
            // leDnsDomain
            // 
            this.leDnsDomain.Location = new System.Drawing.Point(256, 110);
            this.leDnsDomain.Name = "leDnsDomain";
            this.leDnsDomain.Size = new System.Drawing.Size(60, 13);
            this.leDnsDomain.TabIndex = 19;
            this.leDnsDomain.Text = "Dns Domain:";
            this.leDnsDomain.Visible = false;
            // 
            // cbeType
            // 
            this.cbeType.EditValue = "";
            this.cbeType.Enabled = false;
            this.cbeType.Location = new System.Drawing.Point(347, 81);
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
            this.labelControl1.Location = new System.Drawing.Point(277, 84);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(64, 13);
            this.labelControl1.TabIndex = 17;
            this.labelControl1.Text = "License type:";
            // 
            // LabelControl32
            // 
            this.LabelControl32.Location = new System.Drawing.Point(44, 136);
            this.LabelControl32.Name = "LabelControl32";
            this.LabelControl32.Size = new System.Drawing.Size(60, 13);
            this.LabelControl32.TabIndex = 16;
            this.LabelControl32.Text = "Expiry Date:";
            // 
            // deExpiry
            // 
            this.deExpiry.EditValue = null;
            this.deExpiry.Enabled = false;
            this.deExpiry.Location = new System.Drawing.Point(110, 133);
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
            this.teSeats.Location = new System.Drawing.Point(110, 107);
            this.teSeats.Name = "teSeats";
            this.teSeats.Size = new System.Drawing.Size(65, 20);
            this.teSeats.TabIndex = 12;
            // 
            // LabelControl33
            // 
            this.LabelControl33.Location = new System.Drawing.Point(20, 110);
            this.LabelControl33.Name = "LabelControl33";
            this.LabelControl33.Size = new System.Drawing.Size(84, 13);
            this.LabelControl33.TabIndex = 14;
            this.LabelControl33.Text = "Number of Seats:";
            // 
            // cbeEdition
            // 
            this.cbeEdition.EditValue = "";
            this.cbeEdition.Enabled = false;
            this.cbeEdition.Location = new System.Drawing.Point(110, 81);
            this.cbeEdition.Name = "cbeEdition";
            this.cbeEdition.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeEdition.Properties.Items.AddRange(new object[] {
            "Community",
            "Extended Trial",
            "Enterprise (Perpetual)",
            "Enterprise (SaaS)",
            "Enterprise Plus (Perpetual)",
            "Enterprise Plus (SaaS)"});
            this.cbeEdition.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeEdition.Size = new System.Drawing.Size(161, 20);
            this.cbeEdition.TabIndex = 11;
            // 
            // LabelControl34
            // 
            this.LabelControl34.Location = new System.Drawing.Point(30, 84);
            this.LabelControl34.Name = "LabelControl34";
            this.LabelControl34.Size = new System.Drawing.Size(74, 13);
            this.LabelControl34.TabIndex = 13;
            this.LabelControl34.Text = "Product Editon:";
            // 
            // teCompany
            // 
            this.teCompany.Enabled = false;
            this.teCompany.Location = new System.Drawing.Point(110, 55);
            this.teCompany.Name = "teCompany";
            this.teCompany.Size = new System.Drawing.Size(355, 20);
            this.teCompany.TabIndex = 9;
            // 
            // LabelControl35
            // 
            this.LabelControl35.Location = new System.Drawing.Point(25, 58);
            this.LabelControl35.Name = "LabelControl35";
            this.LabelControl35.Size = new System.Drawing.Size(79, 13);
            this.LabelControl35.TabIndex = 10;
            this.LabelControl35.Text = "Company Name:";
            // 
            // tableLayoutPanel1
            // 
            this.tableLayoutPanel1.ColumnCount = 1;
            this.tableLayoutPanel1.ColumnStyles.Add(new System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100F));
            this.tableLayoutPanel1.Controls.Add(this.GroupControl32, 0, 1);
            this.tableLayoutPanel1.Controls.Add(this.GroupControl31, 0, 0);
            this.tableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tableLayoutPanel1.Location = new System.Drawing.Point(0, 0);
            this.tableLayoutPanel1.Name = "tableLayoutPanel1";
            this.tableLayoutPanel1.RowCount = 3;
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 195F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 117F));
            this.tableLayoutPanel1.RowStyles.Add(new System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35F));
            this.tableLayoutPanel1.Size = new System.Drawing.Size(516, 315);
            this.tableLayoutPanel1.TabIndex = 26;
            // 
            // teProduct
            // 
            this.teProduct.Enabled = false;
            this.teProduct.Location = new System.Drawing.Point(110, 29);
            this.teProduct.Name = "teProduct";
            this.teProduct.Size = new System.Drawing.Size(161, 20);
            this.teProduct.TabIndex = 23;
            // 
            // labelControl3
            // 
            this.labelControl3.Location = new System.Drawing.Point(63, 32);
            this.labelControl3.Name = "labelControl3";
            this.labelControl3.Size = new System.Drawing.Size(41, 13);
            this.labelControl3.TabIndex = 24;
            this.labelControl3.Text = "Product:";
            // 
            // LicensingV3Control
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tableLayoutPanel1);
            this.MinimumSize = new System.Drawing.Size(446, 290);
            this.Name = "LicensingV3Control";
            this.Size = new System.Drawing.Size(516, 315);
            this.Load += new System.EventHandler(this.LicensingV3Control_Load);
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl32)).EndInit();
            this.GroupControl32.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.meLicense.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.GroupControl31)).EndInit();
            this.GroupControl31.ResumeLayout(false);
            this.GroupControl31.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.deSubsExpiry.Properties.CalendarTimeProperties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.deSubsExpiry.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties.CalendarTimeProperties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.deExpiry.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teSeats.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeEdition.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCompany.Properties)).EndInit();
            this.tableLayoutPanel1.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.teProduct.Properties)).EndInit();
            this.ResumeLayout(false);

		}

		#endregion

		internal DevExpress.XtraEditors.GroupControl GroupControl32;
		internal DevExpress.XtraEditors.MemoEdit meLicense;
		internal DevExpress.XtraEditors.SimpleButton sbTestLicense;
		internal DevExpress.XtraEditors.GroupControl GroupControl31;
		internal DevExpress.XtraEditors.LabelControl leDnsDomainValue;
		internal DevExpress.XtraEditors.LabelControl leDnsDomain;
		internal DevExpress.XtraEditors.ComboBoxEdit cbeType;
		internal DevExpress.XtraEditors.LabelControl labelControl1;
		internal DevExpress.XtraEditors.LabelControl LabelControl32;
		internal DevExpress.XtraEditors.DateEdit deExpiry;
		internal DevExpress.XtraEditors.TextEdit teSeats;
		internal DevExpress.XtraEditors.LabelControl LabelControl33;
		internal DevExpress.XtraEditors.ComboBoxEdit cbeEdition;
		internal DevExpress.XtraEditors.LabelControl LabelControl34;
		internal DevExpress.XtraEditors.TextEdit teCompany;
		internal DevExpress.XtraEditors.LabelControl LabelControl35;
		internal DevExpress.XtraEditors.LabelControl labelControl2;
		internal DevExpress.XtraEditors.DateEdit deSubsExpiry;
		private System.Windows.Forms.TableLayoutPanel tableLayoutPanel1;
		internal DevExpress.XtraEditors.TextEdit teProduct;
		internal DevExpress.XtraEditors.LabelControl labelControl3;
	}
}
