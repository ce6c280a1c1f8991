/*
 * Edits the URL filtering part of a profile through four check boxes, a custom title and message
 * for blocked pages, and an ordered list of filter rules shown in a tree list. LoadProfile copies
 * the profile into the controls and adds one node per rule, and SaveProfile writes the controls
 * back. Each node keeps the rule object itself in cell 0 and display text in cells 1 to 5. Every
 * path that adds or changes a rule (add dialog, edit dialog, paste, import) must therefore fill
 * all six cells the same way. The title and message are kept in fields between load and save
 * because no control shows them.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Nodes;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using ThinKiosk.Configuration.Web;
using PrileRex.Core;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal class UrlFiltering : ProfileTabControl
    {
        /// <summary>
        /// Blocked-page title and message, loaded by LoadProfile, changed only by the edit and
        /// reset buttons, and written back by SaveProfile.
        /// </summary>
        private string messageTitle = string.Empty;
        private string messageBody = string.Empty;
        private readonly ClipboardMenuHelper menuHelper;
        private readonly RemoveActionHelper removeHelper;
        private readonly TreeListDragHelper dragHelper;
        private string clipboardBuffer = string.Empty;

        /// <summary>
        /// Passed to the rule dialogs and used to expand the product name in the removal prompt's
        /// caption.
        /// </summary>
        private ProductType currentProduct;
        private System.ComponentModel.IContainer components;

        public UrlFiltering(ProductType product)
        {
            currentProduct = product;

            InitializeComponent();

            // Copy is offered only when a node is selected, and it takes the rule object from cell
            // 0 of the first selected node.
            menuHelper = new ClipboardMenuHelper(cmsRules, tlRules)
            {
                AddHandler = new ClipboardHandler<UrlFilterRule>()
                {
                    QueryCopyHandler = () => tlRules.Selection.Count > 0,

                    CopyDataHandler = () => (UrlFilterRule)tlRules.Selection[0][0],

                    PasteDataHandler = (rule) =>
                    {
                        // The pasted rule is renamed when its name clashes, ignoring case, with an
                        // existing rule, by appending " (Copy index)" as FindNextName picks. Its
                        // Name is changed before the node is built, so the Rule Name cell shows
                        // the new name.
                        rule.Name = ClipboardMenuHelper.FindNextName<TreeListNode>(
                            rule.Name, tlRules.Nodes,
                            index => $" (Copy {index})",
                            (item, name) => ((UrlFilterRule)item[0])
                                .Name.Equals(name, StringComparison.OrdinalIgnoreCase));

                        AddNodeFromRule(rule);
                    },
                },
            };

            // Removal asks for a Yes/No confirmation and deletes only the first selected node,
            // even when more are selected.
            removeHelper = new RemoveActionHelper(tsmiRulesRemove, tlRules)
            {
                QueryRemoveHandler = () => tlRules.Selection.Count > 0,
                RemoveActionHandler = () =>
                {
                    var node = tlRules.Selection[0];

                    if (node != null &&
                        XtraMessageBox.Show("Are you sure you want to remove the selected rule?", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", currentProduct), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                        tlRules.DeleteNode(node);
                },
            };

            dragHelper = new TreeListDragHelper(tlRules);

            // The two message buttons are wired here, while the other handlers are wired in
            // InitializeComponent.
            sbEditMessage.Click += OnEditMessageClick;
            sbResetMessage.Click += OnResetMessageClick;
        }

        /// <summary>
        /// Setting ceEnabled here raises CheckedChanged when the value changes, which enables or
        /// disables the rule panel to match.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            ceEnabled.Checked = tkProfile.SecureBrowser.UrlFilters.Enabled;
            // Only Block checks the box; any other default action leaves it unchecked, and
            // SaveProfile turns unchecked into Allow.
            ceDefaultBlock.Checked = tkProfile.SecureBrowser.UrlFilters.DefaultAction == UrlFilterAction.Block;
            cePassiveMode.Checked = tkProfile.SecureBrowser.UrlFilters.PassiveMode;
            ceEnableLogging.Checked = tkProfile.SecureBrowser.UrlFilters.EnableRuleLogging;
            messageTitle = tkProfile.SecureBrowser.UrlFilters.BlockedUrlTitle;
            messageBody = tkProfile.SecureBrowser.UrlFilters.BlockedUrlMessage;

            // Clearing first keeps a second load from adding the rules again on top of the first
            // set.
            tlRules.Nodes.Clear();

            foreach (var rule in tkProfile.SecureBrowser.UrlFilters.Rules)
                AddNodeFromRule(rule);
        }

        public override void SaveProfile(TKProfile tkProfile)
        {
            tkProfile.SecureBrowser.UrlFilters.Enabled = ceEnabled.Checked;
            tkProfile.SecureBrowser.UrlFilters.DefaultAction = ceDefaultBlock.Checked ? UrlFilterAction.Block : UrlFilterAction.Allow;
            tkProfile.SecureBrowser.UrlFilters.PassiveMode = cePassiveMode.Checked;
            tkProfile.SecureBrowser.UrlFilters.EnableRuleLogging = ceEnableLogging.Checked;
            tkProfile.SecureBrowser.UrlFilters.BlockedUrlTitle = messageTitle;
            tkProfile.SecureBrowser.UrlFilters.BlockedUrlMessage = messageBody;

            // The rule list is rebuilt from the nodes in display order. Whatever order the tree
            // shows when saving becomes the saved order, and the saved entries are the same
            // objects held in cell 0.
            tkProfile.SecureBrowser.UrlFilters.Rules.Clear();

            foreach (TreeListNode node in tlRules.Nodes)
                tkProfile.SecureBrowser.UrlFilters.Rules.Add((UrlFilterRule)node[0]);

            // With filtering on, passive mode off, no rules and default Allow, every URL would
            // fall to the default Allow action, so filtering is switched off in the profile. The
            // check box on screen is left as it was.
            if (tkProfile.SecureBrowser.UrlFilters.Enabled &&
                !tkProfile.SecureBrowser.UrlFilters.PassiveMode &&
                tkProfile.SecureBrowser.UrlFilters.Rules.Count == 0 &&
                tkProfile.SecureBrowser.UrlFilters.DefaultAction != UrlFilterAction.Block)
            {
                tkProfile.SecureBrowser.UrlFilters.Enabled = false;
            }
        }

        /// <summary>
        /// One exportable type is offered, labelled from Category, which InitializeComponent sets
        /// to "Url Filtering", giving "Url Filtering Rules".
        /// </summary>
        public override IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            return new[]
            {
                (typeof(UrlFilterRule), Category + " Rules")
            };
        }

        /// <summary>
        /// Returns each rule with its name in tree order; any other type gets an empty sequence.
        /// </summary>
        public override IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            if (type == typeof(UrlFilterRule))
                return tlRules.Nodes.Select(item => (item[0], ((UrlFilterRule)item[0]).Name));

            return Array.Empty<(object, string)>();
        }

        /// <summary>
        /// A rule is renamed the same way as a pasted one and then added. text returns the final
        /// name, and the incoming object's Name is changed in place. Non-rule items leave text
        /// empty and return false.
        /// </summary>
        public override bool TryImportItem(object item, out string text)
        {
            text = string.Empty;

            if (item is UrlFilterRule rule)
            {
                text = ClipboardMenuHelper.FindNextName<TreeListNode>(
                    rule.Name, tlRules.Nodes,
                    index => $" (Copy {index})",
                    (listItem, name) => ((UrlFilterRule)listItem[0])
                        .Name.Equals(name, StringComparison.OrdinalIgnoreCase));

                rule.Name = text;
                AddNodeFromRule(rule);

                return true;
            }

            return false;
        }

        /// <summary>
        /// Flags the opposite case to the one SaveProfile handles: blocking by default with no
        /// rules would block every URL.
        /// </summary>
        public override IEnumerable<ProfileValidationAction> GetProfileValidators()
        {
            return new ProfileValidationAction[]
            {
                new ProfileValidationAction()
                {
                    Group = ValidationActionGroup.Default,
                    Type = ValidationActionType.Required,
                    Text = "Url filtering and blocking by default are enabled but has no rules specified",
                    Validator = (TKProfile profile) =>
                    {
                        // This triggers when filtering is on, not passive, blocks by default and
                        // has no rules.
                        return profile.SecureBrowser.UrlFilters.Enabled &&
                               !profile.SecureBrowser.UrlFilters.PassiveMode &&
                               profile.SecureBrowser.UrlFilters.DefaultAction == UrlFilterAction.Block &&
                               profile.SecureBrowser.UrlFilters.Rules.Count == 0;
                    },
                    Action = (TKProfile profile) =>
                    {
                        // Unchecking ceEnabled also disables the rule panel through its
                        // CheckedChanged handler. ceDefaultBlock is cleared so the next save
                        // writes Allow.
                        profile.SecureBrowser.UrlFilters.Enabled = false;

                        this.ceEnabled.Checked = false;
                        this.ceDefaultBlock.Checked = false;
                    }
                },
            };
        }

        private void ceEnabled_CheckedChanged(object sender, EventArgs e)
        {
            // The panel starts disabled in the designer, so the rules and options can be used only
            // while filtering is checked.
            panelBase.Enabled = ceEnabled.Checked;
        }

        private void cmsRules_Opening(object sender, System.ComponentModel.CancelEventArgs e)
        {
            // Remove is not handled here; its state comes from the remove helper.
            tsmiRulesAdd.Enabled = true;
            tsmiRulesEdit.Enabled = tlRules.Selection.Count > 0;
        }

        private void tsmiRulesAdd_Click(object sender, EventArgs e)
        {
            using (var dlg = new frmAddUrlFilter(currentProduct))
            {
                if (dlg.ShowDialog() == DialogResult.OK)
                    AddNodeFromRule(dlg.Rule);
            }
        }

        /// <summary>
        /// The dialog opens on the existing rule. On OK, cell 0 takes the dialog's Rule and cells 1
        /// to 5 are refreshed with the same layout AddNodeFromRule uses.
        /// </summary>
        private void tsmiRulesEdit_Click(object sender, EventArgs e)
        {
            if (tlRules.Selection.Count > 0)
            {
                var node = tlRules.Selection[0];

                if (node != null)
                {
                    using (var dlg = new frmAddUrlFilter(currentProduct, (UrlFilterRule)node[0]))
                    {
                        if (dlg.ShowDialog() == DialogResult.OK)
                        {
                            node[0] = dlg.Rule;
                            node[1] = dlg.Rule.Name;
                            node[2] = dlg.Rule.Enabled ? "Yes" : "No";
                            node[3] = dlg.Rule.Action.GetDescription();
                            node[4] = dlg.Rule.FilterType.GetDescription();
                            node[5] = dlg.Rule.Filter;
                        }
                    }
                }
            }
        }

        private void tlRules_MouseClick(object sender, MouseEventArgs e)
        {
            // A click outside any row clears the focused node.
            var hitInfo = tlRules.CalcHitInfo(e.Location);

            if (!hitInfo.InRow)
                tlRules.FocusedNode = null;
        }

        private void tlRules_DoubleClick(object sender, EventArgs e)
        {
            // A double-click reuses the edit handler, which does nothing when no node is selected.
            tsmiRulesEdit_Click(tsmiRulesEdit, new EventArgs());
        }

        private void OnEditMessageClick(object sender, EventArgs e)
        {
            using (var dlg = new frmSimpleMessage("Edit Blocked Url Message", messageTitle, messageBody))
            {
                // The title and message change only on OK; cancelling keeps the previous values.
                if (dlg.ShowDialog() == DialogResult.OK)
                {
                    messageTitle = dlg.UpdatedTitle;
                    messageBody = dlg.UpdatedMessage;
                }
            }
        }

        /// <summary>
        /// Builds a node whose cells match the column order. Cell 0 holds the rule object for the
        /// hidden Object column, and cells 1 to 5 hold the Rule Name, Enabled ("Yes"/"No"), Action,
        /// Type and Filter text. Callers in this class ignore the returned node.
        /// </summary>
        private TreeListNode AddNodeFromRule(UrlFilterRule rule)
        {
            return tlRules.Nodes.Add(new object[] {
                rule,
                rule.Name,
                rule.Enabled ? "Yes" : "No",
                rule.Action.GetDescription(),
                rule.FilterType.GetDescription(),
                rule.Filter
            });
        }

        private void OnResetMessageClick(object sender, EventArgs e)
        {
            // Both values become empty strings and are saved that way until edited again.
            messageTitle = string.Empty;
            messageBody = string.Empty;
        }

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            // Disposes the container that owns the context menu, then the base control.
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gcUrlFiltering = new DevExpress.XtraEditors.GroupControl();
            this.cmsRules = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiRulesAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiRulesEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiRulesRemove = new System.Windows.Forms.ToolStripMenuItem();
            this.panelBase = new System.Windows.Forms.Panel();
            this.sbResetMessage = new DevExpress.XtraEditors.SimpleButton();
            this.sbEditMessage = new DevExpress.XtraEditors.SimpleButton();
            this.lblRequireEnterprisePlus = new DevExpress.XtraEditors.LabelControl();
            this.ceEnableLogging = new DevExpress.XtraEditors.CheckEdit();
            this.tlRules = new DevExpress.XtraTreeList.TreeList();
            this.tlcRule_Object = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Name = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Enabled = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Action = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Type = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Filter = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.cePassiveMode = new DevExpress.XtraEditors.CheckEdit();
            this.ceDefaultBlock = new DevExpress.XtraEditors.CheckEdit();
            this.ceEnabled = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcUrlFiltering)).BeginInit();
            this.gcUrlFiltering.SuspendLayout();
            this.cmsRules.SuspendLayout();
            this.panelBase.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLogging.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlRules)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassiveMode.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDefaultBlock.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcUrlFiltering
            // 
            this.gcUrlFiltering.Controls.Add(this.panelBase);
            this.gcUrlFiltering.Controls.Add(this.ceEnabled);
            this.gcUrlFiltering.Dock = System.Windows.Forms.DockStyle.Fill;
            this.gcUrlFiltering.Location = new System.Drawing.Point(0, 0);
            this.gcUrlFiltering.Name = "gcUrlFiltering";
            this.gcUrlFiltering.Size = new System.Drawing.Size(651, 681);
            this.gcUrlFiltering.TabIndex = 0;
            this.gcUrlFiltering.Text = "Web Url Filtering";
            // 
            // cmsRules
            // 
            this.cmsRules.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
            this.tsmiRulesAdd,
            this.tsmiRulesEdit,
            this.tsmiRulesRemove});
            this.cmsRules.Name = "cmsApps";
            this.cmsRules.Size = new System.Drawing.Size(118, 70);
            this.cmsRules.Opening += new System.ComponentModel.CancelEventHandler(this.cmsRules_Opening);
            // 
            // tsmiRulesAdd
            // 
            this.tsmiRulesAdd.Name = "tsmiRulesAdd";
            this.tsmiRulesAdd.Size = new System.Drawing.Size(117, 22);
            this.tsmiRulesAdd.Text = "&Add";
            this.tsmiRulesAdd.Click += new System.EventHandler(this.tsmiRulesAdd_Click);
            // 
            // tsmiRulesEdit
            // 
            this.tsmiRulesEdit.Name = "tsmiRulesEdit";
            this.tsmiRulesEdit.Size = new System.Drawing.Size(117, 22);
            this.tsmiRulesEdit.Text = "&Edit";
            this.tsmiRulesEdit.Click += new System.EventHandler(this.tsmiRulesEdit_Click);
            // 
            // tsmiRulesRemove
            // 
            this.tsmiRulesRemove.Name = "tsmiRulesRemove";
            this.tsmiRulesRemove.Size = new System.Drawing.Size(117, 22);
            this.tsmiRulesRemove.Text = "&Remove";
            // 
            // panelBase
            // 
            this.panelBase.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelBase.Controls.Add(this.sbResetMessage);
            this.panelBase.Controls.Add(this.sbEditMessage);
            this.panelBase.Controls.Add(this.lblRequireEnterprisePlus);
            this.panelBase.Controls.Add(this.ceEnableLogging);
            this.panelBase.Controls.Add(this.tlRules);
            this.panelBase.Controls.Add(this.cePassiveMode);
            this.panelBase.Controls.Add(this.ceDefaultBlock);
            this.panelBase.Enabled = false;
            this.panelBase.Location = new System.Drawing.Point(29, 59);
            this.panelBase.Name = "panelBase";
            this.panelBase.Size = new System.Drawing.Size(590, 593);
            this.panelBase.TabIndex = 2;
            // 
            // sbResetMessage
            // 
            this.sbResetMessage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.sbResetMessage.Location = new System.Drawing.Point(478, 567);
            this.sbResetMessage.Name = "sbResetMessage";
            this.sbResetMessage.Size = new System.Drawing.Size(109, 23);
            this.sbResetMessage.TabIndex = 14;
            this.sbResetMessage.Text = "Reset Message";
            // 
            // sbEditMessage
            // 
            this.sbEditMessage.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.sbEditMessage.Location = new System.Drawing.Point(363, 567);
            this.sbEditMessage.Name = "sbEditMessage";
            this.sbEditMessage.Size = new System.Drawing.Size(109, 23);
            this.sbEditMessage.TabIndex = 13;
            this.sbEditMessage.Text = "Edit Message";
            // 
            // lblRequireEnterprisePlus
            // 
            this.lblRequireEnterprisePlus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left)));
            this.lblRequireEnterprisePlus.Location = new System.Drawing.Point(124, 572);
            this.lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            this.lblRequireEnterprisePlus.Size = new System.Drawing.Size(233, 13);
            this.lblRequireEnterprisePlus.TabIndex = 11;
            this.lblRequireEnterprisePlus.Text = "Specify a custom message when urls are blocked";
            // 
            // ceEnableLogging
            // 
            this.ceEnableLogging.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.ceEnableLogging.Location = new System.Drawing.Point(475, 28);
            this.ceEnableLogging.Name = "ceEnableLogging";
            this.ceEnableLogging.Properties.AutoWidth = true;
            this.ceEnableLogging.Properties.Caption = "Enable rule logging";
            this.ceEnableLogging.Size = new System.Drawing.Size(113, 20);
            this.ceEnableLogging.TabIndex = 2;
            // 
            // tlRules
            // 
            this.tlRules.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlRules.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlcRule_Object,
            this.tlcRule_Name,
            this.tlcRule_Enabled,
            this.tlcRule_Action,
            this.tlcRule_Type,
            this.tlcRule_Filter});
            this.tlRules.ContextMenuStrip = this.cmsRules;
            this.tlRules.Cursor = System.Windows.Forms.Cursors.Default;
            this.tlRules.Location = new System.Drawing.Point(3, 53);
            this.tlRules.Name = "tlRules";
            this.tlRules.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlRules.OptionsSelection.KeepSelectedOnClick = false;
            this.tlRules.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlRules.OptionsSelection.UseIndicatorForSelection = true;
            this.tlRules.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus;
            this.tlRules.OptionsView.ShowIndicator = false;
            this.tlRules.OptionsView.ShowRoot = false;
            this.tlRules.Size = new System.Drawing.Size(584, 494);
            this.tlRules.TabIndex = 3;
            this.tlRules.DoubleClick += new System.EventHandler(this.tlRules_DoubleClick);
            this.tlRules.MouseClick += new System.Windows.Forms.MouseEventHandler(this.tlRules_MouseClick);
            // 
            // tlcRule_Object
            // 
            this.tlcRule_Object.Caption = "Object";
            this.tlcRule_Object.FieldName = "Object";
            this.tlcRule_Object.Name = "tlcRule_Object";
            this.tlcRule_Object.Width = 20;
            // 
            // tlcRule_Name
            // 
            this.tlcRule_Name.Caption = "Rule Name";
            this.tlcRule_Name.FieldName = "Rule Name";
            this.tlcRule_Name.Name = "tlcRule_Name";
            this.tlcRule_Name.OptionsColumn.AllowEdit = false;
            this.tlcRule_Name.OptionsColumn.AllowFocus = false;
            this.tlcRule_Name.OptionsColumn.AllowMove = false;
            this.tlcRule_Name.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcRule_Name.OptionsColumn.AllowSort = false;
            this.tlcRule_Name.OptionsColumn.ReadOnly = true;
            this.tlcRule_Name.Visible = true;
            this.tlcRule_Name.VisibleIndex = 0;
            this.tlcRule_Name.Width = 130;
            // 
            // tlcRule_Enabled
            // 
            this.tlcRule_Enabled.Caption = "Enabled";
            this.tlcRule_Enabled.FieldName = "Enabled";
            this.tlcRule_Enabled.Name = "tlcRule_Enabled";
            this.tlcRule_Enabled.OptionsColumn.AllowEdit = false;
            this.tlcRule_Enabled.OptionsColumn.AllowFocus = false;
            this.tlcRule_Enabled.OptionsColumn.AllowMove = false;
            this.tlcRule_Enabled.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcRule_Enabled.OptionsColumn.AllowSort = false;
            this.tlcRule_Enabled.OptionsColumn.ReadOnly = true;
            this.tlcRule_Enabled.Visible = true;
            this.tlcRule_Enabled.VisibleIndex = 1;
            this.tlcRule_Enabled.Width = 65;
            // 
            // tlcRule_Action
            // 
            this.tlcRule_Action.Caption = "Action";
            this.tlcRule_Action.FieldName = "Action";
            this.tlcRule_Action.Name = "tlcRule_Action";
            this.tlcRule_Action.OptionsColumn.AllowEdit = false;
            this.tlcRule_Action.OptionsColumn.AllowFocus = false;
            this.tlcRule_Action.OptionsColumn.AllowMove = false;
            this.tlcRule_Action.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcRule_Action.OptionsColumn.AllowSort = false;
            this.tlcRule_Action.OptionsColumn.ReadOnly = true;
            this.tlcRule_Action.Visible = true;
            this.tlcRule_Action.VisibleIndex = 2;
            this.tlcRule_Action.Width = 65;
            // 
            // tlcRule_Type
            // 
            this.tlcRule_Type.Caption = "Type";
            this.tlcRule_Type.FieldName = "Type";
            this.tlcRule_Type.Name = "tlcRule_Type";
            this.tlcRule_Type.OptionsColumn.AllowEdit = false;
            this.tlcRule_Type.OptionsColumn.AllowFocus = false;
            this.tlcRule_Type.OptionsColumn.AllowMove = false;
            this.tlcRule_Type.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcRule_Type.OptionsColumn.AllowSort = false;
            this.tlcRule_Type.OptionsColumn.ReadOnly = true;
            this.tlcRule_Type.Visible = true;
            this.tlcRule_Type.VisibleIndex = 3;
            this.tlcRule_Type.Width = 85;
            // 
            // tlcRule_Filter
            // 
            this.tlcRule_Filter.Caption = "Filter";
            this.tlcRule_Filter.FieldName = "Filter";
            this.tlcRule_Filter.Name = "tlcRule_Filter";
            this.tlcRule_Filter.OptionsColumn.AllowEdit = false;
            this.tlcRule_Filter.OptionsColumn.AllowFocus = false;
            this.tlcRule_Filter.OptionsColumn.AllowMove = false;
            this.tlcRule_Filter.OptionsColumn.AllowMoveToCustomizationForm = false;
            this.tlcRule_Filter.OptionsColumn.AllowSort = false;
            this.tlcRule_Filter.OptionsColumn.ReadOnly = true;
            this.tlcRule_Filter.Visible = true;
            this.tlcRule_Filter.VisibleIndex = 4;
            this.tlcRule_Filter.Width = 237;
            // 
            // cePassiveMode
            // 
            this.cePassiveMode.Location = new System.Drawing.Point(3, 3);
            this.cePassiveMode.Name = "cePassiveMode";
            this.cePassiveMode.Properties.AutoWidth = true;
            this.cePassiveMode.Properties.Caption = "Passive mode";
            this.cePassiveMode.Size = new System.Drawing.Size(88, 20);
            this.cePassiveMode.TabIndex = 0;
            // 
            // ceDefaultBlock
            // 
            this.ceDefaultBlock.Location = new System.Drawing.Point(3, 28);
            this.ceDefaultBlock.Name = "ceDefaultBlock";
            this.ceDefaultBlock.Properties.AutoWidth = true;
            this.ceDefaultBlock.Properties.Caption = "Block the url if it does not match any of the configured rules below";
            this.ceDefaultBlock.Size = new System.Drawing.Size(340, 20);
            this.ceDefaultBlock.TabIndex = 1;
            // 
            // ceEnabled
            // 
            this.ceEnabled.Location = new System.Drawing.Point(19, 34);
            this.ceEnabled.Name = "ceEnabled";
            this.ceEnabled.Properties.AutoWidth = true;
            this.ceEnabled.Properties.Caption = "Enable Url Filtering";
            this.ceEnabled.Size = new System.Drawing.Size(112, 20);
            this.ceEnabled.TabIndex = 0;
            this.ceEnabled.CheckedChanged += new System.EventHandler(this.ceEnabled_CheckedChanged);
            // 
            // UrlFiltering
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Url Filtering";
            this.Controls.Add(this.gcUrlFiltering);
            this.Name = "UrlFiltering";
            this.Size = new System.Drawing.Size(651, 681);
            ((System.ComponentModel.ISupportInitialize)(this.gcUrlFiltering)).EndInit();
            this.gcUrlFiltering.ResumeLayout(false);
            this.gcUrlFiltering.PerformLayout();
            this.cmsRules.ResumeLayout(false);
            this.panelBase.ResumeLayout(false);
            this.panelBase.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLogging.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.tlRules)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassiveMode.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceDefaultBlock.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        #endregion

        private GroupControl gcUrlFiltering;
        private Panel panelBase;
        internal CheckEdit ceEnableLogging;
        /// <summary>
        /// Shows one root-level node per rule, with the context menu attached. Its row order is the
        /// order SaveProfile writes.
        /// </summary>
        private DevExpress.XtraTreeList.TreeList tlRules;
        /// <summary>
        /// Never made visible, so the rule object in cell 0 is stored but not shown.
        /// </summary>
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Object;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Name;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Enabled;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Action;
        internal CheckEdit cePassiveMode;
        internal CheckEdit ceDefaultBlock;
        internal CheckEdit ceEnabled;
        internal ContextMenuStrip cmsRules;
        private ToolStripMenuItem tsmiRulesAdd;
        internal ToolStripMenuItem tsmiRulesEdit;
        internal ToolStripMenuItem tsmiRulesRemove;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Type;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Filter;
        /// <summary>
        /// Despite its name, this label only explains the two message buttons beside it.
        /// </summary>
        internal LabelControl lblRequireEnterprisePlus;
        internal SimpleButton sbEditMessage;
        internal SimpleButton sbResetMessage;
    }
}
