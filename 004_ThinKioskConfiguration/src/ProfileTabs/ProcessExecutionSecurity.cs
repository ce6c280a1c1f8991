/*
 * Configures the process execution security part of a profile by specializing the shared
 * ExecutionPreventionCommon rules page for PESConditionType conditions and PESRuleAction actions.
 * For the three digital-certificate conditions, picking a file opens a custom browser:
 * GetCustomData reads the file's certificate chain into rows keyed "index:path", and GetLinkValue
 * later splits that key to return the matching chain entry. For the other conditions, GetLinkValue
 * reads the value by reflection from the AEPDataSource property named like the condition. Rules
 * are edited in an editor that merges actions with bitwise OR and compares them with HasFlag. A
 * validator offers to turn PES off when it is enabled, not passive and has no rules.
 */
using System;
using System.Collections.Generic;
using ThinKiosk.Configuration.Dialogs;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection.AEP;
using PrileRex.ExecutionProtection.Common;
using PrileRex.ExecutionProtection.PES.Configuration;


namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class ProcessExecutionSecurity : ExecutionPreventionCommon<PESConditionType, PESRuleAction>
    {
        public ProcessExecutionSecurity(ProductType product) : base(product)
        {
            this.Category = "Process Execution Security";
            InitializeComponent();
        }

        public override LinkBrowserTypes GetBrowserType(PESConditionType condition)
        {
            switch (condition)
            {
                // Certificate conditions get the CustomFile browser, which is fed by
                // GetCustomData; every other condition gets a plain file browser.
                case PESConditionType.DigitalCertificateFileThumbprint:
                case PESConditionType.DigitalCertificateFileIssuedTo:
                case PESConditionType.DigitalCertificateFileSignedBy:
                    return LinkBrowserTypes.CustomFile;

                default:
                    return LinkBrowserTypes.File;
            }
        }

        public override string GetCustomTitle(PESConditionType condition)
        {
            // Returns the same title whatever the condition.
            return "Select Certificate";
        }

        public override void GetPreviewHeaderText(string action, out string actionText, out string messageText)
        {
            actionText = action;
            // The preview keeps the action text unchanged and names "the process" as its object.
            messageText = "the process";
        }

        /// <summary>
        /// Returns a table in which the empty-string key holds the column headers and every other
        /// key, "i:path", holds Issued By, Issued To and Thumbprint for chain element i.
        /// </summary>
        public override System.Collections.Generic.Dictionary<string, string[]> GetCustomData(string key, PESConditionType condition)
        {
            switch (condition)
            {
                case PESConditionType.DigitalCertificateFileThumbprint:
                case PESConditionType.DigitalCertificateFileIssuedTo:
                case PESConditionType.DigitalCertificateFileSignedBy:
                    {
                        try
                        {
                            if (System.IO.File.Exists(key))
                            {
                                var aep = new AEPDataSource(key, true);

                                // The three chain arrays may differ in length, so only the
                                // shortest length is used, which keeps i valid in all of them;
                                // lengths 3, 2 and 3 give 2 rows.
                                int dccCount = Math.Min(aep.DigitalCertificateThumbprintChain.Length, aep.DigitalCertificateIssuedByChain.Length);
                                dccCount = Math.Min(dccCount, aep.DigitalCertificateIssuedToChain.Length);

                                Dictionary<string, string[]> list = new Dictionary<string, string[]>();

                                // The empty key holds the header row rather than a certificate.
                                list.Add(string.Empty, new string[] { "Issued By", "Issued To", "Thumbprint" });

                                for (int i = 0; i < dccCount; i++)
                                {
                                    // The numeric prefix lets GetLinkValue recover which chain
                                    // element was picked, for example "1:" followed by the path.
                                    string index = string.Format("{0}:{1}", i, key);
                                    list.Add(index,
                                        new string[] {
                                            aep.DigitalCertificateIssuedByChain[i],
                                            aep.DigitalCertificateIssuedToChain[i],
                                            aep.DigitalCertificateThumbprintChain[i]});
                                }

                                return list;
                            }
                        }
                        catch { }
                    }
                    // A missing file, or an exception while reading the file, falls through to the
                    // base class result.
                    break;
            }

            return base.GetCustomData(key, condition);
        }

        /// <summary>
        /// For certificate conditions, key is the "index:path" string built by GetCustomData; for
        /// other conditions it is a plain path and index stays 0.
        /// </summary>
        public override string GetLinkValue(string key, PESConditionType condition)
        {
            try
            {
                int index = 0;
                switch (condition)
                {
                    case PESConditionType.DigitalCertificateFileThumbprint:
                    case PESConditionType.DigitalCertificateFileIssuedTo:
                    case PESConditionType.DigitalCertificateFileSignedBy:
                        {
                            // The index has no colon, so the first colon always separates it, even
                            // when the path contains a drive colon: "2:C:\x.exe" gives index 2 and
                            // the path "C:\x.exe".
                            int split = key.IndexOf(':');
                            // A key with no colon or a non-numeric prefix throws here, and the
                            // outer catch turns that into an empty string.
                            index = int.Parse(key.Substring(0, split));
                            key = key.Substring(split + 1);
                        }
                        break;
                }

                if (System.IO.File.Exists(key))
                {
                    var aep = new AEPDataSource(key, true);

                    // The AEPDataSource property is found by the condition's enum name, so a
                    // condition with no property of that name yields an empty string.
                    var fileValue = aep.GetType().GetProperty(condition.ToString());

                    if (fileValue != null)
                    {
                        var fileValueRaw = fileValue.GetValue(aep);
                        // Array values such as the certificate chains return the element at index,
                        // and an out-of-range index yields an empty string.
                        if (fileValueRaw is Array multiValue)
                        {
                            try
                            {
                                return multiValue.GetValue(index).ToString();
                            }
                            catch { }

                            return String.Empty;
                        }

                        // A single value is returned as text, and index is ignored.
                        return fileValueRaw.ToString();
                    }
                }
            }
            catch { }

            return String.Empty;
        }

		/// <summary>
		/// Offers one optional action: when Validator returns true, Action disables PES both in the
		/// profile and on this page, and Style passes the highlight flag to HighlightEnabled.
		/// </summary>
		public override System.Collections.Generic.IEnumerable<ThinKiosk.Configuration.Controls.ProfileValidationAction> GetProfileValidators()
		{
			return new[] { new ThinKiosk.Configuration.Controls.ProfileValidationAction {
                Group = Configuration.Controls.ValidationActionGroup.PESNoRules,
                Type = Configuration.Controls.ValidationActionType.Optional,
                Text = "Disable process execution security",
                Validator = (profile) =>
                        {
                            // This is true only for an active, non-passive PES with zero rules; a
                            // profile in passive mode, or with any rule, passes.
                            return profile.EndPointSecurity.PES.Enabled && !profile.EndPointSecurity.PES.PassiveMode && profile.EndPointSecurity.PES.Rules.Count == 0;
                        },
                Style = (highlight) =>
                        {
                            HighlightEnabled(1, highlight);
                        },
                Action = (profile) =>
                        {
                            profile.EndPointSecurity.PES.Enabled = false;
                            SetEnabled(false);
                        }
            } };
		}

		protected override Configuration<PESConditionType, PESRuleAction> GetConfiguration(ThinKiosk.Configuration.Profile.TKProfile profile)
        {
            // The base class works on the profile's PES configuration object returned here.
            return profile.EndPointSecurity.PES;
        }

        protected override Dialogs.DecisionRuleEditor<PESConditionType, PESRuleAction> GetRulesEditor(Rule<PESConditionType, PESRuleAction> rule) 
        {
            // The editor receives the product, this page's Category, the page itself, the rule,
            // and the two action delegates below.
            return new Dialogs.DecisionRuleEditor<PESConditionType, PESRuleAction>(CurrentProduct, Category, this, rule, ActionCombiner, ActionComparitor);
        }

        PESRuleAction ActionCombiner(PESRuleAction first, PESRuleAction second)
        {
            // PESRuleAction is treated as flags, so two actions merge into the union of their
            // bits.
            return first | second;
        }

        bool ActionComparitor(PESRuleAction first, PESRuleAction second)
        {
            // True when every bit of second is set in first; a second of zero is therefore always
            // contained.
            return first.HasFlag(second);
        }
    }
}
