namespace ThinKiosk.Init.UI.Dialogs
{
    partial class frmVDDownload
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
            this.components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmVDDownload));
            this.tlPackages = new DevExpress.XtraTreeList.TreeList();
            this.tlPackagesId = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.Disk = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlPackagesAction = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.imageCollection1 = new DevExpress.Utils.ImageCollection(this.components);
            this.pbStatus = new System.Windows.Forms.ProgressBar();
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.timer1 = new System.Windows.Forms.Timer(this.components);
            ((System.ComponentModel.ISupportInitialize)(this.tlPackages)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.imageCollection1)).BeginInit();
            this.SuspendLayout();
            // 
            // tlPackages
            // 
            this.tlPackages.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlPackagesId,
            this.Disk,
            this.tlPackagesAction});
            this.tlPackages.ColumnsImageList = this.imageCollection1;
            this.tlPackages.Cursor = System.Windows.Forms.Cursors.Default;
            this.tlPackages.Location = new System.Drawing.Point(12, 12);
            this.tlPackages.Name = "tlPackages";
            this.tlPackages.OptionsView.ShowIndicator = false;
            this.tlPackages.OptionsView.ShowRoot = false;
            this.tlPackages.SelectImageList = this.imageCollection1;
            this.tlPackages.Size = new System.Drawing.Size(488, 200);
            this.tlPackages.TabIndex = 14;
            // 
            // tlPackagesId
            // 
            this.tlPackagesId.Caption = "tlPackagesId";
            this.tlPackagesId.FieldName = "tlPackagesId";
            this.tlPackagesId.Name = "tlPackagesId";
            // 
            // Disk
            // 
            this.Disk.Caption = "Disk";
            this.Disk.FieldName = "tlPackagesName";
            this.Disk.Name = "Disk";
            this.Disk.OptionsColumn.AllowEdit = false;
            this.Disk.OptionsColumn.AllowFocus = false;
            this.Disk.OptionsColumn.AllowMove = false;
            this.Disk.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.Disk.OptionsColumn.AllowSize = false;
            this.Disk.OptionsColumn.AllowSort = false;
            this.Disk.OptionsColumn.FixedWidth = true;
            this.Disk.Visible = true;
            this.Disk.VisibleIndex = 0;
            this.Disk.Width = 329;
            // 
            // tlPackagesAction
            // 
            this.tlPackagesAction.Caption = "Status";
            this.tlPackagesAction.FieldName = "tlPackagesAction";
            this.tlPackagesAction.Name = "tlPackagesAction";
            this.tlPackagesAction.OptionsColumn.AllowEdit = false;
            this.tlPackagesAction.OptionsColumn.AllowFocus = false;
            this.tlPackagesAction.OptionsColumn.AllowMove = false;
            this.tlPackagesAction.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlPackagesAction.OptionsColumn.AllowSize = false;
            this.tlPackagesAction.OptionsColumn.AllowSort = false;
            this.tlPackagesAction.OptionsColumn.FixedWidth = true;
            this.tlPackagesAction.Visible = true;
            this.tlPackagesAction.VisibleIndex = 1;
            this.tlPackagesAction.Width = 157;
            // 
            // imageCollection1
            // 
            this.imageCollection1.ImageStream = ((DevExpress.Utils.ImageCollectionStreamer)(resources.GetObject("imageCollection1.ImageStream")));
            this.imageCollection1.Images.SetKeyName(0, "next_16x16.png");
            this.imageCollection1.Images.SetKeyName(1, "apply_16x16.png");
            this.imageCollection1.Images.SetKeyName(2, "cancel_16x16.png");
            // 
            // pbStatus
            // 
            this.pbStatus.Location = new System.Drawing.Point(12, 227);
            this.pbStatus.Name = "pbStatus";
            this.pbStatus.Size = new System.Drawing.Size(488, 17);
            this.pbStatus.TabIndex = 29;
            // 
            // sbCancel
            // 
            this.sbCancel.Location = new System.Drawing.Point(425, 260);
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Size = new System.Drawing.Size(75, 23);
            this.sbCancel.TabIndex = 30;
            this.sbCancel.Text = "Cancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // timer1
            // 
            this.timer1.Enabled = true;
            this.timer1.Interval = 1000;
            this.timer1.Tick += new System.EventHandler(this.timer1_Tick);
            // 
            // frmVDDownload
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(513, 297);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.pbStatus);
            this.Controls.Add(this.tlPackages);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle;
            this.IconOptions.Icon = ((System.Drawing.Icon)(resources.GetObject("frmVDDownload.IconOptions.Icon")));
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmVDDownload";
            this.Text = "%PRODUCT_NAME% Disk Download";
            this.Load += new System.EventHandler(this.frmWorker_Load);
            ((System.ComponentModel.ISupportInitialize)(this.tlPackages)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.imageCollection1)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraTreeList.TreeList tlPackages;
        private DevExpress.XtraTreeList.Columns.TreeListColumn Disk;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlPackagesAction;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlPackagesId;
        private DevExpress.Utils.ImageCollection imageCollection1;
        private System.Windows.Forms.ProgressBar pbStatus;
        private DevExpress.XtraEditors.SimpleButton sbCancel;
        private System.Windows.Forms.Timer timer1;
    }
}
