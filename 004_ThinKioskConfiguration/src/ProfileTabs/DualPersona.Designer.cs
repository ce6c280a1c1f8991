namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class DualPersona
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

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.gcDualPersona = new DevExpress.XtraEditors.GroupControl();
            this.gcWritableLocations = new DevExpress.XtraEditors.GroupControl();
            this.sbWritableLocationRemove = new DevExpress.XtraEditors.SimpleButton();
            this.tlWritableLocations = new DevExpress.XtraTreeList.TreeList();
            this.tlTaskButtonExclusionsColumn = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.sbWritableLocationAdd = new DevExpress.XtraEditors.SimpleButton();
            this.teWritableLocation = new DevExpress.XtraEditors.TextEdit();
            this.lcWritableLocations = new DevExpress.XtraEditors.LabelControl();
            this.ceDPEraseAfterSession = new DevExpress.XtraEditors.CheckEdit();
            this.ceDPUseAvailableDrive = new DevExpress.XtraEditors.CheckEdit();
            this.cbeDPDriveLetter = new DevExpress.XtraEditors.ComboBoxEdit();
            this.lcDP2 = new DevExpress.XtraEditors.LabelControl();
            this.teDPVolumeLabel = new DevExpress.XtraEditors.TextEdit();
            this.lcDP3 = new DevExpress.XtraEditors.LabelControl();
            this.cbeDPVolumeSizeType = new DevExpress.XtraEditors.ComboBoxEdit();
            this.teDPVolumeSize = new DevExpress.XtraEditors.TextEdit();
            this.lcDP1 = new DevExpress.XtraEditors.LabelControl();
            this.lblWin10ProEntOnly = new DevExpress.XtraEditors.LabelControl();
            this.ceDPEnable = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcDualPersona)).BeginInit();
            this.gcDualPersona.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcWritableLocations)).BeginInit();
            this.gcWritableLocations.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlWritableLocations)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWritableLocation.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDPEraseAfterSession.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDPUseAvailableDrive.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeDPDriveLetter.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDPVolumeLabel.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeDPVolumeSizeType.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDPVolumeSize.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDPEnable.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcDualPersona
            // 
            this.gcDualPersona.Controls.Add(this.gcWritableLocations);
            this.gcDualPersona.Controls.Add(this.ceDPEraseAfterSession);
            this.gcDualPersona.Controls.Add(this.ceDPUseAvailableDrive);
            this.gcDualPersona.Controls.Add(this.cbeDPDriveLetter);
            this.gcDualPersona.Controls.Add(this.lcDP2);
            this.gcDualPersona.Controls.Add(this.teDPVolumeLabel);
            this.gcDualPersona.Controls.Add(this.lcDP3);
            this.gcDualPersona.Controls.Add(this.cbeDPVolumeSizeType);
            this.gcDualPersona.Controls.Add(this.teDPVolumeSize);
            this.gcDualPersona.Controls.Add(this.lcDP1);
            this.gcDualPersona.Controls.Add(this.lblWin10ProEntOnly);
            this.gcDualPersona.Controls.Add(this.ceDPEnable);
            this.gcDualPersona.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcDualPersona.Location = new System.Drawing.Point(0, 0);
            this.gcDualPersona.Name = "gcDualPersona";
            this.gcDualPersona.Size = new System.Drawing.Size(620, 516);
            this.gcDualPersona.TabIndex = 0;
            this.gcDualPersona.Text = "Dual Persona:";
            // 
            // gcWritableLocations
            // 
            this.gcWritableLocations.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.gcWritableLocations.Controls.Add(this.sbWritableLocationRemove);
            this.gcWritableLocations.Controls.Add(this.tlWritableLocations);
            this.gcWritableLocations.Controls.Add(this.sbWritableLocationAdd);
            this.gcWritableLocations.Controls.Add(this.teWritableLocation);
            this.gcWritableLocations.Controls.Add(this.lcWritableLocations);
            this.gcWritableLocations.Enabled = false;
            this.gcWritableLocations.GroupStyle = DevExpress.Utils.GroupStyle.Light;
            this.gcWritableLocations.Location = new System.Drawing.Point(55, 216);
            this.gcWritableLocations.Name = "gcWritableLocations";
            this.gcWritableLocations.Size = new System.Drawing.Size(550, 277);
            this.gcWritableLocations.TabIndex = 11;
            this.gcWritableLocations.Text = "Writable Locations:";
            // 
            // sbWritableLocationRemove
            // 
            this.sbWritableLocationRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbWritableLocationRemove.Enabled = false;
            this.sbWritableLocationRemove.Location = new System.Drawing.Point(428, 87);
            this.sbWritableLocationRemove.Name = "sbWritableLocationRemove";
            this.sbWritableLocationRemove.Size = new System.Drawing.Size(109, 23);
            this.sbWritableLocationRemove.TabIndex = 4;
            this.sbWritableLocationRemove.Text = "Remove";
            this.sbWritableLocationRemove.Click += new System.EventHandler(this.sbWritableLocationRemove_Click);
            // 
            // tlWritableLocations
            // 
            this.tlWritableLocations.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlWritableLocations.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlTaskButtonExclusionsColumn});
            this.tlWritableLocations.Location = new System.Drawing.Point(12, 87);
            this.tlWritableLocations.Name = "tlWritableLocations";
            this.tlWritableLocations.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlWritableLocations.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlWritableLocations.OptionsSelection.UseIndicatorForSelection = true;
            this.tlWritableLocations.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlWritableLocations.OptionsView.ShowColumns = false;
            this.tlWritableLocations.OptionsView.ShowIndicator = false;
            this.tlWritableLocations.OptionsView.ShowRoot = false;
            this.tlWritableLocations.Size = new System.Drawing.Size(410, 178);
            this.tlWritableLocations.TabIndex = 3;
            this.tlWritableLocations.MouseDown += new System.Windows.Forms.MouseEventHandler(this.tlWritableLocations_MouseDown);
            this.tlWritableLocations.DoubleClick += new System.EventHandler(this.tlWritableLocations_DoubleClick);
            // 
            // tlTaskButtonExclusionsColumn
            // 
            this.tlTaskButtonExclusionsColumn.Caption = "Title";
            this.tlTaskButtonExclusionsColumn.FieldName = "Title";
            this.tlTaskButtonExclusionsColumn.Name = "tlTaskButtonExclusionsColumn";
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowEdit = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowFocus = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowMove = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.AllowSort = false;
            this.tlTaskButtonExclusionsColumn.OptionsColumn.ReadOnly = true;
            this.tlTaskButtonExclusionsColumn.Visible = true;
            this.tlTaskButtonExclusionsColumn.VisibleIndex = 0;
            this.tlTaskButtonExclusionsColumn.Width = 238;
            // 
            // sbWritableLocationAdd
            // 
            this.sbWritableLocationAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.sbWritableLocationAdd.Enabled = false;
            this.sbWritableLocationAdd.Location = new System.Drawing.Point(428, 57);
            this.sbWritableLocationAdd.Name = "sbWritableLocationAdd";
            this.sbWritableLocationAdd.Size = new System.Drawing.Size(109, 23);
            this.sbWritableLocationAdd.TabIndex = 2;
            this.sbWritableLocationAdd.Text = "Add";
            this.sbWritableLocationAdd.Click += new System.EventHandler(this.sbWritableLocationAdd_Click);
            // 
            // teWritableLocation
            // 
            this.teWritableLocation.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.teWritableLocation.Location = new System.Drawing.Point(12, 58);
            this.teWritableLocation.Name = "teWritableLocation";
            this.teWritableLocation.Size = new System.Drawing.Size(410, 20);
            this.teWritableLocation.TabIndex = 1;
            this.teWritableLocation.EditValueChanged += new System.EventHandler(this.teWritableLocation_EditValueChanged);
            // 
            // lcWritableLocations
            // 
            this.lcWritableLocations.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.lcWritableLocations.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            this.lcWritableLocations.Location = new System.Drawing.Point(12, 26);
            this.lcWritableLocations.Name = "lcWritableLocations";
            this.lcWritableLocations.Size = new System.Drawing.Size(525, 26);
            this.lcWritableLocations.TabIndex = 0;
            this.lcWritableLocations.Text = "Specify writable locations for dual persona as either local paths to folders or u" +
    "nc format paths to network shares.";
            // 
            // ceDPEraseAfterSession
            // 
            this.ceDPEraseAfterSession.Enabled = false;
            this.ceDPEraseAfterSession.Location = new System.Drawing.Point(55, 182);
            this.ceDPEraseAfterSession.Name = "ceDPEraseAfterSession";
            this.ceDPEraseAfterSession.Properties.AutoWidth = true;
            this.ceDPEraseAfterSession.Properties.Caption = "Erase volume after session";
            this.ceDPEraseAfterSession.Size = new System.Drawing.Size(152, 20);
            this.ceDPEraseAfterSession.TabIndex = 10;
            // 
            // ceDPUseAvailableDrive
            // 
            this.ceDPUseAvailableDrive.Enabled = false;
            this.ceDPUseAvailableDrive.Location = new System.Drawing.Point(93, 157);
            this.ceDPUseAvailableDrive.Name = "ceDPUseAvailableDrive";
            this.ceDPUseAvailableDrive.Properties.AutoWidth = true;
            this.ceDPUseAvailableDrive.Properties.Caption = "Use an available drive letter if the preferred one is not available";
            this.ceDPUseAvailableDrive.Size = new System.Drawing.Size(329, 20);
            this.ceDPUseAvailableDrive.TabIndex = 9;
            // 
            // cbeDPDriveLetter
            // 
            this.cbeDPDriveLetter.Enabled = false;
            this.cbeDPDriveLetter.Location = new System.Drawing.Point(200, 131);
            this.cbeDPDriveLetter.Name = "cbeDPDriveLetter";
            this.cbeDPDriveLetter.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeDPDriveLetter.Properties.DropDownRows = 15;
            this.cbeDPDriveLetter.Properties.Items.AddRange(new object[] {
            "A:",
            "B:",
            "C:",
            "D:",
            "E:",
            "F:",
            "G:",
            "H:",
            "I:",
            "J:",
            "K:",
            "L:",
            "M:",
            "N:",
            "O:",
            "P:",
            "Q:",
            "R:",
            "S:",
            "T:",
            "U:",
            "V:",
            "W:",
            "X:",
            "Y:",
            "Z:"});
            this.cbeDPDriveLetter.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeDPDriveLetter.Size = new System.Drawing.Size(52, 20);
            this.cbeDPDriveLetter.TabIndex = 8;
            // 
            // lcDP2
            // 
            this.lcDP2.Enabled = false;
            this.lcDP2.Location = new System.Drawing.Point(55, 134);
            this.lcDP2.Name = "lcDP2";
            this.lcDP2.Size = new System.Drawing.Size(139, 13);
            this.lcDP2.TabIndex = 7;
            this.lcDP2.Text = "Preferred volume drive letter";
            // 
            // teDPVolumeLabel
            // 
            this.teDPVolumeLabel.EditValue = "";
            this.teDPVolumeLabel.Enabled = false;
            this.teDPVolumeLabel.Location = new System.Drawing.Point(120, 99);
            this.teDPVolumeLabel.Name = "teDPVolumeLabel";
            this.teDPVolumeLabel.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teDPVolumeLabel.Size = new System.Drawing.Size(308, 20);
            this.teDPVolumeLabel.TabIndex = 6;
            // 
            // lcDP3
            // 
            this.lcDP3.Enabled = false;
            this.lcDP3.Location = new System.Drawing.Point(55, 102);
            this.lcDP3.Name = "lcDP3";
            this.lcDP3.Size = new System.Drawing.Size(59, 13);
            this.lcDP3.TabIndex = 5;
            this.lcDP3.Text = "Volume label";
            // 
            // cbeDPVolumeSizeType
            // 
            this.cbeDPVolumeSizeType.Enabled = false;
            this.cbeDPVolumeSizeType.Location = new System.Drawing.Point(170, 67);
            this.cbeDPVolumeSizeType.Name = "cbeDPVolumeSizeType";
            this.cbeDPVolumeSizeType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
            new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
            this.cbeDPVolumeSizeType.Properties.Items.AddRange(new object[] {
            "MB",
            "GB"});
            this.cbeDPVolumeSizeType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            this.cbeDPVolumeSizeType.Size = new System.Drawing.Size(52, 20);
            this.cbeDPVolumeSizeType.TabIndex = 4;
            // 
            // teDPVolumeSize
            // 
            this.teDPVolumeSize.EditValue = "600";
            this.teDPVolumeSize.Enabled = false;
            this.teDPVolumeSize.Location = new System.Drawing.Point(120, 67);
            this.teDPVolumeSize.Name = "teDPVolumeSize";
            this.teDPVolumeSize.Properties.EditFormat.FormatType = DevExpress.Utils.FormatType.Numeric;
            this.teDPVolumeSize.Size = new System.Drawing.Size(44, 20);
            this.teDPVolumeSize.TabIndex = 3;
            // 
            // lcDP1
            // 
            this.lcDP1.Enabled = false;
            this.lcDP1.Location = new System.Drawing.Point(55, 70);
            this.lcDP1.Name = "lcDP1";
            this.lcDP1.Size = new System.Drawing.Size(55, 13);
            this.lcDP1.TabIndex = 2;
            this.lcDP1.Text = "Volume size";
            // 
            // lblWin10ProEntOnly
            // 
            this.lblWin10ProEntOnly.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblWin10ProEntOnly.Appearance.Options.UseTextOptions = true;
            this.lblWin10ProEntOnly.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Far;
            this.lblWin10ProEntOnly.Location = new System.Drawing.Point(461, 36);
            this.lblWin10ProEntOnly.Name = "lblWin10ProEntOnly";
            this.lblWin10ProEntOnly.Size = new System.Drawing.Size(144, 13);
            this.lblWin10ProEntOnly.TabIndex = 1;
            this.lblWin10ProEntOnly.Text = "* Windows 10 and above only";
            // 
            // ceDPEnable
            // 
            this.ceDPEnable.Location = new System.Drawing.Point(15, 33);
            this.ceDPEnable.Name = "ceDPEnable";
            this.ceDPEnable.Properties.AutoWidth = true;
            this.ceDPEnable.Properties.Caption = "Enable Dual Persona";
            this.ceDPEnable.Size = new System.Drawing.Size(121, 20);
            this.ceDPEnable.TabIndex = 0;
            this.ceDPEnable.CheckedChanged += new System.EventHandler(this.ceDPEnable_CheckedChanged);
            // 
            // DualPersona
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Dual Persona";
            this.Controls.Add(this.gcDualPersona);
            this.Name = "DualPersona";
            this.Size = new System.Drawing.Size(620, 546);
            ((System.ComponentModel.ISupportInitialize)(this.gcDualPersona)).EndInit();
            this.gcDualPersona.ResumeLayout(false);
            this.gcDualPersona.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.gcWritableLocations)).EndInit();
            this.gcWritableLocations.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.tlWritableLocations)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWritableLocation.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDPEraseAfterSession.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDPUseAvailableDrive.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeDPDriveLetter.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDPVolumeLabel.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeDPVolumeSizeType.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDPVolumeSize.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDPEnable.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraEditors.GroupControl gcDualPersona;
        internal DevExpress.XtraEditors.CheckEdit ceDPEnable;
        private DevExpress.XtraEditors.LabelControl lcDP2;
        private DevExpress.XtraEditors.LabelControl lcDP1;
        internal DevExpress.XtraEditors.TextEdit teDPVolumeSize;
        internal DevExpress.XtraEditors.CheckEdit ceDPUseAvailableDrive;
        private DevExpress.XtraEditors.ComboBoxEdit cbeDPVolumeSizeType;
        private DevExpress.XtraEditors.ComboBoxEdit cbeDPDriveLetter;
        internal DevExpress.XtraEditors.CheckEdit ceDPEraseAfterSession;
        private DevExpress.XtraEditors.LabelControl lcDP3;
        internal DevExpress.XtraEditors.TextEdit teDPVolumeLabel;
        private DevExpress.XtraEditors.LabelControl lblWin10ProEntOnly;
        private DevExpress.XtraEditors.GroupControl gcWritableLocations;
        private DevExpress.XtraEditors.SimpleButton sbWritableLocationRemove;
        private DevExpress.XtraTreeList.TreeList tlWritableLocations;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlTaskButtonExclusionsColumn;
        private DevExpress.XtraEditors.SimpleButton sbWritableLocationAdd;
        private DevExpress.XtraEditors.TextEdit teWritableLocation;
        private DevExpress.XtraEditors.LabelControl lcWritableLocations;
    }
}
