using DevExpress.XtraEditors;
using System;
using System.Windows.Forms;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class AddEditSimpleApplication : FrmAddLocalApp
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public AddEditSimpleApplication()
        {
            this.InitializeComponent();
        }

        public AddEditSimpleApplication(ThinKiosk.Configuration.Profile.LocalApplication app, ProductType product) : base(app, product)
        {
            this.InitializeComponent();
        }

        protected override void OnLoad(EventArgs e)
        {
            base.OnLoad(e);

            if ((object)this.LocalApplication == null)
            {
                this.Text = "Add Application";
                return;
            }

            this.Text = "Edit Application";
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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(AddEditSimpleApplication));
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeWindowStyle.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teArgs.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCmdLine.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAppAutoRelaunch.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableRedirection.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceStoreApp.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CeOnlyAdmins
            // 
            this.CeOnlyAdmins.Visible = false;
            // 
            // btnCancel
            // 
            this.btnCancel.Location = new System.Drawing.Point(361, 194);
            // 
            // btnAdd
            // 
            this.btnAdd.Location = new System.Drawing.Point(279, 194);
            this.btnAdd.Text = "Add";
            // 
            // ceHideApp
            // 
            this.ceHideApp.Visible = false;
            // 
            // ceAutoLaunch
            // 
            this.ceAutoLaunch.Size = new System.Drawing.Size(163, 20);
            this.ceAutoLaunch.Visible = false;
            // 
            // ceAppAutoRelaunch
            // 
            this.ceAppAutoRelaunch.Visible = false;
            // 
            // ceShowOnRibbonBar
            // 
            this.ceShowOnRibbonBar.Visible = false;
            // 
            // ceDisableRedirection
            // 
            this.ceDisableRedirection.Location = new System.Drawing.Point(7, 161);
            // 
            // ceStoreApp
            // 
            this.ceStoreApp.Visible = false;
            // 
            // AddEditSimpleApplication
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.ClientSize = new System.Drawing.Size(448, 229);
            this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable;
            this.IconOptions.Icon = ((System.Drawing.Icon)(resources.GetObject("AddEditSimpleApplication.IconOptions.Icon")));
            this.MaximumSize = new System.Drawing.Size(900, 261);
            this.MinimumSize = new System.Drawing.Size(450, 261);
            this.Name = "AddEditSimpleApplication";
            this.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show;
            this.Text = "Add Application";
            ((System.ComponentModel.ISupportInitialize)(this.CeOnlyAdmins.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceHideApp.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAutoLaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cbeWindowStyle.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teArgs.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCmdLine.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teDisplayName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.teCustomIcon.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceAppAutoRelaunch.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceShowOnRibbonBar.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDisableRedirection.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceStoreApp.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
    }
}
