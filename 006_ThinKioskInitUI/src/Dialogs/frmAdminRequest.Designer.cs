namespace ThinKiosk.Init.UI.Dialogs
{
    partial class frmAdminRequest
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(frmAdminRequest));
            this.pbcProgress = new DevExpress.XtraEditors.ProgressBarControl();
            this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
            this.sbOk = new DevExpress.XtraEditors.SimpleButton();
            this.lblWarningMSG = new System.Windows.Forms.Label();
            this.pbCharger = new System.Windows.Forms.PictureBox();
            this.lblextended = new System.Windows.Forms.Label();
            this.tmrPowerWarning = new System.Windows.Forms.Timer();
            ((System.ComponentModel.ISupportInitialize)(this.pbcProgress.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbCharger)).BeginInit();
            this.SuspendLayout();
            // 
            // pbcProgress
            // 
            resources.ApplyResources(this.pbcProgress, "pbcProgress");
            this.pbcProgress.Name = "pbcProgress";
            this.pbcProgress.Properties.AccessibleDescription = resources.GetString("pbcProgress.Properties.AccessibleDescription");
            this.pbcProgress.Properties.AccessibleName = resources.GetString("pbcProgress.Properties.AccessibleName");
            this.pbcProgress.Properties.Appearance.FontSizeDelta = ((int)(resources.GetObject("pbcProgress.Properties.Appearance.FontSizeDelta")));
            this.pbcProgress.Properties.Appearance.FontStyleDelta = ((System.Drawing.FontStyle)(resources.GetObject("pbcProgress.Properties.Appearance.FontStyleDelta")));
            this.pbcProgress.Properties.Appearance.GradientMode = ((System.Drawing.Drawing2D.LinearGradientMode)(resources.GetObject("pbcProgress.Properties.Appearance.GradientMode")));
            this.pbcProgress.Properties.Appearance.Image = ((System.Drawing.Image)(resources.GetObject("pbcProgress.Properties.Appearance.Image")));
            this.pbcProgress.Properties.AppearanceDisabled.FontSizeDelta = ((int)(resources.GetObject("pbcProgress.Properties.AppearanceDisabled.FontSizeDelta")));
            this.pbcProgress.Properties.AppearanceDisabled.FontStyleDelta = ((System.Drawing.FontStyle)(resources.GetObject("pbcProgress.Properties.AppearanceDisabled.FontStyleDelta")));
            this.pbcProgress.Properties.AppearanceDisabled.GradientMode = ((System.Drawing.Drawing2D.LinearGradientMode)(resources.GetObject("pbcProgress.Properties.AppearanceDisabled.GradientMode")));
            this.pbcProgress.Properties.AppearanceDisabled.Image = ((System.Drawing.Image)(resources.GetObject("pbcProgress.Properties.AppearanceDisabled.Image")));
            this.pbcProgress.Properties.AppearanceFocused.FontSizeDelta = ((int)(resources.GetObject("pbcProgress.Properties.AppearanceFocused.FontSizeDelta")));
            this.pbcProgress.Properties.AppearanceFocused.FontStyleDelta = ((System.Drawing.FontStyle)(resources.GetObject("pbcProgress.Properties.AppearanceFocused.FontStyleDelta")));
            this.pbcProgress.Properties.AppearanceFocused.GradientMode = ((System.Drawing.Drawing2D.LinearGradientMode)(resources.GetObject("pbcProgress.Properties.AppearanceFocused.GradientMode")));
            this.pbcProgress.Properties.AppearanceFocused.Image = ((System.Drawing.Image)(resources.GetObject("pbcProgress.Properties.AppearanceFocused.Image")));
            this.pbcProgress.Properties.AppearanceReadOnly.FontSizeDelta = ((int)(resources.GetObject("pbcProgress.Properties.AppearanceReadOnly.FontSizeDelta")));
            this.pbcProgress.Properties.AppearanceReadOnly.FontStyleDelta = ((System.Drawing.FontStyle)(resources.GetObject("pbcProgress.Properties.AppearanceReadOnly.FontStyleDelta")));
            this.pbcProgress.Properties.AppearanceReadOnly.GradientMode = ((System.Drawing.Drawing2D.LinearGradientMode)(resources.GetObject("pbcProgress.Properties.AppearanceReadOnly.GradientMode")));
            this.pbcProgress.Properties.AppearanceReadOnly.Image = ((System.Drawing.Image)(resources.GetObject("pbcProgress.Properties.AppearanceReadOnly.Image")));
            this.pbcProgress.Properties.AutoHeight = ((bool)(resources.GetObject("pbcProgress.Properties.AutoHeight")));
            // 
            // sbCancel
            // 
            resources.ApplyResources(this.sbCancel, "sbCancel");
            this.sbCancel.Name = "sbCancel";
            this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
            // 
            // sbOk
            // 
            resources.ApplyResources(this.sbOk, "sbOk");
            this.sbOk.Name = "sbOk";
            this.sbOk.Click += new System.EventHandler(this.sbOk_Click);
            // 
            // lblWarningMSG
            // 
            resources.ApplyResources(this.lblWarningMSG, "lblWarningMSG");
            this.lblWarningMSG.Name = "lblWarningMSG";
            // 
            // pbCharger
            // 
            resources.ApplyResources(this.pbCharger, "pbCharger");
            this.pbCharger.BackgroundImage = global::ThinKiosk.Init.UI.Properties.Resources.alert32;
            this.pbCharger.Name = "pbCharger";
            this.pbCharger.TabStop = false;
            // 
            // lblextended
            // 
            resources.ApplyResources(this.lblextended, "lblextended");
            this.lblextended.Name = "lblextended";
            // 
            // tmrPowerWarning
            // 
            this.tmrPowerWarning.Interval = 1000;
            this.tmrPowerWarning.Tick += new System.EventHandler(this.tmrPowerWarning_Tick);
            // 
            // frmAdminRequest
            // 
            resources.ApplyResources(this, "$this");
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.pbcProgress);
            this.Controls.Add(this.sbCancel);
            this.Controls.Add(this.sbOk);
            this.Controls.Add(this.lblWarningMSG);
            this.Controls.Add(this.pbCharger);
            this.Controls.Add(this.lblextended);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D;
            this.MaximizeBox = false;
            this.MinimizeBox = false;
            this.Name = "frmAdminRequest";
            this.TopMost = true;
            this.Load += new System.EventHandler(this.frmAdminRequest_Load);
            this.Shown += new System.EventHandler(this.frmAdminRequest_Shown);
            ((System.ComponentModel.ISupportInitialize)(this.pbcProgress.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.pbCharger)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        internal DevExpress.XtraEditors.ProgressBarControl pbcProgress;
        internal DevExpress.XtraEditors.SimpleButton sbCancel;
        internal DevExpress.XtraEditors.SimpleButton sbOk;
        internal System.Windows.Forms.Label lblWarningMSG;
        internal System.Windows.Forms.PictureBox pbCharger;
        internal System.Windows.Forms.Label lblextended;
        internal System.Windows.Forms.Timer tmrPowerWarning;
    }
}
