/*
 * A settings tab that copies the virtual desktop agent options from TKProfile.PrileRexVDA into
 * check boxes in LoadProfile and writes them back in SaveProfile. The designer code starts every
 * sub-option box disabled. The two CheckedChanged handlers then turn them on or off. The master
 * box gates all four sub-options. The domain box also needs the update-device-name box to be
 * checked. The constructor hides the licence note when the product has the VDA capability.
 */
using DevExpress.Utils.MVVM.Services;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// Profile tab that moves the virtual desktop agent settings between these controls and
    /// TKProfile.PrileRexVDA.
    /// </summary>
    internal class PrileRexVDA : ThinKiosk.Configuration.Controls.ProfileTabControl
    {
        private System.ComponentModel.IContainer components;
        private DevExpress.XtraEditors.GroupControl gcPrileRexVDA;
        internal DevExpress.XtraEditors.CheckEdit ceDontSendInventory;
        internal DevExpress.XtraEditors.CheckEdit ceDontSendWiFi;
        internal DevExpress.XtraEditors.CheckEdit ceDontSendBattery;
        internal DevExpress.XtraEditors.CheckEdit ceEnableVDA;
        internal DevExpress.XtraEditors.LabelControl lblRequireEnterprisePlus;
        internal DevExpress.XtraEditors.CheckEdit ceUpdateDeviceNameIncludeDomain;
        internal DevExpress.XtraEditors.CheckEdit ceUpdateDeviceName;
        internal DevExpress.XtraEditors.LabelControl labelControl1;

        /// <summary>
        /// Initializes a new instance of the <see cref="PrileRexVDA"/> class.
        /// </summary>
        /// <param name="product">The PrileRex product type.</param>
        public PrileRexVDA(ProductType product)
        {
            InitializeComponent();
            // The licence note stays visible only when ProductManager reports the capability as
            // not enabled for the given product.
            if (ProductManager.IsEnabled(product, ProductCapabilities.PrileRexVDA))
            {
                lblRequireEnterprisePlus.Visible = false;
            }
        }

      
        /// <summary>
        /// Loads the profile.
        /// </summary>
        /// <param name="tkProfile">The tk profile.</param>
        public override void LoadProfile(TKProfile tkProfile)
        {
            // This is set first so that its CheckedChanged handler enables the sub-option boxes
            // before their values are loaded. The handler does not fire when the value is already
            // false, so the boxes then stay disabled as the designer left them.
            ceEnableVDA.Checked = tkProfile.PrileRexVDA.Enabled;

            ceDontSendBattery.Checked = tkProfile.PrileRexVDA.DontSendBatteryInfo;
            ceDontSendWiFi.Checked = tkProfile.PrileRexVDA.DontSendWiFiInfo;
            ceDontSendInventory.Checked = tkProfile.PrileRexVDA.DontSendInventoryInfo;

            //VDA 1.2
            ceUpdateDeviceName.Checked = tkProfile.PrileRexVDA.UpdateDeviceName.Enabled;
            // The device-name setting is a pair. Enabled feeds the update box and Data feeds the
            // include-domain box. Setting the update box fires its own handler, which recomputes
            // whether the domain box is enabled.
            ceUpdateDeviceNameIncludeDomain.Checked = tkProfile.PrileRexVDA.UpdateDeviceName.Data;
        }

        /// <summary>
        /// Saves the profile.
        /// </summary>
        /// <param name="tkProfile">The tk profile.</param>
        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.PrileRexVDA.Enabled = ceEnableVDA.Checked;

            tkProfile.PrileRexVDA.DontSendBatteryInfo = ceDontSendBattery.Checked;
            tkProfile.PrileRexVDA.DontSendWiFiInfo = ceDontSendWiFi.Checked;
            tkProfile.PrileRexVDA.DontSendInventoryInfo = ceDontSendInventory.Checked;

            //VDA 1.2
            tkProfile.PrileRexVDA.UpdateDeviceName = new ValueBool<bool>(ceUpdateDeviceName.Checked, ceUpdateDeviceNameIncludeDomain.Checked);
        }

        private void ceEnableVDA_CheckedChanged(object sender, EventArgs e)
        {
            ceDontSendBattery.Enabled = ceEnableVDA.Checked;
            ceDontSendWiFi.Enabled = ceEnableVDA.Checked;
            ceDontSendInventory.Enabled = ceEnableVDA.Checked;

            //VDA 1.2
            ceUpdateDeviceName.Enabled = ceEnableVDA.Checked;
            // For example, with the master box checked and the update box unchecked, the domain
            // box is disabled. Ticking the update box then enables it through the handler on the
            // next method.
            ceUpdateDeviceNameIncludeDomain.Enabled = ceEnableVDA.Checked && ceUpdateDeviceName.Checked;
        }

        private void ceUpdateDeviceName_CheckedChanged(object sender, EventArgs e)
        {
            // This repeats the two-condition rule so that either box can change the state of the
            // domain box.
            ceUpdateDeviceNameIncludeDomain.Enabled = ceEnableVDA.Checked && ceUpdateDeviceName.Checked;
        }

        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Initializes the component.
        /// </summary>
        private void InitializeComponent()
        {
            this.gcPrileRexVDA = new DevExpress.XtraEditors.GroupControl();
            this.labelControl1 = new DevExpress.XtraEditors.LabelControl();
            this.ceUpdateDeviceNameIncludeDomain = new DevExpress.XtraEditors.CheckEdit();
            this.ceUpdateDeviceName = new DevExpress.XtraEditors.CheckEdit();
            this.lblRequireEnterprisePlus = new DevExpress.XtraEditors.LabelControl();
            this.ceDontSendInventory = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontSendWiFi = new DevExpress.XtraEditors.CheckEdit();
            this.ceDontSendBattery = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnableVDA = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcPrileRexVDA)).BeginInit();
            this.gcPrileRexVDA.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceUpdateDeviceNameIncludeDomain.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUpdateDeviceName.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontSendInventory.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontSendWiFi.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontSendBattery.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableVDA.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcPrileRexVDA
            // 
            this.gcPrileRexVDA.Controls.Add(this.labelControl1);
            this.gcPrileRexVDA.Controls.Add(this.ceUpdateDeviceNameIncludeDomain);
            this.gcPrileRexVDA.Controls.Add(this.ceUpdateDeviceName);
            this.gcPrileRexVDA.Controls.Add(this.lblRequireEnterprisePlus);
            this.gcPrileRexVDA.Controls.Add(this.ceDontSendInventory);
            this.gcPrileRexVDA.Controls.Add(this.ceDontSendWiFi);
            this.gcPrileRexVDA.Controls.Add(this.ceDontSendBattery);
            this.gcPrileRexVDA.Controls.Add(this.ceEnableVDA);
            this.gcPrileRexVDA.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcPrileRexVDA.Location = new System.Drawing.Point(0, 0);
            this.gcPrileRexVDA.Name = "gcPrileRexVDA";
            this.gcPrileRexVDA.Size = new System.Drawing.Size(658, 202);
            this.gcPrileRexVDA.TabIndex = 1;
            this.gcPrileRexVDA.Text = "PrileRex Virtual Desktop Agent";
            // 
            // labelControl1
            // 
            this.labelControl1.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.labelControl1.Location = new System.Drawing.Point(494, 143);
            this.labelControl1.Name = "labelControl1";
            this.labelControl1.Size = new System.Drawing.Size(150, 13);
            this.labelControl1.TabIndex = 18;
            this.labelControl1.Text = "* PrileRex VDA 1.2 and above";
            // 
            // ceUpdateDeviceNameIncludeDomain
            // 
            this.ceUpdateDeviceNameIncludeDomain.Enabled = false;
            this.ceUpdateDeviceNameIncludeDomain.Location = new System.Drawing.Point(78, 165);
            this.ceUpdateDeviceNameIncludeDomain.Name = "ceUpdateDeviceNameIncludeDomain";
            this.ceUpdateDeviceNameIncludeDomain.Properties.AutoWidth = true;
            this.ceUpdateDeviceNameIncludeDomain.Properties.Caption = "Include the domain name";
            this.ceUpdateDeviceNameIncludeDomain.Size = new System.Drawing.Size(143, 20);
            this.ceUpdateDeviceNameIncludeDomain.TabIndex = 17;
            // 
            // ceUpdateDeviceName
            // 
            this.ceUpdateDeviceName.Enabled = false;
            this.ceUpdateDeviceName.Location = new System.Drawing.Point(53, 140);
            this.ceUpdateDeviceName.Name = "ceUpdateDeviceName";
            this.ceUpdateDeviceName.Properties.AutoWidth = true;
            this.ceUpdateDeviceName.Properties.Caption = "Update the device name in the Management Console to the VDI session username";
            this.ceUpdateDeviceName.Size = new System.Drawing.Size(416, 20);
            this.ceUpdateDeviceName.TabIndex = 16;
            this.ceUpdateDeviceName.CheckedChanged += new System.EventHandler(this.ceUpdateDeviceName_CheckedChanged);
            // 
            // lblRequireEnterprisePlus
            // 
            this.lblRequireEnterprisePlus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRequireEnterprisePlus.Location = new System.Drawing.Point(472, 39);
            this.lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            this.lblRequireEnterprisePlus.Size = new System.Drawing.Size(172, 13);
            this.lblRequireEnterprisePlus.TabIndex = 5;
            this.lblRequireEnterprisePlus.Text = "* requires an Enterprise Plus license";
            // 
            // ceDontSendInventory
            // 
            this.ceDontSendInventory.Enabled = false;
            this.ceDontSendInventory.Location = new System.Drawing.Point(53, 114);
            this.ceDontSendInventory.Name = "ceDontSendInventory";
            this.ceDontSendInventory.Properties.AutoWidth = true;
            this.ceDontSendInventory.Properties.Caption = "Don\'t send device inventory data";
            this.ceDontSendInventory.Size = new System.Drawing.Size(182, 20);
            this.ceDontSendInventory.TabIndex = 4;
            // 
            // ceDontSendWiFi
            // 
            this.ceDontSendWiFi.Enabled = false;
            this.ceDontSendWiFi.Location = new System.Drawing.Point(53, 89);
            this.ceDontSendWiFi.Name = "ceDontSendWiFi";
            this.ceDontSendWiFi.Properties.AutoWidth = true;
            this.ceDontSendWiFi.Properties.Caption = "Don\'t send Wi-Fi information";
            this.ceDontSendWiFi.Size = new System.Drawing.Size(158, 20);
            this.ceDontSendWiFi.TabIndex = 3;
            // 
            // ceDontSendBattery
            // 
            this.ceDontSendBattery.Enabled = false;
            this.ceDontSendBattery.Location = new System.Drawing.Point(53, 64);
            this.ceDontSendBattery.Name = "ceDontSendBattery";
            this.ceDontSendBattery.Properties.AutoWidth = true;
            this.ceDontSendBattery.Properties.Caption = "Don\'t send battery information";
            this.ceDontSendBattery.Size = new System.Drawing.Size(170, 20);
            this.ceDontSendBattery.TabIndex = 2;
            // 
            // ceEnableVDA
            // 
            this.ceEnableVDA.Location = new System.Drawing.Point(29, 36);
            this.ceEnableVDA.Name = "ceEnableVDA";
            this.ceEnableVDA.Properties.Caption = "Enable Virtual Desktop Agent support";
            this.ceEnableVDA.Size = new System.Drawing.Size(210, 20);
            this.ceEnableVDA.TabIndex = 1;
            this.ceEnableVDA.CheckedChanged += new System.EventHandler(this.ceEnableVDA_CheckedChanged);
            // 
            // PrileRexVDA
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "PrileRex Virtual Desktop Agent";
            this.Controls.Add(this.gcPrileRexVDA);
            this.Name = "PrileRexVDA";
            this.Size = new System.Drawing.Size(658, 380);
            ((System.ComponentModel.ISupportInitialize)(this.gcPrileRexVDA)).EndInit();
            this.gcPrileRexVDA.ResumeLayout(false);
            this.gcPrileRexVDA.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceUpdateDeviceNameIncludeDomain.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceUpdateDeviceName.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontSendInventory.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontSendWiFi.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontSendBattery.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableVDA.Properties)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
