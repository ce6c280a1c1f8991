/*
 * Configures the application-module-protection tab of a profile editor by filling in the hooks of
 * the shared ExecutionPreventionCommon base, whose configuration is the profile's
 * EndPointSecurity.AMP section. For three condition types the link browser works on a chosen
 * file's certificate chain: GetCustomData turns the chain into rows keyed "index:path", and
 * GetLinkValue splits such a key to read one element of the matching chain property.
 * Load/SaveCustomData map the two checkboxes to the AMP default action and logout flag, and one
 * optional validator offers to switch protection off when it is enforcing with no rules.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Reflection;
using ThinKiosk.Configuration.Controls;
using PrileRex.ExecutionProtection.AMP;
using PrileRex.ExecutionProtection.AMP.Configuration;
using ThinKiosk.Configuration.Profile;

namespace ThinKiosk.Configuration.ProfileTabs
{
	partial class ApplicationModuleProtection : ExecutionPreventionCommon<AMPConditionType, AMPRuleAction>
	{
		public ApplicationModuleProtection(PrileRex.Core.Products.ProductType product)
			: base(product)
		{
			Category = "Application Module Protection";
			InitializeComponent();
		}

		public override Dialogs.LinkBrowserTypes GetBrowserType(AMPConditionType condition)
		{
			// These three conditions use a custom file browser fed by GetCustomData; all other
			// conditions get the plain file browser.
			if (condition == AMPConditionType.ProcessAllModules || condition == AMPConditionType.RequiredModules || condition == AMPConditionType.ManagedAssebmlyCertificate)
				return Dialogs.LinkBrowserTypes.CustomFile;
			return Dialogs.LinkBrowserTypes.File;
		}

		#region abstraction methods
		public override string GetCustomTitle(AMPConditionType condition)
		{
			return "Select Certificate";
		}

		public override void GetPreviewHeaderText(string action, out string actionText, out string messageText)
		{
			actionText = action;
			messageText = "the module";
		}
		
		public override Dictionary<string, string[]> GetCustomData(string key, AMPConditionType condition)
		{
			if (condition == AMPConditionType.ProcessAllModules || condition == AMPConditionType.RequiredModules || condition == AMPConditionType.ManagedAssebmlyCertificate)
			{
				try
				{
					if (File.Exists(key))
					{
						AMPDataSource ampDataSource = new AMPDataSource(key, true);
						try
						{
							// The row count is the shortest of the three chains, so no index
							// overruns any of them; lengths 3, 2 and 3 give two rows.
							int size = Math.Min(ampDataSource.DigitalCertificateThumbprintChain.Length, ampDataSource.DigitalCertificateIssuedByChain.Length);
							size = Math.Min(size, ampDataSource.DigitalCertificateIssuedToChain.Length);
							var dictionary = new Dictionary<string, string[]>();
							// The empty-string key carries the column headers rather than a
							// certificate row.
							dictionary.Add(string.Empty, new string[] { "Issued By", "Issued To", "Thumbprint" });
							for (int i = 0; i < size; i++)
							{
								// Prefixing the chain index keeps keys unique per row and lets
								// GetLinkValue recover both the index and the path.
								string uniqueKey = string.Format("{0}:{1}", i, key);
								dictionary.Add(uniqueKey, new string[] { ampDataSource.DigitalCertificateIssuedByChain[i], ampDataSource.DigitalCertificateIssuedToChain[i], ampDataSource.DigitalCertificateThumbprintChain[i] });
							}
							return dictionary;
						}
						catch
						{
						}
					}
				}
				catch
				{
				}
			}
			// Reached when the condition needs no certificate data, the file does not exist, or
			// reading it threw.
			return base.GetCustomData(key, condition);
		}

		public override string GetLinkValue(string key, AMPConditionType condition)
		{
			try
			{
				int index = 0;
				if (condition == AMPConditionType.ProcessAllModules || condition == AMPConditionType.RequiredModules || condition == AMPConditionType.ManagedAssebmlyCertificate)
				{
					int separator = key.IndexOf(':');
					// Only the text before the first colon is the index, so a path with a drive
					// colon survives; "2:C:\x.dll" gives index 2 and path "C:\x.dll".
					index = int.Parse(key.Substring(0, separator));
					key = key.Substring(separator + 1);
				}
				if (File.Exists(key))
				{
					var ampDataSource = new AMPDataSource(key, true);
					// The property is found by the condition's enum name, so each condition reads
					// the data-source property named after it.
					var propertyInfo = ampDataSource.GetType().GetProperty(condition.ToString());
					if (propertyInfo != null)
					{
						var value = propertyInfo.GetValue(ampDataSource);
						var array = value as Array;
						if (array != null)
						{
							try
							{
								// An index past the array's end throws here and is swallowed,
								// giving an empty string.
								return array.GetValue(index).ToString();
							}
							catch
							{
							}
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
		#endregion

		#region abstraction methods
		public override IEnumerable<ProfileValidationAction> GetProfileValidators()
		{
			return new[]
			{
				new ProfileValidationAction
				{
					Group = ValidationActionGroup.AMPNoRules,
					Type = ValidationActionType.Optional,
					Text = "Disable application module protection",
					Validator = profile => profile.EndPointSecurity.AMP.Enabled && !profile.EndPointSecurity.AMP.PassiveMode && profile.EndPointSecurity.AMP.Rules.Count == 0,
					Style = highlight => HighlightEnabled(1, highlight),
					Action = profile => 
					{
						// The profile flag and the tab's own enabled state are both cleared so the
						// editor matches the corrected profile.
						profile.EndPointSecurity.AMP.Enabled = false;
						SetEnabled(false);
					},
				},
			};
		}
		#endregion

		protected override PrileRex.Core.DecisionEngine.Configuration.Configuration<AMPConditionType, AMPRuleAction> GetConfiguration(TKProfile profile)
		{
			return profile.EndPointSecurity.AMP;
		}

		#region Specific
		protected override void LoadCustomData(TKProfile profile)
		{
			// The checkbox caption says "block", so a checked box is stored as Block;
			// SaveCustomData applies the same mapping in reverse, so change both together.
			CustomCheckBox.Checked = profile.EndPointSecurity.AMP.DefaultAction == AMPRuleAction.Block;
			ceLogoutOnProcessBlock.Checked = profile.EndPointSecurity.AMP.LogoutOnBlock;
		}
		protected override void SaveCustomData(TKProfile profile)
		{
			// An unchecked box stores Allow, so only the two actions Block and Allow are ever
			// written from here.
			profile.EndPointSecurity.AMP.DefaultAction = CustomCheckBox.Checked ? AMPRuleAction.Block : AMPRuleAction.Allow;
			profile.EndPointSecurity.AMP.LogoutOnBlock = ceLogoutOnProcessBlock.Checked;
		}
		#endregion
	}
}
