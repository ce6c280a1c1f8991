/*
 * Extends the base decision-rule editor for AEP rules with one optional parent-process rule and a
 * flag for not auto-blocking cross-session processes. The parent rule is kept as the only node of
 * tlParentRules: the Rule object sits in the Obj column and only its name is displayed.
 * LoadExtender restores that node from JSON in the rule's extender, and SaveExtender writes it
 * back the same way. Validation and preview read the same node. Adding or editing a parent opens a
 * nested instance of this editor with its custom panel hidden, so the nested dialog shows no
 * parent-rule controls.
 */
using DevExpress.XtraTreeList.Columns;
using Newtonsoft.Json;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.ProfileTabs;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;
using PrileRex.ExecutionProtection.AEP.Configuration;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class ApplicationExecutionPreventionRuleEditor : DecisionRuleEditor<AEPConditionType, AEPRuleAction>
    {
        /// <summary>
        /// Connects the cmsParentRule context menu to the tree list so the single parent rule can
        /// be copied and pasted.
        /// </summary>
        private readonly ClipboardMenuHelper parentRuleMenuHelper;
        /// <summary>
        /// The AEP profile page whose Category names the nested parent editors and is the fallback
        /// rule name.
        /// </summary>
        private ApplicationExecutionPrevention browserTabPage;

        private IContainer components;
        private DevExpress.XtraEditors.LabelControl lcParentRule;
        private DevExpress.XtraTreeList.TreeList tlParentRules;
        private TreeListColumn tlcRule_Obj;
        private TreeListColumn tlcRule_Name;
        private DevExpress.XtraEditors.SimpleButton sbParentRemove;
        private DevExpress.XtraEditors.SimpleButton sbParentAdd;
        private ContextMenuStrip cmsParentRule;
        private DevExpress.XtraEditors.CheckEdit ceDontAutoBlock;

        public ApplicationExecutionPreventionRuleEditor(ProductType product, ApplicationExecutionPrevention aepPage)
            : this(product, aepPage.Category, null, aepPage, false)
        {
        }

        public ApplicationExecutionPreventionRuleEditor(ProductType product, Rule<AEPConditionType, AEPRuleAction> rule, ApplicationExecutionPrevention aepPage)
            : this(product, aepPage.Category, rule, aepPage, false)
        {
        }

        /// <summary>
        /// hideCustomData is true only for nested parent editors opened from sbParentAdd_Click,
        /// which hides the parent-rule panel there.
        /// </summary>
        public ApplicationExecutionPreventionRuleEditor(ProductType product, string category, Rule<AEPConditionType, AEPRuleAction> rule, ApplicationExecutionPrevention aepPage, 
            bool hideCustomData)
            : base(product, category, aepPage, rule)
        {
            InitializeComponent();

            // No node is selected yet, so the button reads Add and Remove starts disabled.
            SetParentRuleButtonsState();

            CustomPanel.Visible = !hideCustomData;
            this.browserTabPage = aepPage;

            this.parentRuleMenuHelper = new ClipboardMenuHelper(cmsParentRule, tlParentRules);
            // Copy is offered only while a parent node exists. Paste goes through
            // SetParentRuleNode, so it replaces any current parent rather than adding a second
            // one.
            this.parentRuleMenuHelper.AddHandler = new ClipboardHandler<Rule<AEPConditionType, AEPRuleAction>>()
            {
                QueryCopyHandler = () => { return tlParentRules.Nodes.Count > 0; },
                CopyDataHandler = () => { return (Rule<AEPConditionType, AEPRuleAction>)tlParentRules.Nodes[0][tlcRule_Obj]; },
                PasteDataHandler = (newRule) => { SetParentRuleNode(newRule); }
            };
        }

        /// <summary>
        /// A null rule resets the panel. Otherwise the flag is restored and any stored parent rule
        /// is loaded.
        /// </summary>
        protected override void LoadExtender(Rule<AEPConditionType, AEPRuleAction> rule)
        {
            if (rule != null)
            {
                this.ceDontAutoBlock.Checked = rule.IgnoreEmptyExtender;

                //Parent Rule
                if (rule?.Extender != null)
                {
                    try
                    {
                        // Looks up the JSON stored under ParentRuleData. A null result from
                        // deserialization leaves the tree list as it is.
                        Rule<AEPConditionType, AEPRuleAction> parentRule = JsonConvert.DeserializeObject<Rule<AEPConditionType, AEPRuleAction>>(rule.Extender.FirstOrDefault(RuleExtenderTypes.ParentRuleData));
                        if (parentRule != null)
                        {
                            SetParentRuleNode(parentRule);
                        }
                    }
                    catch
                    {
                        // Any failure in the lookup or deserialization surfaces as this single
                        // generic exception.
                        throw new Exception("This was an error loading parent rule data for this AEP rule");
                    }
                }
            }
            else
            {
                tlParentRules.Nodes.Clear();
                this.ceDontAutoBlock.Checked = false;
            }
        }

        /// <summary>
        /// The flag is always written back. The parent rule is serialized only when a node exists,
        /// and the extender is created on demand to hold it.
        /// </summary>
        protected override void SaveExtender(Rule<AEPConditionType, AEPRuleAction> rule)
        {
            rule.IgnoreEmptyExtender = this.ceDontAutoBlock.Checked;

            //Parent Rule
            if (tlParentRules.Nodes.Count > 0)
            {
                Rule<AEPConditionType, AEPRuleAction> parentRule = (Rule<AEPConditionType, AEPRuleAction>)tlParentRules.Nodes[0][tlcRule_Obj];
                if (parentRule != null)
                {
                    string serializedRule = JsonConvert.SerializeObject(parentRule);
                    if (rule.Extender == null)
                        rule.Extender = new RuleExtender<string>();

                    rule.Extender.Add(RuleExtenderTypes.ParentRuleData, serializedRule);
                }
            }
        }

        /// <summary>
        /// Fails only when a node exists but its Obj cell holds no rule. An empty list is valid
        /// because the parent rule is optional.
        /// </summary>
        protected override bool ValidateCustomData()
        {
            if (tlParentRules.Nodes.Count > 0)
            {
                Rule<AEPConditionType, AEPRuleAction> parentRule = (Rule<AEPConditionType, AEPRuleAction>)tlParentRules.Nodes[0][tlcRule_Obj];
                if (parentRule == null)
                {
                    //Error
                    return false;
                }
            }

            return true;
        }

        /// <summary>
        /// Adds the parent's conditions as an extra "parent process" preview section, but only if
        /// it has at least one condition.
        /// </summary>
        protected override void NotifyShowPreview(List<string> titles, List<List<Condition<AEPConditionType>>> conditions)
        {
            if (tlParentRules.Nodes.Count > 0)
            {
                Rule<AEPConditionType, AEPRuleAction> parentRule = (Rule<AEPConditionType, AEPRuleAction>)tlParentRules.Nodes[0][tlcRule_Obj];
                if (parentRule.Conditions.Count > 0)
                {
                    titles.Add($"parent process");
                    conditions.Add(parentRule.Conditions);
                }
            }
        }

        private void tlParentRules_SelectionChanged(object sender, EventArgs e)
        {
            SetParentRuleButtonsState();
        }

        /// <summary>
        /// Double-clicking a selected node behaves like the Edit button.
        /// </summary>
        private void tlParentRules_DoubleClick(object sender, EventArgs e)
        {
            if (tlParentRules.Selection.Count > 0)
            {
                sbParentAdd_Click(null, null);
            }
        }

        /// <summary>
        /// Builds the nested editor's category and locked name. For example, with page category
        /// "Browsers" and a blank rule name, the category is "Browsers Parent" and the name is
        /// "Browsers Parent Rule".
        /// </summary>
        private void sbParentAdd_Click(object sender, EventArgs e)
        {
            string category = this.browserTabPage.Category + " Parent";
            string ruleName = QueryRuleName();
            if (string.IsNullOrWhiteSpace(ruleName))
            {
                ruleName = browserTabPage.Category;
            }
            ruleName = ruleName + " Parent Rule";

            if (tlParentRules.Nodes.Count > 0)
            {
                Rule<AEPConditionType, AEPRuleAction> parentRule = (Rule<AEPConditionType, AEPRuleAction>)tlParentRules.Nodes[0][tlcRule_Obj];
                // Edits a copy-free reference to the existing parent rule; the node is replaced
                // only if the nested dialog returns OK.
                using (ApplicationExecutionPreventionRuleEditor newForm = new ApplicationExecutionPreventionRuleEditor(this.Product, category, parentRule, this.browserTabPage, true))
                {
                    newForm.SetLockedState(ruleName);
                    if (newForm.ShowDialog(this) == DialogResult.OK)
                    {
                        SetParentRuleNode(newForm.Rule);
                    }
                }
            }
            else
            {
                // With no parent yet, the nested editor starts from an empty rule.
                using (ApplicationExecutionPreventionRuleEditor newForm = new ApplicationExecutionPreventionRuleEditor(this.Product, category, null, this.browserTabPage, true))
                {
                    newForm.SetLockedState(ruleName);
                    if (newForm.ShowDialog(this) == DialogResult.OK)
                    {
                        SetParentRuleNode(newForm.Rule);
                    }
                }
            }
        }

        /// <summary>
        /// Clearing empties the selection, so the buttons are refreshed to Add and disabled Remove.
        /// </summary>
        private void sbParentRemove_Click(object sender, EventArgs e)
        {
            tlParentRules.Nodes.Clear();
            SetParentRuleButtonsState();
        }

        /// <summary>
        /// Tells the base editor that custom data changed, then refreshes the button state.
        /// </summary>
        private void OnCustomDataChanged(object sender, EventArgs e)
        {
            NotifyCustomDataChanged();
            SetParentRuleButtonsState();
        }

        /// <summary>
        /// Clearing first keeps at most one node. Column order follows the designer, with Obj first
        /// and Rule Name second.
        /// </summary>
        private void SetParentRuleNode(Rule<AEPConditionType, AEPRuleAction> rule)
        {
            tlParentRules.Nodes.Clear();
            tlParentRules.Nodes.Add(new object[] { rule, rule.Name });
            SetParentRuleButtonsState();
        }

        /// <summary>
        /// Button state follows the selection, not the node count, so an unselected existing parent
        /// still shows Add. The &amp; marks the keyboard mnemonic.
        /// </summary>
        private void SetParentRuleButtonsState()
        {
            bool itemsSelected = tlParentRules.Selection.Count > 0;

            this.sbParentAdd.Text = itemsSelected ? "E&dit" : "A&dd";
            this.sbParentRemove.Enabled = itemsSelected;
        }

        /// <summary>
        /// components owns the context menu created in InitializeComponent.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary>
        /// Places the parent-rule controls inside CustomPanel, which comes from the base editor,
        /// and pairs each BeginInit and SuspendLayout with its EndInit and ResumeLayout.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new Container();
            this.lcParentRule = new DevExpress.XtraEditors.LabelControl();
            this.tlParentRules = new DevExpress.XtraTreeList.TreeList();
            this.tlcRule_Obj = new TreeListColumn();
            this.tlcRule_Name = new TreeListColumn();
            this.cmsParentRule = new ContextMenuStrip(this.components);
            this.sbParentAdd = new DevExpress.XtraEditors.SimpleButton();
            this.sbParentRemove = new DevExpress.XtraEditors.SimpleButton();
            this.ceDontAutoBlock = new DevExpress.XtraEditors.CheckEdit();
            ((ISupportInitialize)(this.CustomPanel)).BeginInit();
            this.CustomPanel.SuspendLayout();
            ((ISupportInitialize)(this.tlParentRules)).BeginInit();
            ((ISupportInitialize)(this.ceDontAutoBlock.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // CustomPanel
            // 
            this.CustomPanel.Controls.Add(this.ceDontAutoBlock);
            this.CustomPanel.Controls.Add(this.sbParentRemove);
            this.CustomPanel.Controls.Add(this.sbParentAdd);
            this.CustomPanel.Controls.Add(this.tlParentRules);
            this.CustomPanel.Controls.Add(this.lcParentRule);
            // 
            // lcParentRule
            // 
            this.lcParentRule.Location = new Point(0, 16);
            this.lcParentRule.Name = "lcParentRule";
            this.lcParentRule.Size = new Size(100, 13);
            this.lcParentRule.TabIndex = 0;
            this.lcParentRule.Text = "Parent Process Rule:";
            // 
            // tlParentRules
            // 
            this.tlParentRules.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) 
            | AnchorStyles.Left) 
            | AnchorStyles.Right)));
            this.tlParentRules.Columns.AddRange(new TreeListColumn[] {
            this.tlcRule_Obj,
            this.tlcRule_Name});
            this.tlParentRules.ContextMenuStrip = this.cmsParentRule;
            this.tlParentRules.CustomizationFormBounds = new Rectangle(406, 570, 260, 232);
            this.tlParentRules.Location = new Point(0, 35);
            this.tlParentRules.Name = "tlParentRules";
            this.tlParentRules.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlParentRules.OptionsSelection.KeepSelectedOnClick = false;
            this.tlParentRules.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlParentRules.OptionsSelection.UseIndicatorForSelection = true;
            this.tlParentRules.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            this.tlParentRules.OptionsView.ShowIndicator = false;
            this.tlParentRules.OptionsView.ShowRoot = false;
            this.tlParentRules.Size = new Size(668, 90);
            this.tlParentRules.TabIndex = 1;
            this.tlParentRules.SelectionChanged += new EventHandler(this.tlParentRules_SelectionChanged);
            this.tlParentRules.DoubleClick += new EventHandler(this.tlParentRules_DoubleClick);
            // 
            // tlcRule_Obj
            // 
            this.tlcRule_Obj.Caption = "Obj";
            this.tlcRule_Obj.FieldName = "Obj";
            this.tlcRule_Obj.Name = "tlcRule_Obj";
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
            this.tlcRule_Name.Width = 208;
            // 
            // cmsParentRule
            // 
            this.cmsParentRule.Name = "cmsParentRule";
            this.cmsParentRule.Size = new Size(61, 4);
            // 
            // sbParentAdd
            // 
            this.sbParentAdd.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.sbParentAdd.Location = new Point(512, 131);
            this.sbParentAdd.Name = "sbParentAdd";
            this.sbParentAdd.Size = new Size(75, 23);
            this.sbParentAdd.TabIndex = 2;
            this.sbParentAdd.Text = "A&dd";
            this.sbParentAdd.Click += new EventHandler(this.sbParentAdd_Click);
            // 
            // sbParentRemove
            // 
            this.sbParentRemove.Anchor = ((AnchorStyles)((AnchorStyles.Bottom | AnchorStyles.Right)));
            this.sbParentRemove.Enabled = false;
            this.sbParentRemove.Location = new Point(593, 131);
            this.sbParentRemove.Name = "sbParentRemove";
            this.sbParentRemove.Size = new Size(75, 23);
            this.sbParentRemove.TabIndex = 3;
            this.sbParentRemove.Text = "R&emove";
            this.sbParentRemove.Click += new EventHandler(this.sbParentRemove_Click);
            // 
            // ceDontAutoBlock
            // 
            this.ceDontAutoBlock.Location = new Point(3, 128);
            this.ceDontAutoBlock.Name = "ceDontAutoBlock";
            this.ceDontAutoBlock.Properties.AutoWidth = true;
            this.ceDontAutoBlock.Properties.Caption = "Do not automatically block cross-session processes where no parent rule is set";
            this.ceDontAutoBlock.Size = new Size(398, 20);
            this.ceDontAutoBlock.TabIndex = 4;
            // 
            // ApplicationExecutionPreventionRuleEditor
            // 
            this.AutoScaleDimensions = new SizeF(6F, 13F);
            this.ClientSize = new Size(690, 542);
            this.MinimumSize = new Size(650, 460);
            this.Name = "ApplicationExecutionPreventionRuleEditor";
            this.Text = "Add #Title Rule";
            this.Controls.SetChildIndex(this.CustomPanel, 0);
            ((ISupportInitialize)(this.CustomPanel)).EndInit();
            this.CustomPanel.ResumeLayout(false);
            this.CustomPanel.PerformLayout();
            ((ISupportInitialize)(this.tlParentRules)).EndInit();
            ((ISupportInitialize)(this.ceDontAutoBlock.Properties)).EndInit();
            this.ResumeLayout(false);
            this.PerformLayout();
        }
    }
}
