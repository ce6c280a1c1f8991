using System;
using System.Drawing;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.Products;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Properties;

namespace ThinKiosk.Configuration.Dialogs
{
    /// <summary>
    /// Adds or edits a URL filter rule: name, enabled, action, filter type and filter. OK gives Rule, a new rule.
    /// A rule needs a name and a filter, and a regular expression filter must parse.
    /// </summary>
    internal class frmAddUrlFilter : XtraForm
    {
        private readonly ProductType product;
        private readonly TextEdit teName = new TextEdit { Location = new Point(12, 30), Size = new Size(400, 20), Name = "teName" };
        private readonly CheckEdit ceEnabled = new CheckEdit { Location = new Point(12, 56), Size = new Size(200, 20), Name = "ceEnabled", Checked = true };
        private readonly ComboBoxEdit cbeAction = new ComboBoxEdit { Location = new Point(12, 100), Size = new Size(195, 20), Name = "cbeAction" };
        private readonly ComboBoxEdit cbeFilterType = new ComboBoxEdit { Location = new Point(217, 100), Size = new Size(195, 20), Name = "cbeFilterType" };
        private readonly TextEdit teFilter = new TextEdit { Location = new Point(12, 146), Size = new Size(400, 20), Name = "teFilter" };
        private readonly SimpleButton sbOK = new SimpleButton { Location = new Point(256, 180), Size = new Size(75, 23), Name = "sbOK" };
        private readonly SimpleButton sbCancel = new SimpleButton { Text = "Cancel", Location = new Point(337, 180), Size = new Size(75, 23), DialogResult = DialogResult.Cancel, Name = "sbCancel" };

        public frmAddUrlFilter(ProductType product) : this(product, null) { }

        public frmAddUrlFilter(ProductType product, UrlFilterRule rule)
        {
            this.product = product;
            Text = rule == null ? "Add Url Filter" : "Edit Url Filter";
            sbOK.Text = rule == null ? "Add" : "Update";
            ClientSize = new Size(424, 215);
            FormBorderStyle = FormBorderStyle.FixedSingle;
            MaximizeBox = false;
            MinimizeBox = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
            AcceptButton = sbOK;
            CancelButton = sbCancel;
            ceEnabled.Properties.Caption = "Enabled";
            cbeAction.Properties.TextEditStyle = cbeFilterType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
            cbeAction.LoadFromEnum<UrlFilterAction>(product);
            cbeFilterType.LoadFromEnum<UrlFilterType>(product);
            Controls.AddRange(new Control[]
            {
                new LabelControl { Text = "Name:", Location = new Point(12, 12) }, teName, ceEnabled,
                new LabelControl { Text = "Action:", Location = new Point(12, 82) }, cbeAction,
                new LabelControl { Text = "Filter Type:", Location = new Point(217, 82) }, cbeFilterType,
                new LabelControl { Text = "Filter:", Location = new Point(12, 128) }, teFilter,
                sbOK, sbCancel
            });
            if (rule != null)
            {
                teName.Text = rule.Name;
                ceEnabled.Checked = rule.Enabled;
                cbeAction.SetValue(rule.Action);
                cbeFilterType.SetValue(rule.FilterType);
                teFilter.Text = rule.Filter;
            }
            else
            {
                cbeAction.SetValue(UrlFilterAction.Block);
                cbeFilterType.SetValue(UrlFilterType.Domain);
            }
            sbOK.Click += sbOK_Click;
        }

        public UrlFilterRule Rule { get; private set; }

        private void sbOK_Click(object sender, EventArgs e)
        {
            var filterType = cbeFilterType.ToEnum<UrlFilterType>();
            string error = null;
            if (string.IsNullOrWhiteSpace(teName.Text)) error = "Please enter a name for the rule.";
            else if (string.IsNullOrWhiteSpace(teFilter.Text)) error = "Please enter a filter.";
            else if (filterType == UrlFilterType.RegularExpression)
            {
                try { new Regex(teFilter.Text); }
                catch (ArgumentException ex) { error = "The filter is not a valid regular expression: " + ex.Message; }
            }
            if (error != null)
            {
                XtraMessageBox.Show(error, Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", product), MessageBoxButtons.OK, MessageBoxIcon.Warning);
                return;
            }

            Rule = new UrlFilterRule
            {
                Name = teName.Text,
                Enabled = ceEnabled.Checked,
                Action = cbeAction.ToEnum<UrlFilterAction>(),
                FilterType = filterType,
                Filter = teFilter.Text
            };
            DialogResult = DialogResult.OK;
        }
    }
}
