namespace ThinKiosk.Configuration.Dialogs
{
    internal partial class FrmAddFirewallRule : DevExpress.XtraEditors.XtraForm
    {
        private System.ComponentModel.IContainer components = null;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.sbOk = new DevExpress.XtraEditors.SimpleButton();
            this.LabelControl3 = new DevExpress.XtraEditors.LabelControl();
            this.teLocalPorts = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl2 = new DevExpress.XtraEditors.LabelControl();
            this.teProgramPath = new DevExpress.XtraEditors.TextEdit();
            this.LabelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.teDisplayName = new DevExpress.XtraEditors.TextEdit();
            this.ceEnabled = new DevExpress.XtraEditors.CheckEdit();
            this.rgDirection = new DevExpress.XtraEditors.RadioGroup();
            this.labelControl5 = new DevExpress.XtraEditors.LabelControl();
            this.cbeProtocol = new DevExpress.XtraEditors.ComboBoxEdit();
            this.labelControl6 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl7 = new DevExpress.XtraEditors.LabelControl();
            this.teRemotePorts = new DevExpress.XtraEditors.TextEdit();
            this.labelControl8 = new DevExpress.XtraEditors.LabelControl();
            this.teIPremote = new DevExpress.XtraEditors.TextEdit();
            this.labelControl9 = new DevExpress.XtraEditors.LabelControl();
            this.teIPlocal = new DevExpress.XtraEditors.TextEdit();
            this.rgAllowBlock = new DevExpress.XtraEditors.RadioGroup();
            this.labelControl4 = new DevExpress.XtraEditors.LabelControl();
            this.rgProgram = new DevExpress.XtraEditors.RadioGroup();
            this.labelControl10 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl11 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl12 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl14 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl15 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl16 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl17 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl18 = new DevExpress.XtraEditors.LabelControl();
            this.labelControl19 = new DevExpress.XtraEditors.LabelControl();
            this.ceLocalPorts = new DevExpress.XtraEditors.CheckEdit();
            this.ceRemotePorts = new DevExpress.XtraEditors.CheckEdit();
            this.ceIPlocal = new DevExpress.XtraEditors.CheckEdit();
            this.ceIPremote = new DevExpress.XtraEditors.CheckEdit();
            this.nudProtocol = new System.Windows.Forms.NumericUpDown();
            this.panel1 = new System.Windows.Forms.Panel();
            this.ceProfileAll = new DevExpress.XtraEditors.CheckEdit();
            this.ceProfileDomain = new DevExpress.XtraEditors.CheckEdit();
            this.ceProfilePrivate = new DevExpress.XtraEditors.CheckEdit();
            this.lcProfile = new DevExpress.XtraEditors.LabelControl();
            this.ceProfilePublic = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.teLocalPorts.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProgramPath.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgDirection.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeProtocol.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teRemotePorts.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teIPremote.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teIPlocal.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgAllowBlock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgProgram.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLocalPorts.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRemotePorts.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIPlocal.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIPremote.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudProtocol)).BeginInit();
            this.panel1.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfileAll.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfileDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfilePrivate.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfilePublic.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // sbCancel
            // 
            this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
            this.sbCancel.Location = new System.Drawing.Point(384, 559);
            this.sbCancel.Margin = new System.Windows.Forms.Padding(6);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 3;
            this.sbCancel.Text = "&Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // sbOk
            // 
            this.sbOk.Location = new System.Drawing.Point(297, 559);
            this.sbOk.Margin = new System.Windows.Forms.Padding(6);
            this.sbOk.Name = "sbOk";
            this.sbOk.Size = new System.Drawing.Size(75, 23);
            this.sbOk.TabIndex = 2;
            this.sbOk.Text = "&Add";
            this.sbOk.Click += new System.EventHandler(this.sbOK_Click);
            // 
            // LabelControl3
            // 
            this.LabelControl3.Location = new System.Drawing.Point(0, 249);
            this.LabelControl3.Margin = new System.Windows.Forms.Padding(6);
            this.LabelControl3.Name = "LabelControl3";
            this.LabelControl3.Size = new System.Drawing.Size(51, 13);
            this.LabelControl3.TabIndex = 18;
            this.LabelControl3.Text = "Local port:";
            // 
            // teLocalPorts
            // 
            this.teLocalPorts.Location = new System.Drawing.Point(144, 246);
            this.teLocalPorts.Margin = new System.Windows.Forms.Padding(6);
            this.teLocalPorts.Name = "teLocalPorts";
            this.teLocalPorts.Size = new System.Drawing.Size(297, 20);
            this.teLocalPorts.TabIndex = 20;
            // 
            // LabelControl2
            // 
            this.LabelControl2.Location = new System.Drawing.Point(0, 105);
            this.LabelControl2.Margin = new System.Windows.Forms.Padding(6);
            this.LabelControl2.Name = "LabelControl2";
            this.LabelControl2.Size = new System.Drawing.Size(44, 13);
            this.LabelControl2.TabIndex = 9;
            this.LabelControl2.Text = "Program:";
            // 
            // teProgramPath
            // 
            this.teProgramPath.Location = new System.Drawing.Point(123, 135);
            this.teProgramPath.Margin = new System.Windows.Forms.Padding(6);
            this.teProgramPath.Name = "teProgramPath";
            this.teProgramPath.Size = new System.Drawing.Size(320, 20);
            this.teProgramPath.TabIndex = 11;
            // 
            // LabelControl1
            // 
            this.LabelControl1.Location = new System.Drawing.Point(0, 72);
            this.LabelControl1.Margin = new System.Windows.Forms.Padding(6);
            this.LabelControl1.Name = "LabelControl1";
            this.LabelControl1.Size = new System.Drawing.Size(67, 13);
            this.LabelControl1.TabIndex = 7;
            this.LabelControl1.Text = "Display name:";
            // 
            // teDisplayName
            // 
            this.teDisplayName.Location = new System.Drawing.Point(123, 69);
            this.teDisplayName.Margin = new System.Windows.Forms.Padding(6);
            this.teDisplayName.Name = "teDisplayName";
            this.teDisplayName.Size = new System.Drawing.Size(320, 20);
            this.teDisplayName.TabIndex = 8;
            // 
            // ceEnabled
            // 
            this.ceEnabled.Location = new System.Drawing.Point(10, 12);
            this.ceEnabled.Name = "ceEnabled";
            this.ceEnabled.Properties.Caption = "Enabled";
            this.ceEnabled.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.ceEnabled.Size = new System.Drawing.Size(141, 20);
            this.ceEnabled.TabIndex = 0;
            this.ceEnabled.CheckedChanged += new System.EventHandler(this.ceEnabled_CheckedChanged);
            // 
            // rgDirection
            // 
            this.rgDirection.Location = new System.Drawing.Point(118, 36);
            this.rgDirection.Margin = new System.Windows.Forms.Padding(6);
            this.rgDirection.Name = "rgDirection";
            this.rgDirection.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgDirection.Properties.Appearance.Options.UseBackColor = true;
            this.rgDirection.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgDirection.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Inbound"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Outbound")});
            this.rgDirection.Size = new System.Drawing.Size(227, 22);
            this.rgDirection.TabIndex = 6;
            // 
            // labelControl5
            // 
            this.labelControl5.Location = new System.Drawing.Point(0, 40);
            this.labelControl5.Margin = new System.Windows.Forms.Padding(6);
            this.labelControl5.Name = "labelControl5";
            this.labelControl5.Size = new System.Drawing.Size(46, 13);
            this.labelControl5.TabIndex = 5;
            this.labelControl5.Text = "Direction:";
            // 
            // cbeProtocol
            // 
            this.cbeProtocol.Location = new System.Drawing.Point(123, 213);
            this.cbeProtocol.Margin = new System.Windows.Forms.Padding(6);
            this.cbeProtocol.Name = "cbeProtocol";
            this.cbeProtocol.Properties.AutoComplete = false;
            this.cbeProtocol.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeProtocol.Properties.Items.AddRange(new object[] {
            "Any",
            "TCP",
            "UDP",
            "Custom"});
            this.cbeProtocol.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeProtocol.Size = new System.Drawing.Size(118, 20);
            this.cbeProtocol.TabIndex = 16;
            this.cbeProtocol.SelectedIndexChanged += new System.EventHandler(this.cbeProtocol_SelectedIndexChanged);
            // 
            // labelControl6
            // 
            this.labelControl6.Location = new System.Drawing.Point(0, 215);
            this.labelControl6.Margin = new System.Windows.Forms.Padding(6);
            this.labelControl6.Name = "labelControl6";
            this.labelControl6.Size = new System.Drawing.Size(68, 13);
            this.labelControl6.TabIndex = 15;
            this.labelControl6.Text = "Protocol type:";
            // 
            // labelControl7
            // 
            this.labelControl7.Location = new System.Drawing.Point(0, 280);
            this.labelControl7.Margin = new System.Windows.Forms.Padding(6);
            this.labelControl7.Name = "labelControl7";
            this.labelControl7.Size = new System.Drawing.Size(64, 13);
            this.labelControl7.TabIndex = 21;
            this.labelControl7.Text = "Remote port:";
            // 
            // teRemotePorts
            // 
            this.teRemotePorts.Location = new System.Drawing.Point(144, 277);
            this.teRemotePorts.Margin = new System.Windows.Forms.Padding(6);
            this.teRemotePorts.Name = "teRemotePorts";
            this.teRemotePorts.Size = new System.Drawing.Size(297, 20);
            this.teRemotePorts.TabIndex = 23;
            // 
            // labelControl8
            // 
            this.labelControl8.Location = new System.Drawing.Point(0, 383);
            this.labelControl8.Margin = new System.Windows.Forms.Padding(6);
            this.labelControl8.Name = "labelControl8";
            this.labelControl8.Size = new System.Drawing.Size(106, 13);
            this.labelControl8.TabIndex = 28;
            this.labelControl8.Text = "Remote IP addresses:";
            // 
            // teIPremote
            // 
            this.teIPremote.Location = new System.Drawing.Point(144, 380);
            this.teIPremote.Margin = new System.Windows.Forms.Padding(6);
            this.teIPremote.Name = "teIPremote";
            this.teIPremote.Size = new System.Drawing.Size(297, 20);
            this.teIPremote.TabIndex = 30;
            // 
            // labelControl9
            // 
            this.labelControl9.Location = new System.Drawing.Point(0, 351);
            this.labelControl9.Margin = new System.Windows.Forms.Padding(6);
            this.labelControl9.Name = "labelControl9";
            this.labelControl9.Size = new System.Drawing.Size(93, 13);
            this.labelControl9.TabIndex = 25;
            this.labelControl9.Text = "Local IP addresses:";
            // 
            // teIPlocal
            // 
            this.teIPlocal.Location = new System.Drawing.Point(144, 348);
            this.teIPlocal.Margin = new System.Windows.Forms.Padding(6);
            this.teIPlocal.Name = "teIPlocal";
            this.teIPlocal.Size = new System.Drawing.Size(297, 20);
            this.teIPlocal.TabIndex = 27;
            // 
            // rgAllowBlock
            // 
            this.rgAllowBlock.Location = new System.Drawing.Point(118, 488);
            this.rgAllowBlock.Margin = new System.Windows.Forms.Padding(6);
            this.rgAllowBlock.Name = "rgAllowBlock";
            this.rgAllowBlock.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgAllowBlock.Properties.Appearance.Options.UseBackColor = true;
            this.rgAllowBlock.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgAllowBlock.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Allow"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "Block")});
            this.rgAllowBlock.Size = new System.Drawing.Size(227, 22);
            this.rgAllowBlock.TabIndex = 37;
            // 
            // labelControl4
            // 
            this.labelControl4.Location = new System.Drawing.Point(0, 492);
            this.labelControl4.Margin = new System.Windows.Forms.Padding(6);
            this.labelControl4.Name = "labelControl4";
            this.labelControl4.Size = new System.Drawing.Size(34, 13);
            this.labelControl4.TabIndex = 36;
            this.labelControl4.Text = "Action:";
            // 
            // rgProgram
            // 
            this.rgProgram.Location = new System.Drawing.Point(118, 101);
            this.rgProgram.Margin = new System.Windows.Forms.Padding(6);
            this.rgProgram.Name = "rgProgram";
            this.rgProgram.Properties.Appearance.BackColor = System.Drawing.Color.Transparent;
            this.rgProgram.Properties.Appearance.Options.UseBackColor = true;
            this.rgProgram.Properties.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.rgProgram.Properties.Items.AddRange(new DevExpress.XtraEditors.Controls.RadioGroupItem[] {
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "All programs"),
            new DevExpress.XtraEditors.Controls.RadioGroupItem(null, "This program path:")});
            this.rgProgram.Size = new System.Drawing.Size(227, 22);
            this.rgProgram.TabIndex = 10;
            this.rgProgram.SelectedIndexChanged += new System.EventHandler(this.rgProgram_SelectedIndexChanged);
            // 
            // labelControl10
            // 
            this.labelControl10.Location = new System.Drawing.Point(186, 164);
            this.labelControl10.Name = "labelControl10";
            this.labelControl10.Size = new System.Drawing.Size(101, 13);
            this.labelControl10.TabIndex = 13;
            this.labelControl10.Text = "c:\\path\\program.exe";
            // 
            // labelControl11
            // 
            this.labelControl11.Location = new System.Drawing.Point(186, 183);
            this.labelControl11.Name = "labelControl11";
            this.labelControl11.Size = new System.Drawing.Size(191, 13);
            this.labelControl11.TabIndex = 14;
            this.labelControl11.Text = "%ProgramFiles%\\browser\\browser.exe";
            // 
            // labelControl12
            // 
            this.labelControl12.Location = new System.Drawing.Point(123, 164);
            this.labelControl12.Name = "labelControl12";
            this.labelControl12.Size = new System.Drawing.Size(44, 13);
            this.labelControl12.TabIndex = 12;
            this.labelControl12.Text = "Example:";
            // 
            // labelControl14
            // 
            this.labelControl14.Location = new System.Drawing.Point(144, 306);
            this.labelControl14.Name = "labelControl14";
            this.labelControl14.Size = new System.Drawing.Size(143, 13);
            this.labelControl14.TabIndex = 24;
            this.labelControl14.Text = "Example: 80, 443, 5000-5010";
            // 
            // labelControl15
            // 
            this.labelControl15.Location = new System.Drawing.Point(144, 409);
            this.labelControl15.Name = "labelControl15";
            this.labelControl15.Size = new System.Drawing.Size(49, 13);
            this.labelControl15.TabIndex = 31;
            this.labelControl15.Text = "Examples:";
            // 
            // labelControl16
            // 
            this.labelControl16.Location = new System.Drawing.Point(199, 409);
            this.labelControl16.Name = "labelControl16";
            this.labelControl16.Size = new System.Drawing.Size(66, 13);
            this.labelControl16.TabIndex = 32;
            this.labelControl16.Text = "192.168.0.12";
            // 
            // labelControl17
            // 
            this.labelControl17.Location = new System.Drawing.Point(199, 428);
            this.labelControl17.Name = "labelControl17";
            this.labelControl17.Size = new System.Drawing.Size(76, 13);
            this.labelControl17.TabIndex = 33;
            this.labelControl17.Text = "192.168.1.0/24";
            // 
            // labelControl18
            // 
            this.labelControl18.Location = new System.Drawing.Point(199, 447);
            this.labelControl18.Name = "labelControl18";
            this.labelControl18.Size = new System.Drawing.Size(189, 13);
            this.labelControl18.TabIndex = 34;
            this.labelControl18.Text = "2001:db8:1a31:4:208:74ff:fe39:6c43";
            // 
            // labelControl19
            // 
            this.labelControl19.Location = new System.Drawing.Point(199, 466);
            this.labelControl19.Name = "labelControl19";
            this.labelControl19.Size = new System.Drawing.Size(194, 13);
            this.labelControl19.TabIndex = 35;
            this.labelControl19.Text = "2001:db8:1a31:4:208:74ff:fe39:0/112";
            // 
            // ceLocalPorts
            // 
            this.ceLocalPorts.Location = new System.Drawing.Point(116, 246);
            this.ceLocalPorts.Margin = new System.Windows.Forms.Padding(6);
            this.ceLocalPorts.Name = "ceLocalPorts";
            this.ceLocalPorts.Properties.Caption = "";
            this.ceLocalPorts.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.ceLocalPorts.Size = new System.Drawing.Size(23, 20);
            this.ceLocalPorts.TabIndex = 19;
            this.ceLocalPorts.CheckedChanged += new System.EventHandler(this.ceLocalPorts_CheckedChanged);
            // 
            // ceRemotePorts
            // 
            this.ceRemotePorts.Location = new System.Drawing.Point(116, 277);
            this.ceRemotePorts.Margin = new System.Windows.Forms.Padding(6);
            this.ceRemotePorts.Name = "ceRemotePorts";
            this.ceRemotePorts.Properties.Caption = "";
            this.ceRemotePorts.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.ceRemotePorts.Size = new System.Drawing.Size(23, 20);
            this.ceRemotePorts.TabIndex = 22;
            this.ceRemotePorts.CheckedChanged += new System.EventHandler(this.ceRemotePorts_CheckedChanged);
            // 
            // ceIPlocal
            // 
            this.ceIPlocal.Location = new System.Drawing.Point(116, 348);
            this.ceIPlocal.Margin = new System.Windows.Forms.Padding(6);
            this.ceIPlocal.Name = "ceIPlocal";
            this.ceIPlocal.Properties.Caption = "";
            this.ceIPlocal.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.ceIPlocal.Size = new System.Drawing.Size(23, 20);
            this.ceIPlocal.TabIndex = 26;
            this.ceIPlocal.CheckedChanged += new System.EventHandler(this.ceIPlocal_CheckedChanged);
            // 
            // ceIPremote
            // 
            this.ceIPremote.Location = new System.Drawing.Point(116, 380);
            this.ceIPremote.Margin = new System.Windows.Forms.Padding(6);
            this.ceIPremote.Name = "ceIPremote";
            this.ceIPremote.Properties.Caption = "";
            this.ceIPremote.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.ceIPremote.Size = new System.Drawing.Size(23, 20);
            this.ceIPremote.TabIndex = 29;
            this.ceIPremote.CheckedChanged += new System.EventHandler(this.ceIPremote_CheckedChanged);
            // 
            // nudProtocol
            // 
            this.nudProtocol.Enabled = false;
            this.nudProtocol.Location = new System.Drawing.Point(250, 213);
            this.nudProtocol.Maximum = new decimal(new int[] {
            255,
            0,
            0,
            0});
            this.nudProtocol.Name = "nudProtocol";
            this.nudProtocol.Size = new System.Drawing.Size(52, 21);
            this.nudProtocol.TabIndex = 17;
            // 
            // panel1
            // 
            this.panel1.Controls.Add(this.rgAllowBlock);
            this.panel1.Controls.Add(this.labelControl4);
            this.panel1.Controls.Add(this.labelControl19);
            this.panel1.Controls.Add(this.labelControl18);
            this.panel1.Controls.Add(this.labelControl17);
            this.panel1.Controls.Add(this.labelControl16);
            this.panel1.Controls.Add(this.labelControl15);
            this.panel1.Controls.Add(this.teIPremote);
            this.panel1.Controls.Add(this.ceIPremote);
            this.panel1.Controls.Add(this.labelControl8);
            this.panel1.Controls.Add(this.teIPlocal);
            this.panel1.Controls.Add(this.ceIPlocal);
            this.panel1.Controls.Add(this.labelControl9);
            this.panel1.Controls.Add(this.labelControl14);
            this.panel1.Controls.Add(this.teRemotePorts);
            this.panel1.Controls.Add(this.ceRemotePorts);
            this.panel1.Controls.Add(this.labelControl7);
            this.panel1.Controls.Add(this.teLocalPorts);
            this.panel1.Controls.Add(this.ceLocalPorts);
            this.panel1.Controls.Add(this.LabelControl3);
            this.panel1.Controls.Add(this.nudProtocol);
            this.panel1.Controls.Add(this.cbeProtocol);
            this.panel1.Controls.Add(this.labelControl6);
            this.panel1.Controls.Add(this.labelControl11);
            this.panel1.Controls.Add(this.labelControl10);
            this.panel1.Controls.Add(this.labelControl12);
            this.panel1.Controls.Add(this.teProgramPath);
            this.panel1.Controls.Add(this.rgProgram);
            this.panel1.Controls.Add(this.LabelControl2);
            this.panel1.Controls.Add(this.teDisplayName);
            this.panel1.Controls.Add(this.LabelControl1);
            this.panel1.Controls.Add(this.rgDirection);
            this.panel1.Controls.Add(this.labelControl5);
            this.panel1.Controls.Add(this.ceProfileAll);
            this.panel1.Controls.Add(this.ceProfileDomain);
            this.panel1.Controls.Add(this.ceProfilePrivate);
            this.panel1.Controls.Add(this.lcProfile);
            this.panel1.Controls.Add(this.ceProfilePublic);
            this.panel1.Location = new System.Drawing.Point(12, 37);
            this.panel1.Name = "panel1";
            this.panel1.Size = new System.Drawing.Size(447, 513);
            this.panel1.TabIndex = 1;
            // 
            // ceProfileAll
            // 
            this.ceProfileAll.Location = new System.Drawing.Point(362, 3);
            this.ceProfileAll.Margin = new System.Windows.Forms.Padding(6);
            this.ceProfileAll.Name = "ceProfileAll";
            this.ceProfileAll.Properties.Caption = "All";
            this.ceProfileAll.Size = new System.Drawing.Size(80, 20);
            this.ceProfileAll.TabIndex = 4;
            this.ceProfileAll.CheckedChanged += new System.EventHandler(this.ceProfileAll_CheckedChanged);
            // 
            // ceProfileDomain
            // 
            this.ceProfileDomain.Location = new System.Drawing.Point(282, 3);
            this.ceProfileDomain.Margin = new System.Windows.Forms.Padding(6);
            this.ceProfileDomain.Name = "ceProfileDomain";
            this.ceProfileDomain.Properties.Caption = "Domain";
            this.ceProfileDomain.Size = new System.Drawing.Size(80, 20);
            this.ceProfileDomain.TabIndex = 3;
            this.ceProfileDomain.CheckedChanged += new System.EventHandler(this.OnNetworkProfileCheckedChanged);
            // 
            // ceProfilePrivate
            // 
            this.ceProfilePrivate.Location = new System.Drawing.Point(202, 3);
            this.ceProfilePrivate.Margin = new System.Windows.Forms.Padding(6);
            this.ceProfilePrivate.Name = "ceProfilePrivate";
            this.ceProfilePrivate.Properties.Caption = "Private";
            this.ceProfilePrivate.Size = new System.Drawing.Size(80, 20);
            this.ceProfilePrivate.TabIndex = 2;
            this.ceProfilePrivate.CheckedChanged += new System.EventHandler(this.OnNetworkProfileCheckedChanged);
            // 
            // lcProfile
            // 
            this.lcProfile.Location = new System.Drawing.Point(0, 6);
            this.lcProfile.Margin = new System.Windows.Forms.Padding(6);
            this.lcProfile.Name = "lcProfile";
            this.lcProfile.Size = new System.Drawing.Size(77, 13);
            this.lcProfile.TabIndex = 0;
            this.lcProfile.Text = "Network Profile:";
            // 
            // ceProfilePublic
            // 
            this.ceProfilePublic.Location = new System.Drawing.Point(122, 3);
            this.ceProfilePublic.Margin = new System.Windows.Forms.Padding(6);
            this.ceProfilePublic.Name = "ceProfilePublic";
            this.ceProfilePublic.Properties.Caption = "Public";
            this.ceProfilePublic.Size = new System.Drawing.Size(80, 20);
            this.ceProfilePublic.TabIndex = 1;
            this.ceProfilePublic.CheckedChanged += new System.EventHandler(this.OnNetworkProfileCheckedChanged);
            // 
            // FrmAddFirewallRule
            // 
            this.AcceptButton = this.sbOk;
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.CancelButton = this.sbCancel;
            this.ClientSize = new System.Drawing.Size(467, 590);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.sbOk);
            this.Controls.Add(this.panel1);
            this.Controls.Add(this.ceEnabled);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow;
            this.Name = "FrmAddFirewallRule";
            this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
            this.Text = "FrmAddFirewallRule";
            this.Load += new System.EventHandler(this.FrmAddFirewallRule_Load);
            ((System.ComponentModel.ISupportInitialize)(this.teLocalPorts.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teProgramPath.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgDirection.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeProtocol.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teRemotePorts.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teIPremote.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teIPlocal.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgAllowBlock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.rgProgram.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceLocalPorts.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRemotePorts.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIPlocal.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceIPremote.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.nudProtocol)).EndInit();
            this.panel1.ResumeLayout(false);
            this.panel1.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfileAll.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfileDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfilePrivate.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceProfilePublic.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.SimpleButton sbOk;
        internal DevExpress.XtraEditors.LabelControl LabelControl3;
        internal DevExpress.XtraEditors.TextEdit teLocalPorts;
        internal DevExpress.XtraEditors.LabelControl LabelControl2;
        internal DevExpress.XtraEditors.TextEdit teProgramPath;
        internal DevExpress.XtraEditors.LabelControl LabelControl1;
        internal DevExpress.XtraEditors.TextEdit teDisplayName;
        internal DevExpress.XtraEditors.CheckEdit ceEnabled;
        private DevExpress.XtraEditors.RadioGroup rgDirection;
        internal DevExpress.XtraEditors.LabelControl labelControl5;
        private DevExpress.XtraEditors.ComboBoxEdit cbeProtocol;
        internal DevExpress.XtraEditors.LabelControl labelControl6;
        internal DevExpress.XtraEditors.LabelControl labelControl7;
        internal DevExpress.XtraEditors.TextEdit teRemotePorts;
        internal DevExpress.XtraEditors.LabelControl labelControl8;
        internal DevExpress.XtraEditors.TextEdit teIPremote;
        internal DevExpress.XtraEditors.LabelControl labelControl9;
        internal DevExpress.XtraEditors.TextEdit teIPlocal;
        private DevExpress.XtraEditors.RadioGroup rgAllowBlock;
        internal DevExpress.XtraEditors.LabelControl labelControl4;
        private DevExpress.XtraEditors.RadioGroup rgProgram;
        private DevExpress.XtraEditors.LabelControl labelControl10;
        private DevExpress.XtraEditors.LabelControl labelControl11;
        private DevExpress.XtraEditors.LabelControl labelControl12;
        private DevExpress.XtraEditors.LabelControl labelControl14;
        private DevExpress.XtraEditors.LabelControl labelControl15;
        private DevExpress.XtraEditors.LabelControl labelControl16;
        private DevExpress.XtraEditors.LabelControl labelControl17;
        private DevExpress.XtraEditors.LabelControl labelControl18;
        private DevExpress.XtraEditors.LabelControl labelControl19;
        internal DevExpress.XtraEditors.CheckEdit ceLocalPorts;
        internal DevExpress.XtraEditors.CheckEdit ceRemotePorts;
        internal DevExpress.XtraEditors.CheckEdit ceIPlocal;
        internal DevExpress.XtraEditors.CheckEdit ceIPremote;
        private System.Windows.Forms.NumericUpDown nudProtocol;
        private System.Windows.Forms.Panel panel1;
        internal DevExpress.XtraEditors.CheckEdit ceProfileDomain;
        internal DevExpress.XtraEditors.CheckEdit ceProfilePrivate;
        internal DevExpress.XtraEditors.CheckEdit ceProfilePublic;
        internal DevExpress.XtraEditors.LabelControl lcProfile;
        internal DevExpress.XtraEditors.CheckEdit ceProfileAll;
    }
}
