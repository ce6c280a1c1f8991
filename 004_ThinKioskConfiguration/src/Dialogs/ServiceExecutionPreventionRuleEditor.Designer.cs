using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList.Nodes;
using ThinKiosk.Configuration.ProfileTabs;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Windows.Processes;
using PrileRex.Management.Common.MessageFormats.Things;

namespace ThinKiosk.Configuration.Dialogs
{
    partial class ServiceExecutionPreventionRuleEditor
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;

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
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(ServiceExecutionPreventionRuleEditor));
            this.ceApplyRepeat = new DevExpress.XtraEditors.CheckEdit();
            this.ceApplyStartup = new DevExpress.XtraEditors.CheckEdit();
            this.labelAppliesTo = new DevExpress.XtraEditors.LabelControl();
            this.ceApplyLogout = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
            this.CustomPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyRepeat.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyStartup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyLogout.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CustomPanel
            // 
            this.CustomPanel.Controls.Add(this.ceApplyLogout);
            this.CustomPanel.Controls.Add(this.ceApplyRepeat);
            this.CustomPanel.Controls.Add(this.ceApplyStartup);
            this.CustomPanel.Controls.Add(this.labelAppliesTo);
            this.CustomPanel.Location = new System.Drawing.Point(11, 441);
            this.CustomPanel.Size = new System.Drawing.Size(668, 52);
            // 
            // ceApplyRepeat
            // 
            this.ceApplyRepeat.EditValue = true;
            this.ceApplyRepeat.Location = new System.Drawing.Point(156, 32);
            this.ceApplyRepeat.Name = "ceApplyRepeat";
            this.ceApplyRepeat.Properties.AutoWidth = true;
            this.ceApplyRepeat.Properties.Caption = "Repeat SEP Checks";
            this.ceApplyRepeat.Size = new System.Drawing.Size(116, 20);
            this.ceApplyRepeat.TabIndex = 5;
            this.ceApplyRepeat.ToolTip = "Rule will be applied during runtime while the system is in use";
            this.ceApplyRepeat.CheckedChanged += new System.EventHandler(this.ceApplyRepeat_CheckedChanged);
            // 
            // ceApplyStartup
            // 
            this.ceApplyStartup.EditValue = true;
            this.ceApplyStartup.Location = new System.Drawing.Point(21, 32);
            this.ceApplyStartup.Name = "ceApplyStartup";
            this.ceApplyStartup.Properties.AutoWidth = true;
            this.ceApplyStartup.Properties.Caption = "Startup SEP Checks";
            this.ceApplyStartup.Size = new System.Drawing.Size(117, 20);
            this.ceApplyStartup.TabIndex = 4;
            this.ceApplyStartup.ToolTip = "Rule will be applied at startup before starting the system";
            this.ceApplyStartup.CheckedChanged += new System.EventHandler(this.ceApplyStartup_CheckedChanged);
            // 
            // labelAppliesTo
            // 
            this.labelAppliesTo.Location = new System.Drawing.Point(0, 13);
            this.labelAppliesTo.Name = "labelAppliesTo";
            this.labelAppliesTo.Size = new System.Drawing.Size(77, 13);
            this.labelAppliesTo.TabIndex = 3;
            this.labelAppliesTo.Text = "Rule Applies To:";
            // 
            // ceApplyLogout
            // 
            this.ceApplyLogout.Location = new System.Drawing.Point(291, 32);
            this.ceApplyLogout.Name = "ceApplyLogout";
            this.ceApplyLogout.Properties.AutoWidth = true;
            this.ceApplyLogout.Properties.Caption = "Logout SEP Checks";
            this.ceApplyLogout.Size = new System.Drawing.Size(114, 20);
            this.ceApplyLogout.TabIndex = 6;
            this.ceApplyLogout.ToolTip = "Rule will be applied when the user logs out";
            this.ceApplyLogout.CheckedChanged += new System.EventHandler(this.ceApplyLogout_CheckedChanged);
            // 
            // ServiceExecutionPreventionRuleEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.ClientSize = new System.Drawing.Size(690, 542);
            this.IconOptions.Icon = ((System.Drawing.Icon)(resources.GetObject("ServiceExecutionPreventionRuleEditor.IconOptions.Icon")));
            this.IconOptions.Image = ((System.Drawing.Image)(resources.GetObject("ServiceExecutionPreventionRuleEditor.IconOptions.Image")));
            this.Name = "ServiceExecutionPreventionRuleEditor";
            this.Text = "Add #Title Rule";
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
            this.CustomPanel.ResumeLayout(false);
            this.CustomPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyRepeat.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyStartup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyLogout.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion

        private DevExpress.XtraEditors.CheckEdit ceApplyRepeat;
        private DevExpress.XtraEditors.CheckEdit ceApplyStartup;
        private DevExpress.XtraEditors.LabelControl labelAppliesTo;
        private DevExpress.XtraEditors.CheckEdit ceApplyLogout;
    }
}
