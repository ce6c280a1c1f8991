using DevExpress.XtraEditors;
using System.Windows.Forms;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class AddEditSimpleWebSite : FrmAddSecureBrowserSite
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public AddEditSimpleWebSite()
        {
            this.InitializeComponent();
        }

        public AddEditSimpleWebSite(ProductType product, ThinKiosk.Configuration.Profile.SecureBrowserSite site) : base(product, site)
        {
            this.InitializeComponent();
        }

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
            ((System.ComponentModel.ISupportInitialize)(this.ceAddTrusted.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceScrollBars.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWebsiteURL.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUrlLabel.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBrowserEngine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeBrowserEngine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShortcut.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInDefaultBrowser.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInSecureBrowser.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenAsPopup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcShortcut)).BeginInit();
            this.gcShortcut.SuspendLayout();
            this.SuspendLayout();
            // 
            // ceAddTrusted
            // 
            this.ceAddTrusted.Visible = false;
            // 
            // ceScrollBars
            // 
            this.ceScrollBars.Visible = false;
            // 
            // sbCancel
            // 
            this.sbCancel.Location = new System.Drawing.Point(349, 75);
            // 
            // sbOK
            // 
            this.sbOK.Location = new System.Drawing.Point(267, 75);
            this.sbOK.Text = "Add";
            // 
            // ceBrowserEngine
            // 
            this.ceBrowserEngine.Visible = false;
            // 
            // cbeBrowserEngine
            // 
            this.cbeBrowserEngine.Visible = false;
            // 
            // ceShortcut
            // 
            this.ceShortcut.Visible = false;
            // 
            // ceAutoLaunch
            // 
            this.ceAutoLaunch.Size = new System.Drawing.Size(207, 20);
            // 
            // gcShortcut
            // 
            this.gcShortcut.Visible = false;
            // 
            // AddEditSimpleWebSite
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(434, 109);
            this.Name = "AddEditSimpleWebSite";
            ((System.ComponentModel.ISupportInitialize)(this.ceAddTrusted.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceScrollBars.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teWebsiteURL.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teUrlLabel.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceBrowserEngine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeBrowserEngine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShortcut.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInDefaultBrowser.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenInSecureBrowser.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceOpenAsPopup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.gcShortcut)).EndInit();
            this.gcShortcut.ResumeLayout(false);
            this.gcShortcut.PerformLayout();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
