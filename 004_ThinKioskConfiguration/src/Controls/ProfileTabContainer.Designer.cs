namespace ThinKiosk.Configuration.Controls
{
    partial class ProfileTabContainer
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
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
            this.tcTabContainer = new DevExpress.XtraTab.XtraTabControl();
            ((System.ComponentModel.ISupportInitialize)(this.tcTabContainer)).BeginInit();
            this.SuspendLayout();
            // 
            // tcTabContainer
            // 
            this.tcTabContainer.Dock = System.Windows.Forms.DockStyle.Fill;
            this.tcTabContainer.Location = new System.Drawing.Point(0, 0);
            this.tcTabContainer.Name = "tcTabContainer";
            this.tcTabContainer.PaintStyleName = "Standard";
            this.tcTabContainer.Size = new System.Drawing.Size(660, 500);
            this.tcTabContainer.TabIndex = 0;
            // 
            // ProfileTabContainer
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Controls.Add(this.tcTabContainer);
            this.Name = "ProfileTabContainer";
            ((System.ComponentModel.ISupportInitialize)(this.tcTabContainer)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private DevExpress.XtraTab.XtraTabControl tcTabContainer;
    }
}
