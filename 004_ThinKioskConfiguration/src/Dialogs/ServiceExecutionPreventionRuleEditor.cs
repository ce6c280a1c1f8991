/*
 * Adds three check boxes to the generic decision-rule editor for SEP rules, choosing whether a
 * rule applies at startup, repeatedly during use, or at logout. The base editor passes stored
 * custom data in as a JSON string of SEPAdditionalData: LoadCustomData fills the boxes from it,
 * SaveCustomData writes them back out, and ValidateCustomData accepts the rule only if at least
 * one box is checked. Each box change calls NotifyCustomDataChanged so the base editor learns of
 * the edit.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList.Nodes;
using ThinKiosk.Configuration.ProfileTabs;
using Newtonsoft.Json;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Windows.Processes;
using PrileRex.ExecutionProtection.SEP.Configuration;
using PrileRex.Management.Common.MessageFormats.Things;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.Dialogs
{
    internal partial class ServiceExecutionPreventionRuleEditor :
        DecisionRuleEditor<SEPConditionType, SEPRuleAction>
    {
        public ServiceExecutionPreventionRuleEditor(ProductType product, Rule<SEPConditionType, SEPRuleAction> rule, ServiceExecutionPrevention sepPage)
            : base(product, sepPage.Category, sepPage, rule)
        {
            InitializeComponent();

            // CustomPanel holds the three check boxes, so making it visible shows them on the
            // dialog.
            CustomPanel.Visible = true;
        }

        protected override void LoadCustomData(object customData)
        {
            string str = customData as string;
            // Null or non-string data leaves the boxes at their designer defaults: startup and
            // repeat checked, logout unchecked.
            if (str != null)
            {
                try
                {
                    var d = JsonConvert.DeserializeObject<SEPAdditionalData>(str);

                    ceApplyStartup.Checked = d.IsStartup;
                    ceApplyRepeat.Checked = d.IsRepeat;
                    ceApplyLogout.Checked = d.IsLogout;
                }
                catch
                {
                    // Any exception inside the try, such as malformed JSON, is replaced by this
                    // generic one and the original exception is dropped.
                    throw new Exception("This was an error loading SEP data for this rule");
                }
            }
        }

        protected override object SaveCustomData()
        {
            return JsonConvert.SerializeObject(new SEPAdditionalData()
            {
                IsStartup = ceApplyStartup.Checked,
                IsRepeat = ceApplyRepeat.Checked,
                IsLogout = ceApplyLogout.Checked
            });
        }

        protected override bool ValidateCustomData()
        {
            // Returns false only when all three boxes are cleared.
            return ceApplyStartup.Checked || ceApplyRepeat.Checked || ceApplyLogout.Checked;
        }

        private void OnCustomDataChanged(object sender, EventArgs e)
        {
            NotifyCustomDataChanged();
        }

        private void ceApplyStartup_CheckedChanged(object sender, EventArgs e)
        {
            NotifyCustomDataChanged();
        }

        private void ceApplyRepeat_CheckedChanged(object sender, EventArgs e)
        {
            NotifyCustomDataChanged();
        }

        private void ceApplyLogout_CheckedChanged(object sender, EventArgs e)
        {
            NotifyCustomDataChanged();
        }
    }
}
