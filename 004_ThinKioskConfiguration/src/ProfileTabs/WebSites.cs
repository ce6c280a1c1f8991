/*
 * A profile-editor tab that lists the secure browser sites of a profile in a seven-column list
 * view, keeping each site object in its row's Tag. LoadProfile builds rows from the profile's
 * sites, and SaveProfile adds each row's Tag back to the profile in current row order, so moving
 * or dragging rows decides the saved order. Rows come from the add dialog, clipboard paste or
 * import, and all of these build the row through PopulateListViewItemFromSite. Editing reuses the
 * same method on the existing row. The context menu's Opening handler enables the edit and move
 * items according to the selection and its position.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class WebSites : ProfileTabControl
    {
        /// <summary>
        /// Helpers bound in the constructor to cmBrowser, tsmWebRemove and lvSites; they supply
        /// copy/paste, remove and drag behaviour for the list.
        /// </summary>
        private readonly ClipboardMenuHelper menuHelper;
        private readonly ListViewDragHelper dragHelper;
        private readonly RemoveActionHelper removeHelper;

        public WebSites(ProductType product)
        {
            Product = product;
            InitializeComponent();

            //Webs
            menuHelper = new ClipboardMenuHelper(cmBrowser, lvSites)
            {
                AddHandler = new ClipboardHandler<SecureBrowserSite>()
                {
                    QueryCopyHandler = () => lvSites.SelectedItems.Count > 0,
                    CopyDataHandler = () => (SecureBrowserSite)lvSites.SelectedItems[0]?.Tag,
                    PasteDataHandler = (site) =>
                    {
                        // A pasted site gets a new Guid so it is not the same site as its source.
                        // FindNextName receives a builder for the " (Copy n)" suffix and a
                        // case-insensitive comparison against each row's Text, used to pick a name
                        // that no row already has.
                        site.Guid = Guid.NewGuid();
                        site.Name = ClipboardMenuHelper.FindNextName(site.Name, lvSites.Items, (index) => $" (Copy {index})",
                            (item, name) => item.Text.Equals(name, StringComparison.OrdinalIgnoreCase));
                        var item = new ListViewItem();
                        PopulateListViewItemFromSite(item, site);
                        lvSites.Items.Add(item);
                    }
                }
            };

            //Remove
            removeHelper = new RemoveActionHelper(tsmWebRemove, lvSites)
            {
                QueryRemoveHandler = () => lvSites.SelectedItems.Count > 0,
                RemoveActionHandler = () =>
                {
                    // Expands the %PRODUCT_NAME% macro for the product passed in, so the dialog
                    // title names the product being edited.
                    var title = Macros.ExpandMacros($"%PRODUCT_NAME% Profile Editor", product);
                    if (XtraMessageBox.Show(
                            "Are you sure you want to remove the selected site?",
                            title, MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        // The designer sets MultiSelect to false, so at most one row is selected
                        // and only that row is removed.
                        lvSites.Items.Remove(lvSites.SelectedItems[0]);
                    }
                }
            };

            //DragDrop
            dragHelper = new ListViewDragHelper(lvSites);
        }

        public ProductType Product { get; }

        public override void LoadProfile(TKProfile tkProfile)
        {
            // Clearing first means loading a second profile replaces the rows instead of adding to
            // them.
            lvSites.Items.Clear();

            foreach (SecureBrowserSite site in tkProfile.SecureBrowser.Sites)
            {
                var item = new ListViewItem();
                PopulateListViewItemFromSite(item, site);
                lvSites.Items.Add(item);
            }
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            foreach (ListViewItem item in lvSites.Items)
            {
                // Each row's Tag is cast back to SecureBrowserSite, so every row must have been
                // built by PopulateListViewItemFromSite.
                tkProfile.SecureBrowser.Sites.Add((SecureBrowserSite)item.Tag);
            }
        }

        public override IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            return new[] { (typeof(SecureBrowserSite), "Secure Browser Web Sites") };
        }

        /// <summary>
        /// An iterator: for any type other than SecureBrowserSite it yields nothing.
        /// </summary>
        public override IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            if (type == typeof(SecureBrowserSite))
            {
                foreach (ListViewItem item in lvSites.Items)
                {
                    yield return (item.Tag, item.Text);
                }
            }
        }

        public override bool TryImportItem(object item, out string text)
        {
            // On a rejected item the out text stays empty and the method returns false.
            text = string.Empty;
            if (item is SecureBrowserSite site)
            {
                // Imported sites get the same new Guid and " (Copy n)" renaming as pasted ones.
                site.Guid = Guid.NewGuid();
                site.Name = ClipboardMenuHelper.FindNextName(site.Name, lvSites.Items, (index) => $" (Copy {index})",
                    (listItem, name) => listItem.Text.Equals(name, StringComparison.OrdinalIgnoreCase));
                text = site.Name;
                var listViewItem = new ListViewItem();
                PopulateListViewItemFromSite(listViewItem, site);
                lvSites.Items.Add(listViewItem);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Fills the row's text and sub-items 1 to 6 in column order. Each branch either overwrites
        /// an existing sub-item or appends one. A new ListViewItem starts with one sub-item (its
        /// own text), so every check fails and six are appended. A row being edited already has
        /// seven, so all are overwritten in place.
        /// </summary>
        private void PopulateListViewItemFromSite(ListViewItem item, SecureBrowserSite site)
        {
            string url = site.Uri.ToString();
            string scroll = site.ScrollBars.ToString();
            string trusted = site.Trusted.ToString();
            // The engine description is shown only when the engine setting is enabled; otherwise
            // the column reads "(Default)".
            string browser = site.BrowserEngine.Enabled
                ? site.BrowserEngine.Data.GetDescription()
                : "(Default)";
            string shortcut = site.Shortcut.ToString();
            // OpenInDefaultBrowser takes precedence over OpenasPopup; when both are false the mode
            // is "Secure Browser".
            string openWith = site.OpenInDefaultBrowser
                ? "External Browser"
                : site.OpenasPopup
                    ? "Secure Pop-Up"
                    : "Secure Browser";

            item.Text = site.Name;

            if (item.SubItems.Count > 1)
                item.SubItems[1].Text = url;
            else
                item.SubItems.Add(url);

            if (item.SubItems.Count > 2)
                item.SubItems[2].Text = scroll;
            else
                item.SubItems.Add(scroll);

            if (item.SubItems.Count > 3)
                item.SubItems[3].Text = trusted;
            else
                item.SubItems.Add(trusted);

            if (item.SubItems.Count > 4)
                item.SubItems[4].Text = browser;
            else
                item.SubItems.Add(browser);

            if (item.SubItems.Count > 5)
                item.SubItems[5].Text = shortcut;
            else
                item.SubItems.Add(shortcut);

            if (item.SubItems.Count > 6)
                item.SubItems[6].Text = openWith;
            else
                item.SubItems.Add(openWith);

            // Save, export, copy and edit all read the site back from Tag.
            item.Tag = site;
        }

        private void lvSites_MouseDoubleClick(object sender, MouseEventArgs e)
        {
            // Double-clicking a row runs the Edit menu action; the handler ignores its sender and
            // event arguments, so nulls are passed.
            tsmWebEdit_Click(null, null);
        }

        private void tsmWebAdd_Click(object sender, EventArgs e)
        {
            var frm = new FrmAddSecureBrowserSite(Product, null);
            if (frm.ShowDialog() == DialogResult.OK)
            {
                var item = new ListViewItem();
                PopulateListViewItemFromSite(item, frm.SecureBrowserSite);
                lvSites.Items.Add(item);
            }
        }

        private void tsmWebEdit_Click(object sender, EventArgs e)
        {
            if (lvSites.SelectedItems.Count == 0)
            {
                return;
            }

            ListViewItem selectedItem = lvSites.SelectedItems[0];
            if (selectedItem == null)
            {
                return;
            }

            SecureBrowserSite site = (SecureBrowserSite)selectedItem.Tag;
            FrmAddSecureBrowserSite frm = new FrmAddSecureBrowserSite(Product, site);

            // Checked after the dialog is built from the existing site: if the shortcut option is
            // off, every shortcut-related option is disabled before the dialog is shown.
            if (frm.ceShortcut.Checked == false)
            {
                frm.ceOpenInDefaultBrowser.Enabled = false;
                frm.ceOpenInSecureBrowser.Enabled = false;
                frm.ceOpenAsPopup.Enabled = false;
                frm.ceAutoLaunch.Enabled = false;
                frm.ceHideApp.Enabled = false;
                frm.CeOnlyAdmins.Enabled = false;
                frm.ceShowOnRibbonBar.Enabled = false;
                frm.teCustomIcon.Enabled = false;
            }
            if (frm.ShowDialog() == DialogResult.OK)
            {
                // The row keeps its position but takes the site returned by the dialog, including
                // its Tag.
                PopulateListViewItemFromSite(selectedItem, frm.SecureBrowserSite);
            }
        }

        /// <summary>
        /// Expects the selected row not to be first; cmBrowser_Opening disables this item for row
        /// 0.
        /// </summary>
        private void tsmWebMoveUp_Click(object sender, EventArgs e)
        {
            if (lvSites.SelectedItems.Count == 0)
            {
                return;
            }

            ListViewItem selectedItem = lvSites.SelectedItems[0];
            int index = lvSites.SelectedIndices[0];

            // Removing and then inserting one slot earlier swaps the row with its predecessor. For
            // example, the row at index 3 ends up at index 2, and the old row 2 shifts to index 3.
            lvSites.Items.RemoveAt(index);
            lvSites.Items.Insert(index - 1, selectedItem);
        }

        private void tsmWebMoveDown_Click(object sender, EventArgs e)
        {
            if (lvSites.SelectedItems.Count == 0)
            {
                return;
            }

            ListViewItem selectedItem = lvSites.SelectedItems[0];
            int index = lvSites.SelectedIndices[0];

            // After RemoveAt the following row slides into this index, so inserting at index + 1
            // puts the moved row after it. For example, index 2 goes to index 3.
            lvSites.Items.RemoveAt(index);
            lvSites.Items.Insert(index + 1, selectedItem);
        }

        private void cmBrowser_Opening(object sender, CancelEventArgs e)
        {
            if (lvSites.SelectedItems.Count > 0)
            {
                tsmWebMoveUp.Enabled = true;
                tsmWebMoveDown.Enabled = true;
                tsmWebEdit.Enabled = true;

                // The first row cannot move up and the last row cannot move down; with a single
                // row both move items are disabled.
                if (lvSites.SelectedItems[0].Index == 0)
                {
                    tsmWebMoveUp.Enabled = false;
                }
                if (lvSites.SelectedItems[0].Index == lvSites.Items.Count - 1)
                {
                    tsmWebMoveDown.Enabled = false;
                }
            }
            else
            {
                tsmWebMoveUp.Enabled = false;
                tsmWebMoveDown.Enabled = false;
                tsmWebEdit.Enabled = false;
            }
        }
    }
}
