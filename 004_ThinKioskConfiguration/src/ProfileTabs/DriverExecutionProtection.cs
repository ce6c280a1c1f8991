using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection;
using PrileRex.ExecutionProtection.AMP;
using PrileRex.ExecutionProtection.AMP.Configuration;
using PrileRex.ExecutionProtection.Common;
using PrileRex.ExecutionProtection.Configuration;
using PrileRex.ExecutionProtection.DEP.Configuration;

namespace ThinKiosk.Configuration.ProfileTabs
{
    /// <summary>
    /// Creates a tab page for configuration of EPS DEP
    /// </summary>
    class DriverExecutionProtection: ExecutionPreventionCommon<AMPConditionType, DEPRuleAction>
    {
        // Component designer variables
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// Constructor for DriverExecutionProtection
        /// </summary>
        public DriverExecutionProtection(ProductType product)
            :base(product)
        {
            this.Category = "Driver Execution Protection";

            InitializeComponent();
        }

        /// <summary>
        /// Specifies the type of browser used to link through for a specified condition type
        /// </summary>
        /// <param name="condition">The condition for which to determine browser type</param>
        /// <returns>A LinkBrowserTypes value indicating the type of browser to use</returns>
        public override LinkBrowserTypes GetBrowserType(AMPConditionType condition)
        {
            switch (condition)
            {
                // Certificate chain conditions need the custom file browser, which offers the rows
                // from GetCustomData. All other conditions pick a file directly.
                case AMPConditionType.DigitalCertificateIssuedByChain:
                case AMPConditionType.DigitalCertificateIssuedToChain:
                case AMPConditionType.DigitalCertificateThumbprintChain:
                    return LinkBrowserTypes.CustomFile;
            }
            return LinkBrowserTypes.File;
        }

        /// <summary>
        /// Optionally provides custom titles for the link browser used to select certificates
        /// </summary>
        /// <param name="condition">The condition being resolved</param>
        /// <returns>The custom title for select certificate opperations</returns>
        public override string GetCustomTitle(AMPConditionType condition)
        {
            return "Select Certificate";
        }

        /// <summary>
        /// The text to show in the white 20 pixel window preceding any text
        /// </summary>
        /// <returns>A string containing the target type text</returns>
        public override string GetPreviewTargetType()
        {
            return "driver executable";
        }

        /// <summary>
        /// Gets the action and message texts to display in the preview window
        /// </summary>
        /// <param name="action">The action text</param>
        /// <param name="actionText">The action text to use</param>
        /// <param name="messageText">The message text to use</param>
        public override void GetPreviewHeaderText(string action, out string actionText, out string messageText)
        {
            actionText = action;
            messageText = "the driver";
        }


        /// <summary>
        /// Specifies the extended data required for fields that are not simple text
        /// </summary>
        /// <param name="key">The key value</param>
        /// <param name="condition">The condition specified</param>
        /// <returns>A dictionary of extended data fields</returns>
        public override Dictionary<string, string[]> GetCustomData(string key, AMPConditionType condition)
        {
            switch (condition)
            {
                case AMPConditionType.DigitalCertificateIssuedByChain:
                case AMPConditionType.DigitalCertificateIssuedToChain:
                case AMPConditionType.DigitalCertificateThumbprintChain:

                    try
                    {
                        if (File.Exists(key))
                        {
                            var ampFile = new AMPDataSource(key, true);
                            // Rows are cut to the shortest of the three chains so that every index
                            // is valid in all three arrays. With chain lengths of 3, 3 and 2, only
                            // two rows are built.
                            var min_length = Math.Min(ampFile.DigitalCertificateThumbprintChain.Length, ampFile.DigitalCertificateIssuedByChain.Length);
                            min_length = Math.Min(min_length, ampFile.DigitalCertificateIssuedToChain.Length);

                            var rv = new Dictionary<string, string[]>();

                            // The entry under the empty-string key carries the column titles. The
                            // data rows follow it in chain order.
                            rv.Add(string.Empty, new string[] { "Issued By", "Issued To", "Thumbprint" });
                            for (var i = 0; i < min_length; i++)
                            {
                                // Row keys take the form "index:path", which GetLinkValue splits
                                // apart again. For example, row 0 of "C:\drivers\a.sys" becomes
                                // "0:C:\drivers\a.sys".
                                var idx = string.Format("{0}:{1}", i, key);
                                rv.Add(idx, new string[] { ampFile.DigitalCertificateIssuedByChain[i], ampFile.DigitalCertificateIssuedToChain[i], ampFile.DigitalCertificateThumbprintChain[i] });
                            }

                            return rv;
                        }
                    }
                    catch { }
                    break;
            }

            // Simple values
            return base.GetCustomData(key, condition);
        }


        /// <summary>
        /// Retrieves a value from a rule key
        /// </summary>
        /// <param name="key">The key value to retrieve a link value from</param>
        /// <param name="condition">The condition associated with the key</param>
        /// <returns>The value from the key</returns>
        public override string GetLinkValue(string key, AMPConditionType condition)
        {
            try
            {
                // For conditions that are not chains, idx stays 0 and key is used as a plain file
                // path.
                int idx = 0;
                switch (condition)
                {
                    case AMPConditionType.DigitalCertificateIssuedByChain:
                    case AMPConditionType.DigitalCertificateIssuedToChain:
                    case AMPConditionType.DigitalCertificateThumbprintChain:

                        var split_idx = key.IndexOf(':');
                        // The index prefix holds only digits, so the first colon ends it and any
                        // colons inside the path are kept. For "1:C:\drivers\a.sys", idx is 1 and
                        // key becomes "C:\drivers\a.sys". A key without a colon makes IndexOf
                        // return -1, so Substring throws and the method returns an empty string.
                        idx = int.Parse(key.Substring(0, split_idx));

                        key = key.Substring(split_idx + 1);
                        break;
                }
                if(File.Exists(key))
                {
                    var ampFile = new AMPDataSource(key, true);
                    // The property is looked up by the enum member's name, so each condition name
                    // must match an AMPDataSource property. Otherwise fi is null and the result is
                    // empty.
                    var fi = ampFile.GetType().GetProperty(condition.ToString());
                    if (fi != null)
                    {
                        var item = fi.GetValue(ampFile);
                        var arr = item as Array;
                        if (arr != null)
                        {
                            // An index past the end of the chain, or a null element, gives an
                            // empty string instead of an error.
                            try { return arr.GetValue(idx).ToString(); } catch { }
                            return string.Empty;
                        }
                        return item.ToString();
                    }
                }
            }
            catch { }

            // Simple values
            return string.Empty;
        }

        /// <summary>
        /// Creates a set of ProfileValidationActions for evaluation against any possible profile
        /// </summary>
        /// <returns>Returns an IEnumerable object containing ProfileValidationActions</returns>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new ProfileValidationAction[]
                {
                    new ProfileValidationAction
                    {
                        Group = ValidationActionGroup.DEPNoRules,
                        Type = ValidationActionType.Optional,
                        Text ="Disable driver execution protection",
                        Validator = profile => profile.EndPointSecurity.DEP.Enabled && 
                                                !profile.EndPointSecurity.DEP.PassiveMode &&
                                                profile.EndPointSecurity.DEP.Rules.Count == 0,
                        Style = highlight => HighlightEnabled(1, highlight),
                        Action = (profile) =>
								{
									profile.EndPointSecurity.DEP.Enabled = false;
									// Along with the profile value, the tab's own enabled state is
									// updated so that it matches the profile.
									SetEnabled(false);
								},
                    },
                };
        }

        /// <summary>
        /// Retrieves the configuration object from the profile
        /// </summary>
        /// <param name="profile">The profile from which to retrieve</param>
        /// <returns>The configuration object entity</returns>
        protected override PrileRex.Core.DecisionEngine.Configuration.Configuration<AMPConditionType, DEPRuleAction> GetConfiguration(Profile.TKProfile profile)
        {
            return profile.EndPointSecurity.DEP;
        }

        /// <summary>
        /// Creates a rules editor object for the specified rule
        /// </summary>
        /// <param name="rule">The rule being edited</param>
        /// <returns>The rule editor for editing the rule</returns>
        protected override DecisionRuleEditor<AMPConditionType, DEPRuleAction> GetRulesEditor(PrileRex.Core.DecisionEngine.Configuration.Rule<AMPConditionType, DEPRuleAction> rule)
        {
            return new DecisionRuleEditor<AMPConditionType, DEPRuleAction>(this.CurrentProduct, this.Category, this, rule, ActionCombiner, ActionComparitor);
        }

        /// <summary>
        /// Combines two file rule actions for the purpose of blending the partial action text
        /// </summary>
        /// <param name="first">The first action value to combine</param>
        /// <param name="second">The second action value to combine</param>
        /// <returns>The result of the combine</returns>
        private DEPRuleAction ActionCombiner(PrileRex.ExecutionProtection.DEP.Configuration.DEPRuleAction first, DEPRuleAction second)
        {
            // DEPRuleAction is combined as bit flags, so the result holds every bit set in either
            // action.
            return first | second;
        }

        /// <summary>
        /// Compares two actions for the purpose of determining action partials
        /// </summary>
        /// <param name="first">The fisrt action to compare</param>
        /// <param name="second">The second action to compare</param>
        /// <returns>True if the two actions are equal for partial resolution</returns>
        private bool ActionComparitor(DEPRuleAction first, DEPRuleAction second)
        {
            // This check is not symmetric: it is true when first contains every bit of second.
            // When second has no bits set, HasFlag always returns true.
            return first.HasFlag(second);
        }



        /// <summary>
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing"></param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        // Designer implementation
        private void InitializeComponent()
        {
            components = new Container();
            AutoScaleMode = AutoScaleMode.Font;
        }
    }
}
