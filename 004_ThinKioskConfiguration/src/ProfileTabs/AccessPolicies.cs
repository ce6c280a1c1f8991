/*
 * Provides the profile tab for access policy rules on top of ExecutionPreventionCommon, which
 * handles the shared rule list. It adds a custom panel with a repeat-interval checkbox and minutes
 * box. LoadCustomData and SaveCustomData map profile.AccessPolicies.RepeatInterval to these two
 * controls, and the Validating handler keeps the minutes between the bounds while the checkbox is
 * on. FromCustomData turns each rule's JSON extra data into text for the "Applies To" column. A
 * profile validator offers to switch access policies off when they are active but have no rules.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using Newtonsoft.Json;
using ThinKiosk.Configuration.AccessPolicies;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Common;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class AccessPolicies : ExecutionPreventionCommon<APConditionType, ContinueAction>
    {
        /// <summary>
        /// The interval is in minutes, as the label shows. The bounds are enforced only while the
        /// checkbox is on, and the default fills the box when a profile has repetition off.
        /// </summary>
        private const int MinRepeatIntervalValue = 5;
        private const int MaxRepeatIntervalValue = 1440;
        private const int DefaultRepeatIntervalValue = 15;

        public AccessPolicies(ProductType product) : base(product)
        {
            Category = "Access Policies";

            InitializeComponent();
            // The base class keeps CustomPanel hidden unless a tab turns it on; this one does so
            // because the panel holds the repeat controls.
            CustomPanel.Visible = true;
        }

        public override string GetCustomColumnTitle()
        {
            return "Applies To";
        }

        public override string GetPreviewTargetType()
        {
            return "computer configuration";
        }

        /// <summary>
        /// An action containing the %PROD_NAME% token is passed through with the token renamed and
        /// an empty message. Any other action becomes "Continue", and only the
        /// ContinueNoApplication description gets the red "(No Applications)" suffix.
        /// </summary>
        public override void GetPreviewHeaderText(string action, out string actionText, out string messageText)
        {
            messageText = string.Empty;
            if (action.Contains("%PROD_NAME%"))
            {
                actionText = action.Replace("%PROD_NAME%", "%PRODUCT_NAME%");
            }
            else
            {
                actionText = "Continue";
                if (action.Equals(EditorDescriptionAttributeExtender.GetDescription(ContinueAction.ContinueNoApplication)))
                {
                    messageText = "starting %PROD_NAME% <color=220,0,0>(No Applications)</color>";
                }
                else
                {
                    messageText = "starting %PRODUCT_NAME%";
                }
            }
        }

        /// <summary>
        /// For example, data with IsStartup and IsValidationTool true gives "Start-up, Validation
        /// Tool", and all flags false gives an empty string. Any exception, such as from non-string
        /// data, bad JSON or a null result, is swallowed so the base text is used instead.
        /// </summary>
        public override string FromCustomData(object data)
        {
            try
            {
                var apAdditionalData = JsonConvert.DeserializeObject<APAdditionalData>((string)data);
                var text = new System.Text.StringBuilder();
                if (apAdditionalData.IsStartup)
                {
                    text.Append("Start-up");
                }

                if (apAdditionalData.IsRepeat)
                {
                    if (text.Length > 0)
                    {
                        text.Append(", ");
                    }

                    text.Append("Repeat");
                }

                if (apAdditionalData.IsValidationTool)
                {
                    if (text.Length > 0)
                    {
                        text.Append(", ");
                    }

                    text.Append("Validation Tool");
                }

                return text.ToString();
            }
            catch
            {
            }

            return base.FromCustomData(data);
        }

        /// <summary>
        /// The check fires only for an enabled, non-passive configuration with zero rules. Its
        /// action clears the flag in the profile and also calls SetEnabled so the tab's state
        /// matches.
        /// </summary>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new[]
            {
                new ProfileValidationAction
                {
                    Group = ValidationActionGroup.APNoRules,
                    Type = ValidationActionType.Optional,
                    Text = "Disable access policies",
                    Validator = profile => profile.AccessPolicies.Enabled && !profile.AccessPolicies.PassiveMode && profile.AccessPolicies.Rules.Count == 0,
                    Action = profile =>
                    {
                        profile.AccessPolicies.Enabled = false;
                        SetEnabled(false);
                    }
                }
            };
        }

        /// <summary>
        /// When repetition is off, the stored 0 is not shown; the default 15 appears instead so
        /// that ticking the box offers a valid value.
        /// </summary>
        protected override void LoadCustomData(TKProfile profile)
        {
            if (profile.AccessPolicies.RepeatInterval.Enabled)
            {
                teRepeatInterval.Text = profile.AccessPolicies.RepeatInterval.Data.ToString();
            }
            else
            {
                teRepeatInterval.Text = $"{DefaultRepeatIntervalValue}";
            }

            ceRepeatInterval.Checked = profile.AccessPolicies.RepeatInterval.Enabled;
        }

        /// <summary>
        /// int.Parse depends on the Validating handler having already rejected non-numeric text.
        /// When repetition is off, the profile stores (false, 0).
        /// </summary>
        protected override void SaveCustomData(TKProfile profile)
        {
            if (ceRepeatInterval.Checked)
            {
                profile.AccessPolicies.RepeatInterval = new ValueBool<int>(true, int.Parse(teRepeatInterval.Text));
            }
            else
            {
                profile.AccessPolicies.RepeatInterval = new ValueBool<int>(false, 0);
            }
        }

        protected override Configuration<APConditionType, ContinueAction> GetConfiguration(TKProfile profile)
        {
            return profile.AccessPolicies;
        }

        protected override DecisionRuleEditor<APConditionType, ContinueAction> GetRulesEditor(Rule<APConditionType, ContinueAction> rule)
        {
            return new AccessPolicyRuleEditor(CurrentProduct, rule, this);
        }

        /// <summary>
        /// Text that is not a number, or is out of range such as "3" or "2000", shows the error,
        /// selects the text and cancels the event so focus stays in the box.
        /// </summary>
        private void teRepeatInterval_Validating(object sender, CancelEventArgs e)
        {
            if (ceRepeatInterval.Checked)
            {
                var flag = false;
                if (int.TryParse(teRepeatInterval.Text, out var num))
                {
                    if (num < MinRepeatIntervalValue || num > MaxRepeatIntervalValue)
                    {
                        flag = true;
                    }
                }
                else
                {
                    flag = true;
                }

                if (flag)
                {
                    XtraMessageBox.Show($"Invalid access policy check repeat duration - must be a number from {MinRepeatIntervalValue} to {MaxRepeatIntervalValue}", Category, MessageBoxButtons.OK, MessageBoxIcon.Hand);
                    teRepeatInterval.SelectAll();
                    teRepeatInterval.Focus();
                    e.Cancel = true;
                }
            }
        }

        /// <summary>
        /// Keeps the minutes box editable only while repetition is on, so a disabled value is never
        /// typed in.
        /// </summary>
        private void ceRepeatInterval_CheckedChanged(object sender, EventArgs e)
        {
            teRepeatInterval.Enabled = ceRepeatInterval.Checked;
        }

        private IContainer components;
        private Label labelRepeatMinutes;

        private TextEdit teRepeatInterval;

        private CheckEdit ceRepeatInterval;

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }

            base.Dispose(disposing);
        }

        /// <summary>
        /// The designer defaults of "60" and checked are overwritten by LoadCustomData, which sets
        /// both controls.
        /// </summary>
        private void InitializeComponent()
        {
            this.teRepeatInterval = new DevExpress.XtraEditors.TextEdit();
            this.labelRepeatMinutes = new System.Windows.Forms.Label();
            this.ceRepeatInterval = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
            this.CustomPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teRepeatInterval.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRepeatInterval.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CustomPanel
            // 
            this.CustomPanel.Controls.Add(this.ceRepeatInterval);
            this.CustomPanel.Controls.Add(this.labelRepeatMinutes);
            this.CustomPanel.Controls.Add(this.teRepeatInterval);
            this.CustomPanel.Location = new System.Drawing.Point(0, 577);
            this.CustomPanel.Size = new System.Drawing.Size(539, 30);
            // 
            // teRepeatInterval
            // 
            this.teRepeatInterval.EditValue = "60";
            this.teRepeatInterval.Location = new System.Drawing.Point(196, 9);
            this.teRepeatInterval.Name = "teRepeatInterval";
            this.teRepeatInterval.Size = new System.Drawing.Size(40, 20);
            this.teRepeatInterval.TabIndex = 6;
            this.teRepeatInterval.Validating += new System.ComponentModel.CancelEventHandler(this.teRepeatInterval_Validating);
            // 
            // labelRepeatMinutes
            // 
            this.labelRepeatMinutes.AutoSize = true;
            this.labelRepeatMinutes.Location = new System.Drawing.Point(242, 12);
            this.labelRepeatMinutes.Name = "labelRepeatMinutes";
            this.labelRepeatMinutes.Size = new System.Drawing.Size(44, 13);
            this.labelRepeatMinutes.TabIndex = 7;
            this.labelRepeatMinutes.Text = "minutes";
            // 
            // ceRepeatInterval
            // 
            this.ceRepeatInterval.EditValue = true;
            this.ceRepeatInterval.Location = new System.Drawing.Point(1, 9);
            this.ceRepeatInterval.Name = "ceRepeatInterval";
            this.ceRepeatInterval.Properties.AutoWidth = true;
            this.ceRepeatInterval.Properties.Caption = "Repeat access policy checks every";
            this.ceRepeatInterval.Size = new System.Drawing.Size(189, 20);
            this.ceRepeatInterval.TabIndex = 8;
            this.ceRepeatInterval.CheckedChanged += new System.EventHandler(this.ceRepeatInterval_CheckedChanged);
            // 
            // AccessPolicies
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "AccessPolicies";
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
            this.CustomPanel.ResumeLayout(false);
            this.CustomPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.teRepeatInterval.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceRepeatInterval.Properties)).EndInit();
            this.ResumeLayout(false);

        }
    }
}
