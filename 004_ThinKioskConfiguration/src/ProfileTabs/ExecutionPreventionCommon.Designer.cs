using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Dialogs;
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList;
using DevExpress.Utils;          

namespace ThinKiosk.Configuration.ProfileTabs
{
    partial class ExecutionPreventionCommon<TConditionType, TActionType> 
        : ProfileTabControl, IEditorBrowser<TConditionType> 
        where TConditionType : struct 
        where TActionType : struct
    {
        private IContainer components;
        protected CheckEdit CustomCheckBox;
        protected PanelControl CustomPanel;

        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
            this.gcExecutionPrevention = new DevExpress.XtraEditors.GroupControl();
            this.panelConfig = new DevExpress.XtraEditors.PanelControl();
            this.tlRules = new DevExpress.XtraTreeList.TreeList();
            this.tlcRule_Obj = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Name = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Enabled = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Action = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.tlcRule_Custom = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            this.cmsRules = new System.Windows.Forms.ContextMenuStrip(this.components);
            this.tsmiRulesAdd = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiRulesEdit = new System.Windows.Forms.ToolStripMenuItem();
            this.tsmiRulesRemove = new System.Windows.Forms.ToolStripMenuItem();
            this.CustomPanel = new DevExpress.XtraEditors.PanelControl();
            this.ceEnableLogging = new DevExpress.XtraEditors.CheckEdit();
            this.CustomCheckBox = new DevExpress.XtraEditors.CheckEdit();
            this.cePassiveMode = new DevExpress.XtraEditors.CheckEdit();
            this.lblRequireEnterprisePlus = new DevExpress.XtraEditors.LabelControl();
            this.ceEnabled = new DevExpress.XtraEditors.CheckEdit();
            ((System.ComponentModel.ISupportInitialize)(this.gcExecutionPrevention)).BeginInit();
            this.gcExecutionPrevention.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelConfig)).BeginInit();
            this.panelConfig.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlRules)).BeginInit();
            this.cmsRules.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLogging.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassiveMode.Properties)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).BeginInit();
            this.SuspendLayout();
            // 
            // gcExecutionPrevention
            // 
            this.gcExecutionPrevention.Controls.Add(this.panelConfig);
            this.gcExecutionPrevention.Controls.Add(this.lblRequireEnterprisePlus);
            this.gcExecutionPrevention.Controls.Add(this.ceEnabled);
            this.gcExecutionPrevention.Dock = System.Windows.Forms.DockStyle.Top;
            this.gcExecutionPrevention.Location = new System.Drawing.Point(0, 0);
            this.gcExecutionPrevention.Name = "gcExecutionPrevention";
            this.gcExecutionPrevention.Size = new System.Drawing.Size(600, 716);
            this.gcExecutionPrevention.TabIndex = 0;
            this.gcExecutionPrevention.Text = "#Title";
            // 
            // panelConfig
            // 
            this.panelConfig.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.panelConfig.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.panelConfig.Controls.Add(this.tlRules);
            this.panelConfig.Controls.Add(this.CustomPanel);
            this.panelConfig.Controls.Add(this.ceEnableLogging);
            this.panelConfig.Controls.Add(this.CustomCheckBox);
            this.panelConfig.Controls.Add(this.cePassiveMode);
            this.panelConfig.Enabled = false;
            this.panelConfig.Location = new System.Drawing.Point(29, 59);
            this.panelConfig.Name = "panelConfig";
            this.panelConfig.Size = new System.Drawing.Size(539, 637);
            this.panelConfig.TabIndex = 2;
            // 
            // tlRules
            // 
            this.tlRules.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) 
            | System.Windows.Forms.AnchorStyles.Left) 
            | System.Windows.Forms.AnchorStyles.Right)));
            this.tlRules.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            this.tlcRule_Obj,
            this.tlcRule_Name,
            this.tlcRule_Enabled,
            this.tlcRule_Action,
            this.tlcRule_Custom});
            this.tlRules.ContextMenuStrip = this.cmsRules;
            this.tlRules.CustomizationFormBounds = new System.Drawing.Rectangle(406, 570, 260, 232);
            this.tlRules.Location = new System.Drawing.Point(0, 51);
            this.tlRules.Name = "tlRules";
            this.tlRules.OptionsSelection.EnableAppearanceFocusedCell = false;
            this.tlRules.OptionsSelection.EnableAppearanceHotTrackedRow = DevExpress.Utils.DefaultBoolean.True;
            this.tlRules.OptionsSelection.KeepSelectedOnClick = false;
            this.tlRules.OptionsSelection.SelectNodesOnRightClick = true;
            this.tlRules.OptionsSelection.UseIndicatorForSelection = true;
            this.tlRules.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFocus;
            this.tlRules.OptionsView.ShowIndicator = false;
            this.tlRules.OptionsView.ShowRoot = false;
            this.tlRules.Size = new System.Drawing.Size(539, 481);
            this.tlRules.TabIndex = 3;
            this.tlRules.DoubleClick += new System.EventHandler(this.tlRules_DoubleClick);
            this.tlRules.MouseClick += new System.Windows.Forms.MouseEventHandler(this.tlRules_MouseClick);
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
            this.tlcRule_Enabled.Width = 120;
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
            this.tlcRule_Action.Width = 130;
            // 
            // tlcRule_Custom
            // 
            this.tlcRule_Custom.Caption = "Custom";
            this.tlcRule_Custom.FieldName = "Custom";
            this.tlcRule_Custom.Name = "tlcRule_Custom";
            this.tlcRule_Custom.Visible = true;
            this.tlcRule_Custom.VisibleIndex = 3;
            this.tlcRule_Custom.Width = 130;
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
            this.tsmiRulesEdit.Text = "Edit";
            this.tsmiRulesEdit.Click += new System.EventHandler(this.tsmiRulesEdit_Click);
            // 
            // tsmiRulesRemove
            // 
            this.tsmiRulesRemove.Name = "tsmiRulesRemove";
            this.tsmiRulesRemove.Size = new System.Drawing.Size(117, 22);
            this.tsmiRulesRemove.Text = "Remove";
            // 
            // CustomPanel
            // 
            this.CustomPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            this.CustomPanel.Dock = System.Windows.Forms.DockStyle.Bottom;
            this.CustomPanel.Location = new System.Drawing.Point(0, 533);
            this.CustomPanel.Name = "CustomPanel";
            this.CustomPanel.Size = new System.Drawing.Size(539, 104);
            this.CustomPanel.TabIndex = 4;
            this.CustomPanel.Visible = false;
            // 
            // ceEnableLogging
            // 
            this.ceEnableLogging.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.ceEnableLogging.Location = new System.Drawing.Point(426, 26);
            this.ceEnableLogging.Name = "ceEnableLogging";
            this.ceEnableLogging.Properties.AutoWidth = true;
            this.ceEnableLogging.Properties.Caption = "Enable rule logging";
            this.ceEnableLogging.Size = new System.Drawing.Size(113, 20);
            this.ceEnableLogging.TabIndex = 2;
            // 
            // CustomCheckBox
            // 
            this.CustomCheckBox.Location = new System.Drawing.Point(1, 26);
            this.CustomCheckBox.Name = "CustomCheckBox";
            this.CustomCheckBox.Properties.AutoWidth = true;
            this.CustomCheckBox.Properties.Caption = "#CustomCheckBox";
            this.CustomCheckBox.Size = new System.Drawing.Size(114, 20);
            this.CustomCheckBox.TabIndex = 1;
            this.CustomCheckBox.Visible = false;
            // 
            // cePassiveMode
            // 
            this.cePassiveMode.Location = new System.Drawing.Point(1, 1);
            this.cePassiveMode.Name = "cePassiveMode";
            this.cePassiveMode.Properties.AutoWidth = true;
            this.cePassiveMode.Properties.Caption = "Passive mode";
            this.cePassiveMode.Size = new System.Drawing.Size(88, 20);
            this.cePassiveMode.TabIndex = 0;
            // 
            // lblRequireEnterprisePlus
            // 
            this.lblRequireEnterprisePlus.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
            this.lblRequireEnterprisePlus.Location = new System.Drawing.Point(396, 37);
            this.lblRequireEnterprisePlus.Name = "lblRequireEnterprisePlus";
            this.lblRequireEnterprisePlus.Size = new System.Drawing.Size(172, 13);
            this.lblRequireEnterprisePlus.TabIndex = 1;
            this.lblRequireEnterprisePlus.Text = "* requires an Enterprise Plus license";
            // 
            // ceEnabled
            // 
            this.ceEnabled.Location = new System.Drawing.Point(19, 34);
            this.ceEnabled.Name = "ceEnabled";
            this.ceEnabled.Properties.AutoWidth = true;
            this.ceEnabled.Properties.Caption = "Enable #Title";
            this.ceEnabled.Size = new System.Drawing.Size(86, 20);
            this.ceEnabled.TabIndex = 0;
            this.ceEnabled.CheckedChanged += new System.EventHandler(this.ceEnabled_CheckedChanged);
            // 
            // ExecutionPreventionCommon
            // 
            this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
            this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
            this.Category = "Execution Prevention";
            this.Controls.Add(this.gcExecutionPrevention);
            this.Name = "ExecutionPreventionCommon";
            this.Size = new System.Drawing.Size(600, 716);
            ((System.ComponentModel.ISupportInitialize)(this.gcExecutionPrevention)).EndInit();
            this.gcExecutionPrevention.ResumeLayout(false);
            this.gcExecutionPrevention.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.panelConfig)).EndInit();
            this.panelConfig.ResumeLayout(false);
            this.panelConfig.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(this.tlRules)).EndInit();
            this.cmsRules.ResumeLayout(false);
            ((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnableLogging.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.CustomCheckBox.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.cePassiveMode.Properties)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(this.ceEnabled.Properties)).EndInit();
            this.ResumeLayout(false);

        }

        private GroupControl gcExecutionPrevention;
        private LabelControl lblRequireEnterprisePlus;
        private PanelControl panelConfig;
        private TreeList tlRules;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Obj;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Name;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Enabled;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Action;
        private CheckEdit cePassiveMode;
        private CheckEdit ceEnabled;
        private CheckEdit ceEnableLogging;
        private ContextMenuStrip cmsRules;
        private ToolStripMenuItem tsmiRulesAdd;
        private ToolStripMenuItem tsmiRulesEdit;
        private ToolStripMenuItem tsmiRulesRemove;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcRule_Custom;
    }
}
