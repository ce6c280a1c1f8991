/*
 * Provides the Application Execution Prevention tab of the kiosk profile editor, building on the
 * shared execution-prevention rule tab with AEP condition types and rule actions. Two extra check
 * boxes are kept in step with profile.EndPointSecurity.AEP: the base class's CustomCheckBox maps
 * to DefaultAction Block/Allow, and ceDontAutoBlock maps to IgnoreEmptyExtender. For
 * certificate-chain conditions, the rule browser gets a custom file picker. GetCustomData turns
 * the picked file into one row per chain entry, keyed "index:path". GetLinkValue splits that key
 * back apart to read the matching chain element. Validators catch an enabled, non-passive
 * configuration with no rules and offer remedies.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using System.IO;
using System.Collections.Concurrent;
using DevExpress.XtraGrid.Views.BandedGrid;
using PrileRex.ExecutionProtection.AEP.Configuration;
using PrileRex.ExecutionProtection.AEP;
using ThinKiosk.Configuration.Dialogs;
using PrileRex.Core;

namespace ThinKiosk.Configuration.ProfileTabs
{
    class ApplicationExecutionPrevention : ExecutionPreventionCommon<AEPConditionType, AEPRuleAction>
    {
        private System.ComponentModel.IContainer components;
        /// <summary>
        /// Check box placed inside the base class's CustomPanel by InitializeComponent; loaded from
        /// and saved to the IgnoreEmptyExtender flag.
        /// </summary>
        private CheckEdit ceDontAutoBlock;

        public ApplicationExecutionPrevention(PrileRex.Core.Products.ProductType product)
            : base(product)
        {
            InitializeComponent();
            Category = "Application Execution Prevention";

            // The base panel and check box are shown and relabelled here, and the handler is
            // attached so that checking "block by default" can offer to add the default Windows
            // apps rule.
            CustomPanel.Visible = true;
            CustomCheckBox.Text = "Block the executable if it does not match any of the rules configured below";
            CustomCheckBox.Visible = true;
            CustomCheckBox.CheckedChanged += new System.EventHandler(ceCustom_CheckedChanged);
        }

        /// <summary>
        /// Only the three certificate-chain conditions use the custom picker built from
        /// GetCustomData and GetCustomTitle; every other condition browses for a plain file.
        /// </summary>
        public override LinkBrowserTypes GetBrowserType(AEPConditionType condition)
        {
            switch (condition)
            {
            case AEPConditionType.DigitalCertificateIssuedByChain:
            case AEPConditionType.DigitalCertificateIssuedToChain:
            case AEPConditionType.DigitalCertificateThumbprintChain:
                return LinkBrowserTypes.CustomFile;
            default:
                break;
            }
            return LinkBrowserTypes.File;
        }

        public override string GetCustomTitle(AEPConditionType condition)
        {
            return "Select Certificate";
        }

        /// <summary>
        /// Builds the rows for the certificate picker from the file path in key, using
        /// AEPDataSource; row keys are later handed back to GetLinkValue.
        /// </summary>
        public override Dictionary<string, string[]> GetCustomData(string key, AEPConditionType condition)
        {
            switch (condition)
            {
            case AEPConditionType.DigitalCertificateIssuedByChain:
            case AEPConditionType.DigitalCertificateIssuedToChain:
            case AEPConditionType.DigitalCertificateThumbprintChain:
                try
                {
                    if (System.IO.File.Exists(key))
                    {
                        var data = new AEPDataSource(key, true);

                        // The row count is the shortest of the three chain arrays, so lengths 3, 3
                        // and 2 give two rows and no index runs past any array.
                        var len = Math.Min(data.DigitalCertificateThumbprintChain.Length, data.DigitalCertificateIssuedByChain.Length);
                        len = Math.Min(len, data.DigitalCertificateIssuedToChain.Length);

                        var items = new Dictionary<string, string[]>();
                        // The empty-string key holds the column headers; each data row's key is
                        // unique because it starts with its index.
                        items.Add(string.Empty, new string[] { "Issued By", "Issued To", "Thumbprint" });
                        for (int i = 0; i < len; i++)
                        {
                            // For example, index 1 and path C:\apps\tool.exe give
                            // "1:C:\apps\tool.exe", which GetLinkValue splits at the first colon.
                            var keyindex = string.Format("{0}:{1}", i, key);
                            items.Add(keyindex, new string[] { data.DigitalCertificateIssuedByChain[i], data.DigitalCertificateIssuedToChain[i], data.DigitalCertificateThumbprintChain[i] });
                        }

                        return items;
                    }
                }
                catch
                {
                }
                // A missing file or any exception while reading it falls through to the base
                // class's data.
                break;
            default:
                break;
            }
            return base.GetCustomData(key, condition);
        }

        /// <summary>
        /// Returns the text for the chosen condition, read from the file through AEPDataSource; any
        /// failure, missing file or unknown property yields an empty string.
        /// </summary>
        public override string GetLinkValue(string key, AEPConditionType condition)
        {
            try
            {
                int index = 0;
                switch (condition)
                {
                case AEPConditionType.DigitalCertificateIssuedByChain:
                case AEPConditionType.DigitalCertificateIssuedToChain:
                case AEPConditionType.DigitalCertificateThumbprintChain:
                    {
                        // The split is at the first colon because the index holds only digits,
                        // while the path may itself contain a colon. "2:C:\a.exe" gives index 2
                        // and key "C:\a.exe". A key with no colon makes Substring throw, and the
                        // outer catch returns empty.
                        var i = key.IndexOf(':');
                        index = int.Parse(key.Substring(0, i));
                        key = key.Substring(i + 1);
                    }
                    break;
                default:
                    break;
                }

                if (System.IO.File.Exists(key))
                {
                    var data = new AEPDataSource(key, true);
                    // The property is found by the enum member's name, so a condition with no
                    // same-named property on AEPDataSource returns empty.
                    var prop = data.GetType().GetProperty(condition.ToString());
                    if (prop != null)
                    {
                        var value = prop.GetValue(data);
                        var arr = value as System.Array;
                        // Array-valued properties, such as the certificate chains, return the
                        // element at the parsed index; non-certificate conditions keep index 0.
                        if (arr != null)
                        {
                            // An index beyond the array, or a null element, is swallowed and gives
                            // an empty string.
                            try { return arr.GetValue(index).ToString(); }
                            catch { }
                            return string.Empty;
                        }
                        return value.ToString();
                    }
                }
            }
            catch
            {
            }
            return string.Empty;
        }

        /// <summary>
        /// The first three actions share one Required condition and offer alternative remedies: add
        /// the Windows apps rule, stop blocking by default, or turn AEP off. The fourth is Optional
        /// and covers the case where nothing is blocked by default.
        /// </summary>
        public override IEnumerable<Controls.ProfileValidationAction> GetProfileValidators()
        {
            return new Controls.ProfileValidationAction[] {
                new Controls.ProfileValidationAction
                {
                    Group = Configuration.Controls.ValidationActionGroup.AEPDefaultRule,
                    Type = Configuration.Controls.ValidationActionType.Required,
                    Text = "Add a rule to allow verified Windows applications",
                    Validator = (profile) =>
                    {
                        // True when AEP would enforce (enabled, not passive), yet has no rules and
                        // blocks by default, so every executable would be blocked.
                        return profile.EndPointSecurity.AEP.Enabled &&
                            !profile.EndPointSecurity.AEP.PassiveMode &&
                            profile.EndPointSecurity.AEP.Rules.Count == 0 &&
                            profile.EndPointSecurity.AEP.DefaultAction == AEPRuleAction.Block;
                    },
                    Action = (profile) =>
                    {
                        // The rule is passed to AddRule and also appended to the profile's Rules,
                        // so both the tab and the validated profile include it.
                        var rule = Profile.TKProfile.CreateDefaultWindowsAppsRule();
                        AddRule(rule);

                        profile.EndPointSecurity.AEP.Rules.Add(rule);
                    }
                },
                new Controls.ProfileValidationAction
                {
                    Group = Configuration.Controls.ValidationActionGroup.AEPDefaultRule,
                    Type = Configuration.Controls.ValidationActionType.Required,
                    Text = "Disable block executable by default setting",
                    Validator = (profile) =>
                    {
                        return profile.EndPointSecurity.AEP.Enabled &&
                            !profile.EndPointSecurity.AEP.PassiveMode &&
                            profile.EndPointSecurity.AEP.Rules.Count == 0 &&
                            profile.EndPointSecurity.AEP.DefaultAction == AEPRuleAction.Block;
                    },
                    Style = (highlight) =>
                    {
                        HighlightControls(highlight, new Control[] { CustomCheckBox });
                    },
                    Action = (profile) =>
                    {
                        // Unchecking first keeps the check box in line with the Allow action; the
                        // CheckedChanged handler acts only on checking, so no prompt appears.
                        CustomCheckBox.Checked = false;
                        profile.EndPointSecurity.AEP.DefaultAction = AEPRuleAction.Allow;
                    }
                },
                new Controls.ProfileValidationAction
                {
                    Group = Configuration.Controls.ValidationActionGroup.AEPDefaultRule,
                    Type = Configuration.Controls.ValidationActionType.Required,
                    Text = "Disable application execution prevention",
                    Validator = (profile) =>
                    {
                        return profile.EndPointSecurity.AEP.Enabled &&
                            !profile.EndPointSecurity.AEP.PassiveMode &&
                            profile.EndPointSecurity.AEP.Rules.Count == 0 &&
                            profile.EndPointSecurity.AEP.DefaultAction == AEPRuleAction.Block;
                    },
                    Style = (highlight) =>
                    {
                        HighlightEnabled(0, highlight);
                    },
                    Action = (profile) =>
                    {
                        profile.EndPointSecurity.AEP.Enabled = false;
                        SetEnabled(false);
                    }
                },
                new Controls.ProfileValidationAction
                {
                    Group = Configuration.Controls.ValidationActionGroup.AEPNoRules,
                    Type = Configuration.Controls.ValidationActionType.Optional,
                    Text = "Disable application execution prevention",
                    Validator = (profile) =>
                    {
                        // Same as the Required check, except the default action is not Block, so
                        // an empty rule set blocks nothing and disabling is only suggested.
                        return profile.EndPointSecurity.AEP.Enabled &&
                            !profile.EndPointSecurity.AEP.PassiveMode &&
                            profile.EndPointSecurity.AEP.Rules.Count == 0 &&
                            profile.EndPointSecurity.AEP.DefaultAction != AEPRuleAction.Block;
                    },
                    Style = (highlight) =>
                    {
                        HighlightEnabled(1, highlight);
                    },
                    Action = (profile) =>
                    {
                        profile.EndPointSecurity.AEP.Enabled = false;
                        SetEnabled(false);
                    }
                }
            };
        }

        protected override PrileRex.Core.DecisionEngine.Configuration.Configuration<AEPConditionType, AEPRuleAction> GetConfiguration(Profile.TKProfile profile)
        {
            return profile.EndPointSecurity.AEP;
        }

        protected override DecisionRuleEditor<AEPConditionType, AEPRuleAction> GetRulesEditor(PrileRex.Core.DecisionEngine.Configuration.Rule<AEPConditionType, AEPRuleAction> rule)
        {
            return new ApplicationExecutionPreventionRuleEditor(CurrentProduct, rule, this);
        }

        protected override void LoadCustomData(Profile.TKProfile profile)
        {
            // Any default action other than Block loads unchecked, and SaveCustomData then writes
            // it back as Allow.
            CustomCheckBox.Checked = profile.EndPointSecurity.AEP.DefaultAction == AEPRuleAction.Block;
            ceDontAutoBlock.Checked = profile.EndPointSecurity.AEP.IgnoreEmptyExtender;
        }

        protected override void SaveCustomData(Profile.TKProfile profile)
        {
            profile.EndPointSecurity.AEP.DefaultAction = CustomCheckBox.Checked ? AEPRuleAction.Block : AEPRuleAction.Allow;
            profile.EndPointSecurity.AEP.IgnoreEmptyExtender = ceDontAutoBlock.Checked;
        }

        /// <summary>
        /// Runs when the "block by default" box changes and, if no rule already allows Microsoft
        /// Store apps, offers to add the default Windows apps rule.
        /// </summary>
        private void ceCustom_CheckedChanged(object sender, System.EventArgs e)
        {
            var cb = (CheckEdit)sender;
            // IsLoadingProfile suppresses the prompt when LoadCustomData sets the box from a saved
            // profile; unchecking never prompts.
            if (!IsLoadingProfile && cb.Checked)
            {
                bool found = false;
                foreach (var rule in GetRules())
                {
                    if (rule.Enabled && rule.Action == AEPRuleAction.Allow)
                    {
                        foreach (var condition in rule.Conditions)
                        {
                            // A match needs an enabled Allow rule with an enabled IsMSStoreApp
                            // condition using Equal against "True", compared ignoring case; the
                            // first match ends both loops.
                            if (condition.Enabled && 
                                condition.Type == AEPConditionType.IsMSStoreApp && 
                                condition.Operator == PrileRex.Core.DecisionEngine.Configuration.ConditionOperator.Equal &&
                                condition.Data.Equals(bool.TrueString, StringComparison.CurrentCultureIgnoreCase))
                            {
                                found = true;
                                break;
                            }
                        }

                        if (found)
                            break;
                    }
                }

                string message = "Blocking executables by default may prevent correct system operation unless rules are set.\r\n\r\n" +
                             "Do you want to add a rule to allow verified Windows applications?";
                // The message box is shown only when no matching rule exists, because &&
                // short-circuits, and the rule is added only on Yes.
                if (!found && XtraMessageBox.Show(message, Category, MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question) == DialogResult.Yes)
                {
                    AddRule(Profile.TKProfile.CreateDefaultWindowsAppsRule());
                }
            }
        }

        #region Windows Designer generated code
        /// <summary>
        /// Disposes the designer component container when it exists, then lets the base class
        /// release its own controls.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null)) {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Creates ceDontAutoBlock and places it in the inherited CustomPanel. BeginInit/EndInit
        /// and Suspend/ResumeLayout wrap the property changes so layout is applied once at the end.
        /// </summary>
        private void InitializeComponent() {
            this.ceDontAutoBlock = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
            this.CustomPanel.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontAutoBlock.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CustomPanel
            // 
            this.CustomPanel.Controls.Add(this.ceDontAutoBlock);
            this.CustomPanel.Location = new System.Drawing.Point(0, 577);
            this.CustomPanel.Size = new System.Drawing.Size(539, 30);
            this.CustomPanel.Visible = true;
            // 
            // ceDontAutoBlock
            // 
            this.ceDontAutoBlock.Location = new System.Drawing.Point(1, 9);
            this.ceDontAutoBlock.Name = "ceDontAutoBlock";
            this.ceDontAutoBlock.Properties.AutoWidth = true;
            this.ceDontAutoBlock.Properties.Caption = "Do not automatically block cross-session processes where no parent rule is set";
            this.ceDontAutoBlock.Size = new System.Drawing.Size(398, 20);
            this.ceDontAutoBlock.TabIndex = 0;
            // 
            // ApplicationExecutionPrevention
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Name = "ApplicationExecutionPrevention";
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
            this.CustomPanel.ResumeLayout(false);
            this.CustomPanel.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceDontAutoBlock.Properties)).EndInit();
            this.ResumeLayout(false);

        }
        #endregion
    }
}
