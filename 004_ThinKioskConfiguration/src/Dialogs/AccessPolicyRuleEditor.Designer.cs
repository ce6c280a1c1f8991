using DevExpress.XtraEditors;
using ThinKiosk.Configuration.AccessPolicies;
using PrileRex.Core.Products;
using PrileRex.Core.DecisionEngine.Configuration;
using ThinKiosk.Configuration.ProfileTabs;
using System;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class AccessPolicyRuleEditor : DecisionRuleEditor<APConditionType, ThinKiosk.Configuration.Profile.ContinueAction>
    {
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        public AccessPolicyRuleEditor(ProductType product, ProfileTabs.AccessPolicies accessPolicies) : this(product, null, accessPolicies)
        {
        }

        public AccessPolicyRuleEditor(ProductType product, Rule<APConditionType, ThinKiosk.Configuration.Profile.ContinueAction> rule,
            ProfileTabs.AccessPolicies accessPolicies)
        : base(product, "Access Policy", accessPolicies, rule)
        {
            this.InitializeComponent();
            this.CustomPanel.Visible = true;
        }

        #region Custom Data Editors / Loaders
        protected override void LoadCustomData(object customData)
        {
            string cd = customData as string;

            if (cd != null)
            {
                try
                {
                    // Populate the editors from the custom data.
                    APAdditionalData ad = Newtonsoft.Json.JsonConvert.DeserializeObject<APAdditionalData>(cd);

                    this.ceApplyStartup.Checked = ad.IsStartup;
                    this.ceApplyRepeat.Checked = ad.IsRepeat;
                    this.ceApplyValidationTool.Checked = ad.IsValidationTool;

                    if (string.IsNullOrWhiteSpace(ad.UserMessage))
                    {
                        this.meUserMessage.Text = string.Empty;
                    }
                    else
                    {
                        this.meUserMessage.Text = ad.UserMessage;
                    }
                }
                catch
                {
                    throw new Exception("This was an error loading access policy data for this rule");
                }
            }
        }

        protected override object SaveCustomData()
        {
            APAdditionalData ad = new APAdditionalData();

            // Collect the data from the editors and return it serialized.
            ad.IsStartup = this.ceApplyStartup.Checked;
            ad.IsRepeat = this.ceApplyRepeat.Checked;
            ad.IsValidationTool = this.ceApplyValidationTool.Checked;
            ad.UserMessage = this.meUserMessage.Text;

            return Newtonsoft.Json.JsonConvert.SerializeObject(ad);
        }

        protected override bool ValidateCustomData()
        {
            bool hasChanged = this.ceApplyStartup.Checked || this.ceApplyRepeat.Checked || this.ceApplyValidationTool.Checked;
            bool hasMessage = !string.IsNullOrWhiteSpace(this.meUserMessage.Text);

            return hasChanged && hasMessage;
        }

        private void OnCustomDataChanged(object sender, EventArgs e)
        {
            this.NotifyCustomDataChanged();
        }

        #endregion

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
            this.meUserMessage = new DevExpress.XtraEditors.MemoEdit();
            this.lcUserMessage = new DevExpress.XtraEditors.LabelControl();
            this.labelAppliesTo = new DevExpress.XtraEditors.LabelControl();
            this.ceApplyStartup = new DevExpress.XtraEditors.CheckEdit();
            this.ceApplyRepeat = new DevExpress.XtraEditors.CheckEdit();
            this.ceApplyValidationTool = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
            this.CustomPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.meUserMessage.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyStartup.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyRepeat.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyValidationTool.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CustomPanel
            // 
            this.CustomPanel.Controls.Add(this.meUserMessage);
            this.CustomPanel.Controls.Add(this.lcUserMessage);
            this.CustomPanel.Controls.Add(this.ceApplyValidationTool);
            this.CustomPanel.Controls.Add(this.ceApplyRepeat);
            this.CustomPanel.Controls.Add(this.ceApplyStartup);
            this.CustomPanel.Controls.Add(this.labelAppliesTo);
            // 
            // meUserMessage
            // 
            this.meUserMessage.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.meUserMessage.Location = new System.Drawing.Point(0, 82);
            this.meUserMessage.Name = "meUserMessage";
            this.meUserMessage.Size = new System.Drawing.Size(668, 72);
            this.meUserMessage.TabIndex = 5;
            this.meUserMessage.TextChanged += new System.EventHandler(this.OnCustomDataChanged);
            // 
            // lcUserMessage
            // 
            this.lcUserMessage.Location = new System.Drawing.Point(0, 63);
            this.lcUserMessage.Name = "lcUserMessage";
            this.lcUserMessage.Size = new System.Drawing.Size(71, 13);
            this.lcUserMessage.TabIndex = 4;
            this.lcUserMessage.Text = "User Message:";
            // 
            // labelAppliesTo
            // 
            this.labelAppliesTo.Location = new System.Drawing.Point(0, 13);
            this.labelAppliesTo.Name = "labelAppliesTo";
            this.labelAppliesTo.Size = new System.Drawing.Size(77, 13);
            this.labelAppliesTo.TabIndex = 0;
            this.labelAppliesTo.Text = "Rule Applies To:";
            // 
            // ceApplyStartup
            // 
            this.ceApplyStartup.EditValue = true;
            this.ceApplyStartup.Location = new System.Drawing.Point(21, 32);
            this.ceApplyStartup.Name = "ceApplyStartup";
            this.ceApplyStartup.Properties.AutoWidth = true;
            this.ceApplyStartup.Properties.Caption = "Startup Policy Checks";
            this.ceApplyStartup.Size = new System.Drawing.Size(125, 19);
            this.ceApplyStartup.TabIndex = 1;
            this.ceApplyStartup.CheckedChanged += new System.EventHandler(this.OnCustomDataChanged);
            // 
            // ceApplyRepeat
            // 
            this.ceApplyRepeat.EditValue = true;
            this.ceApplyRepeat.Location = new System.Drawing.Point(162, 32);
            this.ceApplyRepeat.Name = "ceApplyRepeat";
            this.ceApplyRepeat.Properties.AutoWidth = true;
            this.ceApplyRepeat.Properties.Caption = "Repeat Policy Checks";
            this.ceApplyRepeat.Size = new System.Drawing.Size(124, 19);
            this.ceApplyRepeat.TabIndex = 2;
            this.ceApplyRepeat.CheckedChanged += new System.EventHandler(this.OnCustomDataChanged);
            // 
            // ceApplyValidationTool
            // 
            this.ceApplyValidationTool.EditValue = true;
            this.ceApplyValidationTool.Location = new System.Drawing.Point(302, 32);
            this.ceApplyValidationTool.Name = "ceApplyValidationTool";
            this.ceApplyValidationTool.Properties.AutoWidth = true;
            this.ceApplyValidationTool.Properties.Caption = "Validation Tool Checks";
            this.ceApplyValidationTool.Size = new System.Drawing.Size(128, 19);
            this.ceApplyValidationTool.TabIndex = 3;
            this.ceApplyValidationTool.CheckedChanged += new System.EventHandler(this.OnCustomDataChanged);
            // 
            // AccessPolicyRuleEditor
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.Name = "AccessPolicyRuleEditor";
            this.Text = "Add #Title Rule";
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
            this.CustomPanel.ResumeLayout(false);
            this.CustomPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.meUserMessage.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyStartup.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyRepeat.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceApplyValidationTool.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();

        }

        #endregion
        private MemoEdit meUserMessage;
        private LabelControl lcUserMessage;
        private LabelControl labelAppliesTo;
        private CheckEdit ceApplyValidationTool;
        private CheckEdit ceApplyRepeat;
        private CheckEdit ceApplyStartup;


    }
}
