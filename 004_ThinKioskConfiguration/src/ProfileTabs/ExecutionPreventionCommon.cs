/*
 * Edits the rule list of one decision-engine configuration inside a profile tab, with subclasses
 * supplying the configuration and any custom column, panel or checkbox. LoadProfile copies the
 * configuration flags into checkboxes and each rule into a tree-list node; add, edit, remove,
 * paste and import then change only the nodes, and SaveProfile writes flags and node rules back.
 * Every node keeps the rule object itself in column 0 (the hidden Obj column) and display strings
 * in columns 1 to 4, so any code that reads rules casts node[0]. NotifyRulesChanged runs after
 * each user change to the list but not during LoadProfile.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using ThinKiosk.Configuration.Profile;
using PrileRex.Core;
using PrileRex.Core.ComponentModel;

namespace ThinKiosk.Configuration.ProfileTabs
{
    internal partial class ExecutionPreventionCommon<TConditionType, TActionType> 
        : ProfileTabControl, IEditorBrowser<TConditionType> 
        where TConditionType : struct 
        where TActionType : struct
    {
        private readonly ClipboardMenuHelper menuHelper;
        private readonly RemoveActionHelper removeHelper;
        private readonly TreeListDragHelper dragHelper;

        /// <summary>
        /// Set once in the constructor from GetCustomColumnTitle; when false, column 4 of every
        /// node holds an empty string instead of FromCustomData output.
        /// </summary>
        private bool customColumnVisible;

        /// <summary>
        /// The parameterless form uses the ThinKiosk product, which drives the license label and
        /// macro expansion.
        /// </summary>
        public ExecutionPreventionCommon() : this(PrileRex.Core.Products.ProductType.ThinKiosk)
        {
        }

        /// <summary>
        /// Index of the most recent HighlightEnabled call; starts at -1 so the first call always
        /// counts as a higher index.
        /// </summary>
        private int enabledColorizerIndex = -1;

        public ExecutionPreventionCommon(PrileRex.Core.Products.ProductType product)
        {
            // Set before InitializeComponent and the later steps because the license check, the
            // macro expansion and GetRulesEditor all read it.
            CurrentProduct = product;

            InitializeComponent();

            if (PrileRex.Core.Products.ProductManager.IsEnabled(CurrentProduct, PrileRex.Core.Products.ProductCapabilities.EnterprisePlusFeatures))
                lblRequireEnterprisePlus.Visible = false;

            gcExecutionPrevention.Text = Category;
            // The designer caption "Enable #Title" is replaced here; OnLoad sets both captions
            // again.
            ceEnabled.Text = "Enable " + Category;
            
            // Lays out the logging checkbox for the designer default, where CustomCheckBox is
            // hidden; later visibility changes go through the handler below.
            SetCustomCheckBoxState();

            CustomCheckBox.VisibleChanged += CustomCheckBox_VisibleChanged;

            string customTitle = GetCustomColumnTitle();
            customColumnVisible = !string.IsNullOrWhiteSpace(customTitle);

            if (customColumnVisible)
                tlcRule_Custom.Caption = customTitle;
            else
            {
                // Hiding the custom column hands its width to the name column, for example 208 +
                // 130 gives 338.
                int customWidth = tlcRule_Custom.Width;
                tlcRule_Custom.Visible = false;
                tlcRule_Name.Width += customWidth;
            }

            // Sizes the tree list for the panel's initial hidden state before the handler is
            // attached.
            SetCustomPanelState();
            
            CustomPanel.VisibleChanged += CustomPanel_VisibleChanged;

            // Copy / paste handler
            menuHelper = new ClipboardMenuHelper(cmsRules, tlRules)
            {
                AddHandler = new ClipboardHandler<PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>>()
                {
                    QueryCopyHandler = () => tlRules.Selection.Count > 0,
                    CopyDataHandler = () => (PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>)tlRules.Selection[0][0],
                    PasteDataHandler = rule =>
                    {
                        // Renames the pasted rule so it does not clash, ignoring case, with a name
                        // already in the list, using suffixes of the form " (Copy n)".
                        rule.Name = ClipboardMenuHelper.FindNextName(rule.Name, tlRules.Nodes, (index) => string.Format(" (Copy {0})", index),
                        (item, name) => ((PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>)item[0]).Name.Equals(name, StringComparison.OrdinalIgnoreCase));

                        AddRule(rule);
                        NotifyRulesChanged();
                    }
                }
            };

            // Remove handler
            removeHelper = new RemoveActionHelper(tsmiRulesRemove, tlRules)
            {
                QueryRemoveHandler = () => tlRules.Selection.Count > 0,
                RemoveActionHandler = () => {
                    // Only the first selected node is removed, and only after the user answers
                    // Yes.
                    TreeListNode selected = tlRules.Selection[0];
                    if (selected != null && 
                        XtraMessageBox.Show("Are you sure you want to remove the selected rule?", Macros.ExpandMacros("%PRODUCT_NAME% Profile Editor", product), MessageBoxButtons.YesNo, MessageBoxIcon.Question) == DialogResult.Yes)
                    {
                        tlRules.DeleteNode(selected);

                        NotifyRulesChanged();
                    }
                } 
            };

            dragHelper = new TreeListDragHelper(tlRules);
        }

        /// <summary>
        /// When GetConfiguration returns null, nothing in the tab is changed. Setting ceEnabled
        /// also enables or disables the rules panel through its CheckedChanged handler.
        /// </summary>
        public override void LoadProfile(TKProfile tkProfile)
        {
            // Lets subclasses tell loading apart from user edits while the checkboxes and nodes
            // are filled in.
            IsLoadingProfile = true;
            PrileRex.Core.DecisionEngine.Configuration.Configuration<TConditionType, TActionType> configuration = GetConfiguration(tkProfile);
            if (configuration != null)
            {
                ceEnabled.Checked = configuration.Enabled;
                cePassiveMode.Checked = configuration.PassiveMode;
                ceEnableLogging.Checked = configuration.EnableRuleLogging;

                // Existing nodes are cleared first so that loading a second profile does not mix
                // two rule lists.
                tlRules.Nodes.Clear();
                foreach (PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType> rule in configuration.Rules)
                    AddRule(rule);

                LoadCustomData(tkProfile);
            }
            IsLoadingProfile = false;
        }

        /// <summary>
        /// Rules are added to configuration.Rules in tree-list order, taking each rule object from
        /// column 0.
        /// </summary>
        public override void SaveProfile(TKProfile tkProfile)
        {
            PrileRex.Core.DecisionEngine.Configuration.Configuration<TConditionType, TActionType> configuration = GetConfiguration(tkProfile);
            if (configuration != null)
            {
                configuration.Enabled = ceEnabled.Checked;
                configuration.PassiveMode = cePassiveMode.Checked;
                configuration.EnableRuleLogging = ceEnableLogging.Checked;

                foreach (TreeListNode node in tlRules.Nodes)
                    configuration.Rules.Add((PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>)node[0]);

                SaveCustomData(tkProfile);
            }
        }

        public override IEnumerable<(Type, string)> GetExportableItemTypes()
        {
            // One exportable type only, named after the tab's category, for example "X Rules" when
            // Category is "X".
            return new[] { (typeof(PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>), Category + " Rules") }; 
        }

        public override IEnumerable<(object, string)> GetExportableItems(Type type)
        {
            // Pairs each node's rule object with its name; any other type yields an empty array.
            if (type == typeof(PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>))
                return tlRules.Nodes.Select((item) => (item[0], ((PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>)item[0]).Name));

            return new ValueTuple<object, string>[0];
        }

        /// <summary>
        /// On success text receives the final name, which may carry a copy suffix; for items that
        /// are not this rule type text stays empty and the method returns false.
        /// </summary>
        public override bool TryImportItem(object item, out string text)
        {
            text = string.Empty;

            var rule = item as PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>;
            if (rule != null)
            {
                rule.Name = text = ClipboardMenuHelper.FindNextName(rule.Name, tlRules.Nodes, (index) => string.Format(" (Copy {0})", index),
                    (node, name) => ((PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>)node[0]).Name.Equals(name, StringComparison.OrdinalIgnoreCase));

                AddRule(rule);
                NotifyRulesChanged();

                return true;
            }

            return false;
        }

        /// <summary>
        /// A non-empty title makes the constructor show the custom column under that caption.
        /// </summary>
        public virtual string GetCustomColumnTitle()
        {
            return string.Empty;
        }
        
        public virtual string GetPreviewTargetType()
        {
            return "executable file";
        }
        
        public virtual void GetPreviewHeaderText(string action, out string actionText, out string messageText)
        {
            actionText = action;
            messageText = "the process";
        }

        public virtual string FromCustomData(object data)
        {
            return string.Empty;
        }

        public virtual LinkBrowserTypes GetBrowserType(TConditionType condition)
        {
            return LinkBrowserTypes.None;
        }

        public virtual string GetCustomTitle(TConditionType condition)
        {
            return string.Empty;
        }

        public virtual Dictionary<string, string[]> GetCustomData(TConditionType condition)
        {
            return new Dictionary<string, string[]>();
        }

        public virtual Dictionary<string, string[]> GetCustomData(string key, TConditionType condition)
        {
            return new Dictionary<string, string[]>();
        }

        public virtual string GetLinkValue(string key, TConditionType condition)
        {
            return string.Empty;
        }

        /// <summary>
        /// The base returns null, which makes LoadProfile and SaveProfile do nothing until a
        /// subclass supplies a configuration.
        /// </summary>
        protected virtual PrileRex.Core.DecisionEngine.Configuration.Configuration<TConditionType, TActionType> GetConfiguration(TKProfile profile)
        {
            return null;
        }

        /// <summary>
        /// A null rule opens the editor for a new rule, as the Add menu item does.
        /// </summary>
        protected virtual DecisionRuleEditor<TConditionType, TActionType> GetRulesEditor(PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType> rule)
        {
            return new DecisionRuleEditor<TConditionType, TActionType>(CurrentProduct, Category, this, rule);
        }

        protected virtual void LoadCustomData(TKProfile profile)
        {
        }

        protected virtual void SaveCustomData(TKProfile profile)
        {
        }

        protected virtual void NotifyRulesChanged()
        {
        }

        protected IEnumerable<PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>> GetRules()
        {
            foreach (TreeListNode node in this.tlRules.Nodes)
            {
                yield return (PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>) node[0];
            }
        }

        /// <summary>
        /// The column order here must match the edit handler, which rewrites node[0] to node[4] by
        /// index. The action text has product macros expanded, and the new node is scrolled into
        /// view.
        /// </summary>
        protected void AddRule(PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType> rule)
        {
            var node = tlRules.Nodes.Add(new object[]
            {
                rule,
                rule.Name,
                rule.Enabled ? "Yes" : "No",
                Macros.ExpandMacros(rule.Action.GetDescription(), CurrentProduct),
                customColumnVisible ? FromCustomData(rule.CustomData) : string.Empty
            });

            tlRules.MakeNodeVisible(node);
        }

        protected void SetEnabled(bool enabled)
        {
            ceEnabled.Checked = enabled;
        }

        /// <summary>
        /// An index above the last one recorded only turns the highlight on; an equal or lower
        /// index applies the value either way. From -1: (2, false) records 2 and changes nothing,
        /// then (1, false) records 1 and removes the highlight.
        /// </summary>
        protected void HighlightEnabled(int index, bool value)
        {
            if (index > enabledColorizerIndex)
            {
                enabledColorizerIndex = index;
                if (value)
                    HighlightControls(value, ceEnabled);
            }
            else
            {
                enabledColorizerIndex = index;
                HighlightControls(value, ceEnabled);
            }
        }

        protected override void OnLoad(EventArgs e)
        {
            // Repeats the constructor's captions so that they match Category as it stands when the
            // control loads.
            gcExecutionPrevention.Text = Category;
            ceEnabled.Text = "Enable " + Category;
            
            base.OnLoad(e);
        }

        private void CustomPanel_VisibleChanged(object sender, EventArgs e)
        {
            SetCustomPanelState();
        }

        private void CustomCheckBox_VisibleChanged(object sender, EventArgs e)
        {
            SetCustomCheckBoxState();
        }

        private void ceEnabled_CheckedChanged(object sender, EventArgs e)
        {
            // The designer starts panelConfig disabled, so the rule list, passive mode and logging
            // stay locked until the tab is enabled.
            panelConfig.Enabled = ceEnabled.Checked;
        }

        private void cmsRules_Opening(object sender, CancelEventArgs e)
        {
            tsmiRulesAdd.Enabled = true;
            // Edit needs a selected rule, while Add is always available.
            tsmiRulesEdit.Enabled = tlRules.Selection.Count > 0;
        }

        private void tsmiRulesAdd_Click(object sender, EventArgs e)
        {
            using (DecisionRuleEditor<TConditionType, TActionType> rulesEditor = GetRulesEditor(null))
            {
                if (rulesEditor.ShowDialog() == DialogResult.OK)
                {
                    AddRule(rulesEditor.Rule);
                    NotifyRulesChanged();
                }
            }
        }

        private void tsmiRulesEdit_Click(object sender, EventArgs e)
        {
            if (tlRules.Selection.Count > 0)
            {
                TreeListNode node = tlRules.Selection[0];
                if (node != null)
                {
                    // The editor gets the existing rule object, and its result replaces the whole
                    // node content, so the display columns are rebuilt here in the same way
                    // AddRule builds them.
                    using (DecisionRuleEditor<TConditionType, TActionType> rulesEditor = GetRulesEditor((PrileRex.Core.DecisionEngine.Configuration.Rule<TConditionType, TActionType>) node[0]))
                    {
                        if (rulesEditor.ShowDialog() == DialogResult.OK)
                        {
                            node[0] = rulesEditor.Rule;
                            node[1] = rulesEditor.Rule.Name;
                            node[2] = rulesEditor.Rule.Enabled ? "Yes" : "No";
                            node[3] = Macros.ExpandMacros(rulesEditor.Rule.Action.GetDescription(), CurrentProduct);
                            node[4] = customColumnVisible ? FromCustomData(rulesEditor.Rule.CustomData) : string.Empty;

                            tlRules.MakeNodeVisible(node);

                            NotifyRulesChanged();
                        }
                    }
                }
            }
        }

        private void tlRules_MouseClick(object sender, MouseEventArgs e)
        {
            // A click outside any row clears the focused node.
            TreeListHitInfo hitInfo = tlRules.CalcHitInfo(e.Location);
            if (!hitInfo.InRow)
                tlRules.FocusedNode = null;
        }

        private void tlRules_DoubleClick(object sender, EventArgs e)
        {
            // A double-click acts like the Edit menu item and does nothing without a selection.
            tsmiRulesEdit_Click(tsmiRulesEdit, new EventArgs());
        }

        /// <summary>
        /// With CustomCheckBox visible, the logging checkbox moves to its row at the tree list's
        /// right edge (539 - 113 = 426 with designer sizes) and anchors right; otherwise it takes
        /// CustomCheckBox's place at (1, 26) and anchors left.
        /// </summary>
        private void SetCustomCheckBoxState()
        {
            if (CustomCheckBox.Visible)
            {
                ceEnableLogging.Location = new System.Drawing.Point(tlRules.Right - ceEnableLogging.Width, CustomCheckBox.Top);
                ceEnableLogging.Anchor = AnchorStyles.Top | AnchorStyles.Right;
            }
            else
            {
                ceEnableLogging.Location = CustomCheckBox.Location;
                ceEnableLogging.Anchor = AnchorStyles.Top | AnchorStyles.Left;
            }
        }

        /// <summary>
        /// With designer sizes the tree list starts at 51 and the panel spans 533 to 637, so the
        /// list is 482 high when the panel shows and 586 when it is hidden.
        /// </summary>
        private void SetCustomPanelState()
        {
            if (CustomPanel.Visible)
                tlRules.Height = CustomPanel.Top - tlRules.Top;
            else
                tlRules.Height = (CustomPanel.Top + CustomPanel.Height) - tlRules.Top;
        }

        public PrileRex.Core.Products.ProductType CurrentProduct { get; }
        /// <summary>
        /// True only between the start and end of LoadProfile.
        /// </summary>
        protected bool IsLoadingProfile { get; private set; }
    }
}
