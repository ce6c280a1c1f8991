/*
 * Edits a profile's list of local applications inside a profile tab. LoadProfile fills lvApps with
 * one row per LocalApplication, the add and edit menu items open dialogs whose result appends or
 * rewrites a row, and SaveProfile writes the rows back in their display order. Each row keeps its
 * LocalApplication in Tag, and every path that adds or changes a row goes through
 * PopulateListViewItemFromApplication. Paste and import rename the incoming item so its name does
 * not clash, ignoring case, with an existing row. The context menu's Opening handler enables the
 * add items only when nothing is selected, and edit and move only when a row is selected.
 */
namespace ThinKiosk.Configuration.ProfileTabs
{
    using System.Collections.Generic;
    using ThinKiosk.Configuration.Dialogs;
    using ThinKiosk.Configuration.Profile;

    using PrileRex.Core.Products;

    /// <summary>
    ///     Provides the <see cref="LocalApplications"/> profile editor for editing local applications.
    /// </summary>
    /// <seealso cref="ThinKiosk.Configuration.Controls.ProfileTabControl" />
    internal class LocalApplications : Controls.ProfileTabControl
    {
        #region Fields

        /// <summary>The menu helper for this control.</summary>
        private readonly Controls.ClipboardMenuHelper menuHelper;

        /// <summary>The remove helper for this control.</summary>
        private readonly Controls.RemoveActionHelper removeHelper;

        /// <summary>The drag helper for this control.</summary>
        private readonly Controls.ListViewDragHelper dragHelper;

        /// <summary>The current product.</summary>
        private ProductType currentProduct;
        #endregion Fields

        #region Constructors

        /// <summary>Initializes a new instance of the <see cref="LocalApplications"/> class.</summary>
        public LocalApplications(ProductType product) : base()
        {
            // Kept for the dialogs opened later and for expanding the product name in the remove
            // confirmation title.
            this.currentProduct = product;
            this.InitializeComponent();

            // The clipboard helper is bound to the context menu and the list. QueryCopyHandler
            // gates copying on a selection, which is why CopyDataHandler can index
            // SelectedItems[0].
            this.menuHelper = new Controls.ClipboardMenuHelper(this.cmsApps, this.lvApps)
            {
                AddHandler = new Controls.ClipboardHandler<Profile.LocalApplication>
                {
                    QueryCopyHandler = () => this.lvApps.SelectedItems.Count > 0,
                    CopyDataHandler = () => (Profile.LocalApplication)this.lvApps.SelectedItems[0]?.Tag,
                    PasteDataHandler = localApplication =>
                    {
                        // The copy gets its own Id: the shell names connection files by it.
                        localApplication.Id = System.Guid.NewGuid();
                        // Change name so there are no duplicates (at app level)
                        localApplication.Name = Configuration.Controls.ClipboardMenuHelper.FindNextName(
                            localApplication.Name,
                            this.lvApps.Items,
                            index => $" (Copy {index})",
                            (item, name) => item.Text.Equals(name, System.StringComparison.OrdinalIgnoreCase));
                        
                        // The pasted item gets a new row built the same way as a loaded one, so
                        // its Tag and columns match the other rows.
                        var pastedItem = new System.Windows.Forms.ListViewItem();

                        this.PopulateListViewItemFromApplication(pastedItem, localApplication);
                        this.lvApps.Items.Add(pastedItem);
                    }
                }
            };

            // lvApps has MultiSelect off, so SelectedItems[0] is the only selected row and is the
            // one removed.
            this.removeHelper = new Controls.RemoveActionHelper(this.tsmAppRemove, this.lvApps)
            {
                QueryRemoveHandler = () => this.lvApps.SelectedItems.Count > 0,
                RemoveActionHandler = () =>
                {
                    // Nothing is removed unless the user answers Yes. The caption expands the
                    // %PRODUCT_NAME% macro against currentProduct.
                    if (DevExpress.XtraEditors.XtraMessageBox.Show(
                        "Are you sure you want to remove the selected Local Application?",
                        Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", this.currentProduct),
                        System.Windows.Forms.MessageBoxButtons.YesNo,
                        System.Windows.Forms.MessageBoxIcon.Question) == System.Windows.Forms.DialogResult.Yes)
                    {
                        this.lvApps.Items.Remove(this.lvApps.SelectedItems[0]);
                    }
                }
            };
            // Attaches the drag helper to lvApps. The helper's own code decides what dragging
            // does.
            this.dragHelper = new Controls.ListViewDragHelper(this.lvApps);
        }
        #endregion Constructors

        #region Public Methods

        /// <summary>Loads the profile.</summary>
        /// <param name="tkProfile">The TKProfile.</param>
        public override void LoadProfile(Profile.TKProfile tkProfile)
        {
            // Clearing first means loading a second profile replaces the rows instead of adding to
            // them.
            this.lvApps.Items.Clear();

            // Rows are added in the profile's order, and SaveProfile writes them back in that
            // order.
            foreach (var localApp in tkProfile.Applications.LocalApplications)
            {
                var item = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(item, localApp);

                this.lvApps.Items.Add(item);
            }
        }

        /// <summary>Saves the profile.</summary>
        /// <param name="tkProfile">The TKProfile.</param>
        public override void SaveProfile(Profile.TKProfile tkProfile)
        {
            // Rows are appended in their current display order, so moves change the saved order.
            // Nothing already in the target collection is cleared here.
            foreach (System.Windows.Forms.ListViewItem item in this.lvApps.Items)
            {
                tkProfile.Applications.LocalApplications.Add((Profile.LocalApplication)item.Tag);
            }
        }

        /// <summary>Gets the item types that can be exported from this tab.</summary>
        public override IEnumerable<(System.Type, string)> GetExportableItemTypes()
        {
            // Offers one exportable type, labelled with Category, which InitializeComponent sets
            // to "Local Applications". A null Category becomes an empty string.
            return new[] { (typeof(Profile.LocalApplication), this.Category ?? string.Empty) };
        }

        /// <summary>Gets the exportable items of the specified type.</summary>
        /// <param name="type">The item type.</param>
        public override IEnumerable<(object, string)> GetExportableItems(System.Type type)
        {
            // Any other type yields an empty sequence. This is an iterator, so the rows are read
            // when the caller enumerates it, not when the method is called.
            if (type == typeof(Profile.LocalApplication))
            {
                foreach (System.Windows.Forms.ListViewItem item in this.lvApps.Items)
                {
                    // Pairs each row's LocalApplication with the name shown in its first column.
                    yield return (item.Tag, item.Text);
                }
            }
        }

        /// <summary>Tries to import the specified item.</summary>
        /// <param name="item">The item to import.</param>
        /// <param name="text">The name given to the imported item.</param>
        public override bool TryImportItem(object item, out string text)
        {
            // The out value must be set on every path. It stays empty when the item is not
            // accepted.
            text = string.Empty;

            // Only LocalApplication instances are imported. Anything else returns false and leaves
            // the list unchanged. Unlike paste, this path keeps the item's existing Id.
            if (item is Profile.LocalApplication localApplication)
            {
                // Change name so there are no duplicates (at app level)
                text = Configuration.Controls.ClipboardMenuHelper.FindNextName(
                    localApplication.Name,
                    this.lvApps.Items,
                    index => $" (Copy {index})",
                    (listItem, name) => listItem.Text.Equals(name, System.StringComparison.OrdinalIgnoreCase));

                // The name is set before the row is built, so the first column and the stored
                // object show the same deduplicated name that is returned through text.
                localApplication.Name = text;

                var newItem = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(newItem, localApplication);
                this.lvApps.Items.Add(newItem);

                return true;
            }

            return false;
        }
        #endregion Public Methods

        #region Methods

        /// <summary>Populates a list view item from the specified application.</summary>
        private void PopulateListViewItemFromApplication(System.Windows.Forms.ListViewItem item, Profile.LocalApplication localApplication)
        {
            // Type, Hide and AutoLaunch are shown as their ToString text in the second, third and
            // fourth columns.
            var appType = $"{localApplication.Type}";
            var appVis = $"{localApplication.Hide}";
            var appAutoLaunch = $"{localApplication.AutoLaunch}";

            item.Text = localApplication.Name;

            // A new ListViewItem already holds one subitem, the item's own text at index 0. For a
            // new row (Count 1), each branch adds a subitem, giving indices 1, 2 and 3 and a Count
            // of 4. For a row being edited (Count 4), the same branches overwrite those indices,
            // so repeated edits never add extra columns.
            if (item.SubItems.Count > 1)
            {
                item.SubItems[1].Text = appType;
            }
            else
            {
                item.SubItems.Add(appType);
            }

            if (item.SubItems.Count > 2)
            {
                item.SubItems[2].Text = appVis;
            }
            else
            {
                item.SubItems.Add(appVis);
            }

            if (item.SubItems.Count > 3)
            {
                item.SubItems[3].Text = appAutoLaunch;
            }
            else
            {
                item.SubItems.Add(appAutoLaunch);
            }

            // Tag is what SaveProfile, export, copy and edit read back, so it must always hold the
            // row's current LocalApplication.
            item.Tag = localApplication;
        }
        #endregion Methods

        #region Event Handlers

#pragma warning disable IDE1006 // Naming Styles
        /// <summary>Handles the Opening event of the cmsApps control.</summary>
        private void cmsApps_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // A selected row disables the add submenu and the drive mapping and enables edit and
            // move. With no selection the reverse applies. The Remove item is not changed here.
            if (this.lvApps.SelectedItems.Count > 0)
            {
                this.tsmAppRootAdd.Enabled = false;

                this.tsmAppAddIca.Enabled = false;
                this.tsmAppAddRDS.Enabled = false;
                this.tsmAppAddView.Enabled = false;
                this.tsmAppAddTool.Enabled = false;
                this.tsmMapDrive.Enabled = false;

                this.tsmAppEdit.Enabled = true;
                this.tsmAppMoveDown.Enabled = true;
                this.tsmAppMoveUp.Enabled = true;

                // The first row cannot move up. This guard is what keeps tsmAppMoveUp_Click from
                // inserting at index -1.
                if (this.lvApps.SelectedItems[0].Index == 0)
                {
                    this.tsmAppMoveUp.Enabled = false;
                }

                // The last row cannot move down. For example, with three rows and index 2
                // selected, only Move Up stays enabled. A single row disables both.
                if (this.lvApps.SelectedItems[0].Index == this.lvApps.Items.Count - 1)
                {
                    this.tsmAppMoveDown.Enabled = false;
                }
            }
            else
            {
                this.tsmAppRootAdd.Enabled = true;

                this.tsmAppAddIca.Enabled = true;
                this.tsmAppAddRDS.Enabled = true;
                this.tsmAppAddView.Enabled = true;
                this.tsmAppAddTool.Enabled = true;
                this.tsmMapDrive.Enabled = true;

                this.tsmAppEdit.Enabled = false;
                this.tsmAppMoveDown.Enabled = false;
                this.tsmAppMoveUp.Enabled = false;
            }
        }

        /// <summary>Handles the Click event of the tsmAppAddIca control.</summary>
        private void tsmAppAddIca_Click(object sender, System.EventArgs e)
        {
            // Passing null opens the dialog for a new connection. A row is added only when the
            // dialog returns OK, and it uses the dialog's LocalApplication.
            var frm = new FrmAddRemoteApp(LocalApplicationType.Ica, null);

            if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                var item = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                this.lvApps.Items.Add(item);
            }
        }

        /// <summary>Handles the Click event of the tsmAppAddRDS control.</summary>
        private void tsmAppAddRDS_Click(object sender, System.EventArgs e)
        {
            var frm = new FrmAddRemoteApp(LocalApplicationType.Rds, null);

            if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                var item = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                this.lvApps.Items.Add(item);
            }
        }

        /// <summary>Handles the Click event of the tsmAppAddView control.</summary>
        private void tsmAppAddView_Click(object sender, System.EventArgs e)
        {
            var frm = new FrmAddRemoteApp(LocalApplicationType.View, null);

            if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                var item = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                this.lvApps.Items.Add(item);
            }
        }

        /// <summary>Handles the Click event of the tsmAppAddTool control.</summary>
        private void tsmAppAddTool_Click(object sender, System.EventArgs e)
        {
            // The local app dialog takes the application first and the product second, the reverse
            // of the remote dialog's order. Null means a new entry.
            var frm = new FrmAddLocalApp(null, currentProduct);

            if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                var item = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                this.lvApps.Items.Add(item);
            }
        }

        /// <summary>Handles the MouseDoubleClick event of the lvApps control.</summary>
        private void lvApps_MouseDoubleClick(object sender, System.Windows.Forms.MouseEventArgs e)
        {
            // Double-click reuses the edit handler. The null sender and args are harmless because
            // that handler does not read them.
            this.tsmAppEdit_Click(null, null);
        }

        /// <summary>Handles the Click event of the tsmAppEdit control.</summary>
        private void tsmAppEdit_Click(object sender, System.EventArgs e)
        {
            // A double-click with nothing selected reaches here and simply returns.
            if (this.lvApps.SelectedItems.Count == 0)
            {
                return;
            }

            var item = this.lvApps.SelectedItems[0];

            if (item != null)
            {
                var localApp = (Profile.LocalApplication)item.Tag;

                // The editor depends on Type: Local opens the local app dialog, Drive opens the
                // drive dialog, and every other type opens the remote dialog with that type.
                if (localApp.Type == LocalApplicationType.Local)
                {
                    var frm = new FrmAddLocalApp(localApp, currentProduct);

                    if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        // The same row is repopulated in place, keeping its position. Its Tag
                        // becomes the LocalApplication that the dialog returns.
                        this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                    }
                }
                else if (localApp.Type == LocalApplicationType.Drive)
                {
                    var frm = new FrmMapNetworkDrive(localApp, currentProduct);

                    if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                    }
                }
                else
                {
                    var frm = new FrmAddRemoteApp(localApp.Type, localApp);

                    if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
                    {
                        this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                    }
                }
            }
        }

        /// <summary>Handles the Click event of the tsmAppMoveUp control.</summary>
        private void tsmAppMoveUp_Click(object sender, System.EventArgs e)
        {
            // Nothing is moved without a selection. Moving up also relies on cmsApps_Opening
            // having disabled this item for the first row.
            if (this.lvApps.SelectedItems.Count == 0)
            {
                return;
            }

            var item = this.lvApps.SelectedItems[0];

            int i = this.lvApps.SelectedIndices[0];

            // The item must be removed before it is reinserted, because a ListView throws when an
            // item that is already in it is inserted again. For example, at index 2 the row is
            // removed and then inserted at 1.
            this.lvApps.Items.RemoveAt(i);
            this.lvApps.Items.Insert(i - 1, item);
        }

        /// <summary>Handles the Click event of the tsmAppMoveDown control.</summary>
        private void tsmAppMoveDown_Click(object sender, System.EventArgs e)
        {
            if (this.lvApps.SelectedItems.Count == 0)
            {
                return;
            }

            var item = this.lvApps.SelectedItems[0];

            // With three rows and index 1 selected, removal leaves two rows, and inserting at 2
            // puts the row last. The Opening handler keeps this from running on the last row.
            int i = this.lvApps.SelectedIndices[0];

            this.lvApps.Items.RemoveAt(i);
            this.lvApps.Items.Insert(i + 1, item);
        }

        /// <summary>Handles the Click event of the tsmMapDrive control.</summary>
        private void tsmMapDrive_Click(object sender, System.EventArgs e)
        {
            // Null opens the drive dialog for a new mapping. The result is stored as a
            // LocalApplication row like any other entry.
            var frm = new FrmMapNetworkDrive(null, currentProduct);

            if (frm.ShowDialog() == System.Windows.Forms.DialogResult.OK)
            {
                var item = new System.Windows.Forms.ListViewItem();

                this.PopulateListViewItemFromApplication(item, frm.LocalApplication);
                this.lvApps.Items.Add(item);
            }
        }

#pragma warning restore IDE1006 // Naming Styles
        
        #endregion Event Handlers

        #region Windows Form Designer generated code

        /// <summary>Releases unmanaged and - optionally - managed resources.</summary>
        /// <param name="disposing">
        ///     <c>true</c> to release both managed and unmanaged resources; <c>false</c> to release
        ///     only unmanaged resources.
        /// </param>
        protected override void Dispose(bool disposing)
        {
            // components owns cmsApps, which was created with that container, so disposing it also
            // releases the context menu.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>Required method for Designer support - do not modify the contents of this method with the
        /// code editor.</summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(LocalApplications));
            GroupControl9 = new DevExpress.XtraEditors.GroupControl();
            cmsApps = new System.Windows.Forms.ContextMenuStrip(components);
            tsmAppRootAdd = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppAddIca = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppAddRDS = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppAddView = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppAddTool = new System.Windows.Forms.ToolStripMenuItem();
            tsmMapDrive = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppEdit = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppRemove = new System.Windows.Forms.ToolStripMenuItem();
            ToolStripSeparator2 = new System.Windows.Forms.ToolStripSeparator();
            tsmAppMoveUp = new System.Windows.Forms.ToolStripMenuItem();
            tsmAppMoveDown = new System.Windows.Forms.ToolStripMenuItem();
            LabelControl42 = new DevExpress.XtraEditors.LabelControl();
            lvApps = new System.Windows.Forms.ListView();
            chAppName = new System.Windows.Forms.ColumnHeader();
            chAppType = new System.Windows.Forms.ColumnHeader();
            chAppVis = new System.Windows.Forms.ColumnHeader();
            chAutoLaunch = new System.Windows.Forms.ColumnHeader();
            chGuid = new System.Windows.Forms.ColumnHeader();
            pcMessageArea = new DevExpress.XtraEditors.PanelControl();
            ((System.ComponentModel.ISupportInitialize)GroupControl9).BeginInit();
            GroupControl9.SuspendLayout();
            cmsApps.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)pcMessageArea).BeginInit();
            pcMessageArea.SuspendLayout();
            SuspendLayout();
            // 
            // GroupControl9
            // 
            GroupControl9.ContextMenuStrip = cmsApps;
            GroupControl9.Controls.Add(lvApps);
            GroupControl9.Controls.Add(pcMessageArea);
            GroupControl9.Dock = System.Windows.Forms.DockStyle.Fill;
            GroupControl9.Location = new System.Drawing.Point(0, 0);
            GroupControl9.Name = "GroupControl9";
            GroupControl9.Size = new System.Drawing.Size(892, 815);
            GroupControl9.TabIndex = 0;
            GroupControl9.Text = "Application List:";
            // 
            // cmsApps
            // 
            cmsApps.ImageScalingSize = new System.Drawing.Size(20, 20);
            cmsApps.Items.AddRange(new System.Windows.Forms.ToolStripItem[] { tsmAppRootAdd, tsmAppEdit, tsmAppRemove, ToolStripSeparator2, tsmAppMoveUp, tsmAppMoveDown });
            cmsApps.Name = "cmsApps";
            cmsApps.Size = new System.Drawing.Size(139, 120);
            cmsApps.Opening += cmsApps_Opening;
            // 
            // tsmAppRootAdd
            // 
            tsmAppRootAdd.DropDownItems.AddRange(new System.Windows.Forms.ToolStripItem[] { tsmAppAddIca, tsmAppAddRDS, tsmAppAddView, tsmAppAddTool, tsmMapDrive });
            tsmAppRootAdd.Name = "tsmAppRootAdd";
            tsmAppRootAdd.Size = new System.Drawing.Size(138, 22);
            tsmAppRootAdd.Text = "Add";
            // 
            // tsmAppAddIca
            // 
            tsmAppAddIca.Name = "tsmAppAddIca";
            tsmAppAddIca.Size = new System.Drawing.Size(252, 22);
            tsmAppAddIca.Text = "Add Citrix Connection";
            tsmAppAddIca.Click += tsmAppAddIca_Click;
            // 
            // tsmAppAddRDS
            // 
            tsmAppAddRDS.Name = "tsmAppAddRDS";
            tsmAppAddRDS.Size = new System.Drawing.Size(252, 22);
            tsmAppAddRDS.Text = "Add Microsoft RDS connection";
            tsmAppAddRDS.Click += tsmAppAddRDS_Click;
            // 
            // tsmAppAddView
            // 
            tsmAppAddView.Name = "tsmAppAddView";
            tsmAppAddView.Size = new System.Drawing.Size(252, 22);
            tsmAppAddView.Text = "Add VMware Horizon Connection";
            tsmAppAddView.Click += tsmAppAddView_Click;
            // 
            // tsmAppAddTool
            // 
            tsmAppAddTool.Name = "tsmAppAddTool";
            tsmAppAddTool.Size = new System.Drawing.Size(252, 22);
            tsmAppAddTool.Text = "Add Custom Application";
            tsmAppAddTool.Click += tsmAppAddTool_Click;
            // 
            // tsmMapDrive
            // 
            tsmMapDrive.Name = "tsmMapDrive";
            tsmMapDrive.Size = new System.Drawing.Size(252, 22);
            tsmMapDrive.Text = "Map Network Drive";
            tsmMapDrive.Click += tsmMapDrive_Click;
            // 
            // tsmAppEdit
            // 
            tsmAppEdit.Name = "tsmAppEdit";
            tsmAppEdit.Size = new System.Drawing.Size(138, 22);
            tsmAppEdit.Text = "Edit";
            tsmAppEdit.Click += tsmAppEdit_Click;
            // 
            // tsmAppRemove
            // 
            tsmAppRemove.Name = "tsmAppRemove";
            tsmAppRemove.Size = new System.Drawing.Size(138, 22);
            tsmAppRemove.Text = "Remove";
            // 
            // ToolStripSeparator2
            // 
            ToolStripSeparator2.Name = "ToolStripSeparator2";
            ToolStripSeparator2.Size = new System.Drawing.Size(135, 6);
            // 
            // tsmAppMoveUp
            // 
            tsmAppMoveUp.Name = "tsmAppMoveUp";
            tsmAppMoveUp.Size = new System.Drawing.Size(138, 22);
            tsmAppMoveUp.Text = "Move Up";
            tsmAppMoveUp.Click += tsmAppMoveUp_Click;
            // 
            // tsmAppMoveDown
            // 
            tsmAppMoveDown.Name = "tsmAppMoveDown";
            tsmAppMoveDown.Size = new System.Drawing.Size(138, 22);
            tsmAppMoveDown.Text = "Move Down";
            tsmAppMoveDown.Click += tsmAppMoveDown_Click;
            // 
            // LabelControl42
            // 
            LabelControl42.Anchor = System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left | System.Windows.Forms.AnchorStyles.Right;
            LabelControl42.Appearance.Options.UseTextOptions = true;
            LabelControl42.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
            LabelControl42.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical;
            LabelControl42.Location = new System.Drawing.Point(22, 22);
            LabelControl42.Name = "LabelControl42";
            LabelControl42.Size = new System.Drawing.Size(536, 107);
            LabelControl42.TabIndex = 1;
            LabelControl42.Text = resources.GetString("LabelControl42.Text");
            // 
            // lvApps
            // 
            lvApps.Columns.AddRange(new System.Windows.Forms.ColumnHeader[] { chAppName, chAppType, chAppVis, chAutoLaunch, chGuid });
            lvApps.Dock = System.Windows.Forms.DockStyle.Fill;
            lvApps.FullRowSelect = true;
            lvApps.GridLines = true;
            lvApps.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable;
            lvApps.HideSelection = false;
            lvApps.Location = new System.Drawing.Point(2, 23);
            lvApps.MultiSelect = false;
            lvApps.Name = "lvApps";
            lvApps.Size = new System.Drawing.Size(888, 640);
            lvApps.TabIndex = 0;
            lvApps.UseCompatibleStateImageBehavior = false;
            lvApps.View = System.Windows.Forms.View.Details;
            lvApps.MouseDoubleClick += lvApps_MouseDoubleClick;
            // 
            // chAppName
            // 
            chAppName.Text = "Application Name:";
            chAppName.Width = 219;
            // 
            // chAppType
            // 
            chAppType.Text = "Application type:";
            chAppType.Width = 219;
            // 
            // chAppVis
            // 
            chAppVis.Text = "Is Hidden";
            chAppVis.Width = 62;
            // 
            // chAutoLaunch
            // 
            chAutoLaunch.Text = "AutoLaunch";
            chAutoLaunch.Width = 72;
            // 
            // chGuid
            // 
            chGuid.Width = 0;
            // 
            // pcMessageArea
            // 
            pcMessageArea.Controls.Add(LabelControl42);
            pcMessageArea.Dock = System.Windows.Forms.DockStyle.Bottom;
            pcMessageArea.Location = new System.Drawing.Point(2, 663);
            pcMessageArea.Name = "pcMessageArea";
            pcMessageArea.Size = new System.Drawing.Size(888, 150);
            pcMessageArea.TabIndex = 2;
            // 
            // LocalApplications
            // 
            AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            Category = "Local Applications";
            Controls.Add(GroupControl9);
            Margin = new System.Windows.Forms.Padding(3, 4, 3, 4);
            Name = "LocalApplications";
            Size = new System.Drawing.Size(892, 815);
            ((System.ComponentModel.ISupportInitialize)GroupControl9).EndInit();
            GroupControl9.ResumeLayout(false);
            cmsApps.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)pcMessageArea).EndInit();
            pcMessageArea.ResumeLayout(false);
            ResumeLayout(false);
        }

        #endregion

        /// <summary>
        /// Container that the designer creates; Dispose releases it when disposing is true.
        /// </summary>
        private System.ComponentModel.IContainer components;
        private System.Windows.Forms.ColumnHeader chAppName;
        private System.Windows.Forms.ColumnHeader chAppType;
        private System.Windows.Forms.ColumnHeader chAppVis;
        private System.Windows.Forms.ColumnHeader chAutoLaunch;
        /// <summary>
        /// Fifth column, zero width. PopulateListViewItemFromApplication writes no subitem for it,
        /// so it shows no text.
        /// </summary>
        private System.Windows.Forms.ColumnHeader chGuid;
        private System.Windows.Forms.ToolStripMenuItem tsmAppRootAdd;
        private System.Windows.Forms.ToolStripMenuItem tsmAppAddIca;
        private System.Windows.Forms.ToolStripMenuItem tsmAppAddRDS;
        private System.Windows.Forms.ToolStripMenuItem tsmAppAddView;
        private System.Windows.Forms.ToolStripMenuItem tsmAppAddTool;
        private System.Windows.Forms.ToolStripMenuItem tsmAppEdit;
        private System.Windows.Forms.ToolStripMenuItem tsmAppRemove;
        private System.Windows.Forms.ToolStripSeparator ToolStripSeparator2;
        private System.Windows.Forms.ToolStripMenuItem tsmAppMoveUp;
        private System.Windows.Forms.ToolStripMenuItem tsmAppMoveDown;
        private DevExpress.XtraEditors.GroupControl GroupControl9;
        private DevExpress.XtraEditors.LabelControl LabelControl42;
        /// <summary>
        /// Single-select list. Every handler reads SelectedItems[0] or SelectedIndices[0] as the
        /// one selected row.
        /// </summary>
        private System.Windows.Forms.ListView lvApps;
        private System.Windows.Forms.ContextMenuStrip cmsApps;
        private System.Windows.Forms.ToolStripMenuItem tsmMapDrive;
        private DevExpress.XtraEditors.PanelControl pcMessageArea;
    }
}
