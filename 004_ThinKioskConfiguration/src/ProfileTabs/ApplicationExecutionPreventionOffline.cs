/*
 * Provides the profile tab for offline application execution prevention (AEP) rules, built on the
 * shared execution-prevention base with AEP condition and action types. For the three certificate
 * conditions it lets the user pick a file, lists that file's certificate chain as rows, and
 * encodes the chosen chain position into each row key as "index:path". GetLinkValue then decodes
 * that key and reads the matching property from an AEPDataSource by reflection. The tab also
 * supplies two profile validators that turn the offline feature off, and points the base class at
 * the profile's AEPOffline configuration.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using PrileRex.Core.Utilities;
using PrileRex.ExecutionProtection.AEP.Configuration;
using System.Linq;
using PrileRex.ExecutionProtection.AEP;
using System.Collections.Generic;
using System.Reflection;
using System.IO;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class ApplicationExecutionPreventionOffline : ExecutionPreventionCommon<AEPConditionType, AEPRuleAction>
    {
        /// <summary>
        /// Created by InitializeComponent and disposed in Dispose only when it is not null.
        /// </summary>
        private IContainer components;

        public ApplicationExecutionPreventionOffline(ProductType product)
            : base(product)
        {
            Category = "Application Execution Prevention (Offline)";
        }
        /// <summary>
        /// Certificate conditions need the custom browser so the user can choose one certificate
        /// from a file's chain; every other condition takes a plain file path.
        /// </summary>
        public override LinkBrowserTypes GetBrowserType(AEPConditionType condition)
        {
            switch (condition)
            {
                case AEPConditionType.CertificateName:
                case AEPConditionType.CertificatePublicKeyHash:
                case AEPConditionType.CertificateThumbprint:
                    return LinkBrowserTypes.CustomFile;
            }
            return LinkBrowserTypes.File;
        }

        /// <summary>
        /// Returns the same title for every condition; the certificate conditions are the ones
        /// routed to the custom browser.
        /// </summary>
        public override string GetCustomTitle(AEPConditionType condition)
        {
            return "Select Certificate";
        }

        public override Dictionary<string, string[]> GetCustomData(string key, AEPConditionType condition)
        {
            switch (condition)
            {
                case AEPConditionType.CertificateName:
                case AEPConditionType.CertificatePublicKeyHash:
                case AEPConditionType.CertificateThumbprint:
                    try
                    {
                        // A missing file, or any exception while reading it, falls through to the
                        // break and so to the base result.
                        if (File.Exists(key))
                        {
                            var ds = new AEPDataSource(key, true);
                            try
                            {
                                // The three chains are read separately, so the shortest length is
                                // used to keep i valid for all three arrays.
                                var length = Math.Min(ds.DigitalCertificateThumbprintChain.Length, ds.DigitalCertificateIssuedByChain.Length);
                                length = Math.Min(length, ds.DigitalCertificateIssuedToChain.Length);

                                var data = new Dictionary<string, string[]>();
                                // The empty-string key carries the column headers. For a
                                // three-certificate chain, the data rows get the keys "0:path",
                                // "1:path" and "2:path".
                                data.Add(string.Empty, new string[] { "Issued By", "Issued To", "Thumbprint" });
                                for (var i = 0; i < length; i++)
                                {
                                    var k = string.Format("{0}:{1}", i, key);
                                    data.Add(k, new string[] { ds.DigitalCertificateIssuedByChain[i], ds.DigitalCertificateIssuedToChain[i], ds.DigitalCertificateThumbprintChain[i] });
                                }
                                return data;
                            }
                            catch { }
                        }
                    }
                    catch { }
                    break;
            }

            return base.GetCustomData(key, condition);
        }

        public override string GetLinkValue(string key, AEPConditionType condition)
        {
            try
            {
                // Stays 0 for non-certificate conditions, so an array-valued property gives its
                // first element.
                var index = 0;
                switch (condition)
                {
                    case AEPConditionType.CertificateName:
                    case AEPConditionType.CertificatePublicKeyHash:
                    case AEPConditionType.CertificateThumbprint:
                        // Splits on the first colon only, so the drive colon stays in the path:
                        // "1:C:\x.exe" gives index 1 and the file "C:\x.exe". A key without a
                        // colon makes Substring throw, and the outer catch returns an empty
                        // string.
                        var i = key.IndexOf(':');
                        index = int.Parse(key.Substring(0, i));
                        key = key.Substring(i + 1);
                        break;
                }

                if (File.Exists(key))
                {
                    var ds = new AEPDataSource(key, true);
                    // The data source property must have exactly the name of the enum member; if
                    // none matches, the result is an empty string.
                    var info = ds.GetType().GetProperty(condition.ToString());
                    if (info != null)
                    {
                        var value = info.GetValue(ds);
                        if (value is Array)
                        {
                            try
                            {
                                // An index beyond the array, or a null element, is caught and
                                // gives an empty string.
                                return ((Array)value).GetValue(index).ToString();
                            }
                            catch { }
                            return string.Empty;
                        }
                        else
                            return value.ToString();
                    }
                }
            }
            catch { }

            return string.Empty;
        }

        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new ProfileValidationAction[]
            {
                new ProfileValidationAction()
                {
                    // Optional fix, offered when the feature is enabled, not in passive mode and
                    // has no rules at all.
                    Group = ValidationActionGroup.AEPOfflineNoRules,
                    Type = ValidationActionType.Optional,
                    Text = "Disable application execution prevention (offline)",
                    Validator = profile =>
                    {
                        // AEP offline enabled, not in passive mode and without rules
                        return profile.EndPointSecurity.AEPOffline.Enabled && !profile.EndPointSecurity.AEPOffline.PassiveMode && profile.EndPointSecurity.AEPOffline.Rules.Count == 0;
                    },
                    Action = profile =>
                    {
                        profile.EndPointSecurity.AEPOffline.Enabled = false;
                        // Calls SetEnabled(false) on the tab as well, so it stays in step with the
                        // changed profile value.
                        SetEnabled(false);
                    }
                },
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.AEPOfflineNoService,
                    Type = ValidationActionType.Required,
                    Text = "Disable application execution prevention (offline)",
                    Validator = profile =>
                    {
                        // AEP offline enabled but does not have the remote worker service
                        return profile.EndPointSecurity.AEPOffline.Enabled && profile.ThinKiosk.SecureRemoteWorker.StopService;
                    },
                    Action = profile =>
                    {
                        // Required fix: the feature cannot stay enabled while the profile stops
                        // the secure remote worker service.
                        profile.EndPointSecurity.AEPOffline.Enabled = false;
                        SetEnabled(false);
                    }
                }
            };
        }

        /// <summary>
        /// Gives the base class the offline rule set, so its rule editing reads and writes
        /// profile.EndPointSecurity.AEPOffline.
        /// </summary>
        protected override PrileRex.Core.DecisionEngine.Configuration.Configuration<AEPConditionType, AEPRuleAction> GetConfiguration(TKProfile profile)
        {
            return profile.EndPointSecurity.AEPOffline;
        }

        /// <summary>
        /// Releases the component container when disposing, then lets the base class release its
        /// own resources.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            components = new Container();
            AutoScaleMode = AutoScaleMode.Font;
        }
    }
}
