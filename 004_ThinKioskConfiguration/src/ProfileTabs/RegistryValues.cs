/*
 * Shows a profile's additional registry values as rows in a list view, each row holding its
 * RegistryValue in Tag and the path, type, data and enabled flag in four columns. LoadProfile
 * fills rows from ComputerSettings.RegistrySettings, and SaveProfile appends each row's Tag back
 * to it. Rows are also created or changed by the add/edit dialog, paste, and import, and every
 * path goes through PopulateListViewItemFromRegistryItem so the Tag and the columns stay in step.
 * Copy/paste, removal and drag reordering are wired through helper objects bound to the context
 * menu and list.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.Products;
using Newtonsoft.Json;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class RegistryValues : ProfileTabControl
    {
        private readonly ClipboardMenuHelper menuHelper;
        private readonly RemoveActionHelper removeHelper;
        private readonly ListViewDragHelper dragHelper;
        private readonly ProductType currentProduct;

        public RegistryValues(ProductType product)
        {
            // Used only to expand the product name into the confirmation box title.
            currentProduct = product; 
           
            // Must run before the helpers are built, because they receive cmRegistryValues,
            // lvRegistryValues and tsmRegRemove, which are null until then.
            InitializeComponent();

            this.menuHelper = new ClipboardMenuHelper(this.cmRegistryValues, this.lvRegistryValues)
            {
                AddHandler = new ClipboardHandler<RegistryValue>
                {
                    QueryCopyHandler = () => lvRegistryValues.SelectedItems.Count > 0,
                    CopyDataHandler = () => (RegistryValue)lvRegistryValues.SelectedItems[0]?.Tag,
                    PasteDataHandler = (RegistryValue registryValue) =>
                    {
                        // A pasted value always becomes a new row at the end; it never replaces
                        // the selected row.
                        var newItem = new ListViewItem();
                        PopulateListViewItemFromRegistryItem(newItem, registryValue);

                        lvRegistryValues.Items.Add(newItem);
                    }
                }
            };

            // Removes only SelectedItems[0]; the designer sets MultiSelect to false, so at most
            // one row can be selected.
            this.removeHelper = new RemoveActionHelper(this.tsmRegRemove, this.lvRegistryValues)
            {
                QueryRemoveHandler = () => lvRegistryValues.SelectedItems.Count > 0,
                RemoveActionHandler = () =>
                {
                    if (DevExpress.XtraEditors.XtraMessageBox.Show("Are you sure you want to remove the selected value?", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        lvRegistryValues.Items.Remove(lvRegistryValues.SelectedItems[0]);
                    }
                }
            };

            this.dragHelper = new ListViewDragHelper(this.lvRegistryValues);
        }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Clearing first makes loading another profile replace the rows rather than add to
            // them.
            this.lvRegistryValues.Items.Clear();

            foreach (RegistryValue registryValue in tkProfile.ComputerSettings.RegistrySettings)
            {
                var lvItem = new ListViewItem();
                PopulateListViewItemFromRegistryItem(lvItem, registryValue);

                lvRegistryValues.Items.Add(lvItem);
            }
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            foreach (ListViewItem item in lvRegistryValues.Items)
            {
                // The collection is not cleared here, so any entries tkProfile already holds stay
                // in front of the appended ones.
                tkProfile.ComputerSettings.RegistrySettings.Add((RegistryValue)item.Tag);
            }
        }

        public override IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            // Category comes from the designer ("Additional Registry Values"); the fallback keeps
            // the label non-null.
            yield return (typeof(RegistryValue), Category ?? "");
        }

        public override IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            if (type == typeof(RegistryValue))
            {
                foreach (ListViewItem item in this.lvRegistryValues.Items)
                {
                    // Pairs each value with its displayed path, for example
                    // "HKEY_LOCAL_MACHINE\Software\App\Mode".
                    yield return (item.Tag, item.Text);
                }
            }
        }

        public override bool TryImportItem(object item, out string text)
        {
            // The out parameter must be assigned on every path, including the false return.
            text = string.Empty;

            if (item is RegistryValue registryValueItem)
            {
                var newItem = new ListViewItem();
                PopulateListViewItemFromRegistryItem(newItem, registryValueItem);

                this.lvRegistryValues.Items.Add(newItem);

                text = newItem.Text;
                return true;
            }

            return false;
        }

        private void PopulateListViewItemFromRegistryItem(ListViewItem item, RegistryValue registryValue)
        {
            // Any hive other than HKCU is labelled HKEY_LOCAL_MACHINE.
            var itemName = registryValue.Hive == RegistryValueHive.HKCU ? "HKEY_CURRENT_USER" : "HKEY_LOCAL_MACHINE";

            // A separator is added only when the part lacks a leading backslash. For example, HKLM
            // with Key "Software\App" and ValueName "Mode" gives
            // "HKEY_LOCAL_MACHINE\Software\App\Mode", and a Key of "\Software\App" gives the same
            // result.
            if (!registryValue.Key.StartsWith("\\"))
            {
                itemName += "\\";
            }

            itemName += registryValue.Key;

            if (!registryValue.ValueName.StartsWith("\\"))
            {
                itemName += "\\";
            }
            itemName += registryValue.ValueName;

            var type = registryValue.ValueType.ToString();
            string dataString = string.Empty;
            string enabled = registryValue.Enabled ? "Yes" : "No";

            // Multi-string and binary data is stored by FrmAddRegistryValue as a JSON string array
            // and only its first element is shown; binary data is lower-cased for display only,
            // while the Tag keeps the original. Other types show ValueData as is. An empty array
            // throws on [0].
            if (registryValue.ValueType == RegistryValueType.REG_MULTI_SZ) 
                dataString = JsonConvert.DeserializeObject<string[]>(registryValue.ValueData)[0];
            else if(registryValue.ValueType == RegistryValueType.REG_BINARY)
                dataString = JsonConvert.DeserializeObject<string[]>(registryValue.ValueData)[0].ToLower();
            else
                dataString = registryValue.ValueData;

            item.Text = itemName;

            // Sub-item 0 is the row Text, so indices 1 to 3 match the Type, Data and Enabled
            // columns. Edited rows already have them and are overwritten. New rows get them
            // appended, which works only because they are added in the order 1, 2, 3.
            if (item.SubItems.Count > 1)
            {
                item.SubItems[1].Text = type;
            }
            else
            {
                item.SubItems.Add(type);
            }

            if (item.SubItems.Count > 2)
            {
                item.SubItems[2].Text = dataString;
            }
            else
            {
                item.SubItems.Add(dataString);
            }

            if (item.SubItems.Count > 3)
            {
                item.SubItems[3].Text = enabled;
            }
            else
            {
                item.SubItems.Add(enabled);
            }

            // Replacing Tag on edit is what lets SaveProfile and export see the new value.
            item.Tag = registryValue;
        }

        private void lvRegistryValues_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Reuses the Edit menu path; the handler ignores both arguments, so passing null is
            // harmless.
            tsmRegEdit_Click(null, null);
        }

        private void tsmRegAdd_Click(object sender, EventArgs e)
        {
            // Passing null opens the dialog for a new value; its RegistryValue is read only after
            // OK.
            FrmAddRegistryValue frmAddRegistryValue = new FrmAddRegistryValue(null);
            if (frmAddRegistryValue.ShowDialog() == DialogResult.OK)
            {
                var newItem = new ListViewItem();
                PopulateListViewItemFromRegistryItem(newItem, frmAddRegistryValue.RegistryValue);

                lvRegistryValues.Items.Add(newItem);
            }
        }

        private void tsmRegEdit_Click(object sender, EventArgs e)
        {
            // Keeps SelectedItems[0] from throwing when a double-click lands on empty space.
            if (lvRegistryValues.SelectedItems.Count == 0) { return; }

            ListViewItem item = lvRegistryValues.SelectedItems[0];

            if (item != null)
            {
                var frmAddRegistryValue = new FrmAddRegistryValue((RegistryValue)item.Tag);
                if (frmAddRegistryValue.ShowDialog() == DialogResult.OK)
                {
                    // Updates the existing row in place, so its position in the list is kept.
                    PopulateListViewItemFromRegistryItem(item, frmAddRegistryValue.RegistryValue);
                }
            }
        }

        private void cmRegistryValues_Opening(object sender, CancelEventArgs e)
        {
            // Only Edit is toggled here; Add is left enabled whether or not a row is selected.
            tsmRegEdit.Enabled = lvRegistryValues.SelectedItems.Count > 0;
        }
    }
}
