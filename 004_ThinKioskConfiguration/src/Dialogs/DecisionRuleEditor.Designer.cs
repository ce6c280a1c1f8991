namespace ThinKiosk.Configuration.Dialogs
{
	partial class DecisionRuleEditor<TConditionType, TActionType> where TConditionType : struct where TActionType : struct
	{
		private System.ComponentModel.IContainer components = null;

		protected override void Dispose(bool disposing)
		{
			if(disposing && (components != null))
			{
				components.Dispose();
			}
			base.Dispose(disposing);
		}

		#region Windows Form Designer generated code

		private void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			this.lcRuleName = new DevExpress.XtraEditors.LabelControl();
			this.teRuleName = new DevExpress.XtraEditors.TextEdit();
			this.ceRuleEnabled = new DevExpress.XtraEditors.CheckEdit();
			this.lcRuleAction = new DevExpress.XtraEditors.LabelControl();
			this.cbeRuleAction = new DevExpress.XtraEditors.ComboBoxEdit();
			this.sbCancel = new DevExpress.XtraEditors.SimpleButton();
			this.sbOK = new DevExpress.XtraEditors.SimpleButton();
			this.cbeConditionType = new DevExpress.XtraEditors.ComboBoxEdit();
			this.cbeOperator = new DevExpress.XtraEditors.ComboBoxEdit();
			this.cbeData = new DevExpress.XtraEditors.ComboBoxEdit();
			this.cbeRelationship = new DevExpress.XtraEditors.ComboBoxEdit();
			this.sbAdd = new DevExpress.XtraEditors.SimpleButton();
			this.sbRemove = new DevExpress.XtraEditors.SimpleButton();
			this.hlBrowse = new DevExpress.XtraEditors.HyperlinkLabelControl();
			this.tlRuleConditions = new DevExpress.XtraTreeList.TreeList();
			this.tlcCondition_Obj = new DevExpress.XtraTreeList.Columns.TreeListColumn();
			this.tlcCondition_Rel = new DevExpress.XtraTreeList.Columns.TreeListColumn();
			this.tlcCondition_Condition = new DevExpress.XtraTreeList.Columns.TreeListColumn();
			this.tlcCondition_Operator = new DevExpress.XtraTreeList.Columns.TreeListColumn();
			this.tlcCondition_Data = new DevExpress.XtraTreeList.Columns.TreeListColumn();
			this.cmsConditions = new System.Windows.Forms.ContextMenuStrip(this.components);
			this.tsmiConditionsRemove = new System.Windows.Forms.ToolStripMenuItem();
			this.dialogFileOpen = new System.Windows.Forms.OpenFileDialog();
			this.CustomPanel = new DevExpress.XtraEditors.PanelControl();
			this.pcPanelBase = new DevExpress.XtraEditors.PanelControl();
			this.pcPanelMain = new DevExpress.XtraEditors.PanelControl();
			this.pcPanelCategory = new DevExpress.XtraEditors.PanelControl();
			this.sbAllCategories = new DevExpress.XtraEditors.SimpleButton();
			this.cbeCategory = new DevExpress.XtraEditors.ComboBoxEdit();
			this.lcConditionCategory = new DevExpress.XtraEditors.LabelControl();
			this.pcPanelAction = new DevExpress.XtraEditors.PanelControl();
			this.cbeRuleActionFlags = new DevExpress.XtraEditors.CheckedComboBoxEdit();
			this.pcPanelEnabled = new DevExpress.XtraEditors.PanelControl();
			this.sbPreview = new DevExpress.XtraEditors.SimpleButton();
			((System.ComponentModel.ISupportInitialize)(this.teRuleName.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.ceRuleEnabled.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeRuleAction.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeConditionType.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeOperator.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeData.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeRelationship.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.tlRuleConditions)).BeginInit();
			this.cmsConditions.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelBase)).BeginInit();
			this.pcPanelBase.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelMain)).BeginInit();
			this.pcPanelMain.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelCategory)).BeginInit();
			this.pcPanelCategory.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.cbeCategory.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelAction)).BeginInit();
			this.pcPanelAction.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)(this.cbeRuleActionFlags.Properties)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelEnabled)).BeginInit();
			this.pcPanelEnabled.SuspendLayout();
			this.SuspendLayout();
			// 
			// lcRuleName
			// 
			this.lcRuleName.Location = new System.Drawing.Point(22, 12);
			this.lcRuleName.Name = "lcRuleName";
			this.lcRuleName.Size = new System.Drawing.Size(55, 13);
			this.lcRuleName.TabIndex = 0;
			this.lcRuleName.Text = "Rule Name:";
			// 
			// teRuleName
			// 
			this.teRuleName.Location = new System.Drawing.Point(83, 9);
			this.teRuleName.Name = "teRuleName";
			this.teRuleName.Size = new System.Drawing.Size(326, 20);
			this.teRuleName.TabIndex = 1;
			this.teRuleName.TextChanged += new System.EventHandler(this.teRuleName_TextChanged);
			// 
			// ceRuleEnabled
			// 
			this.ceRuleEnabled.Location = new System.Drawing.Point(0, 0);
			this.ceRuleEnabled.Name = "ceRuleEnabled";
			this.ceRuleEnabled.Properties.AutoWidth = true;
			this.ceRuleEnabled.Properties.Caption = "Rule Enabled: ";
			this.ceRuleEnabled.Properties.GlyphAlignment = DevExpress.Utils.HorzAlignment.Far;
			this.ceRuleEnabled.Size = new System.Drawing.Size(92, 20);
			this.ceRuleEnabled.TabIndex = 0;
			// 
			// lcRuleAction
			// 
			this.lcRuleAction.Location = new System.Drawing.Point(32, 3);
			this.lcRuleAction.Name = "lcRuleAction";
			this.lcRuleAction.Size = new System.Drawing.Size(34, 13);
			this.lcRuleAction.TabIndex = 0;
			this.lcRuleAction.Text = "Action:";
			// 
			// cbeRuleAction
			// 
			this.cbeRuleAction.Location = new System.Drawing.Point(72, 0);
			this.cbeRuleAction.Name = "cbeRuleAction";
			this.cbeRuleAction.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeRuleAction.Properties.Items.AddRange(new object[] {
			"Allow",
			"Deny"});
			this.cbeRuleAction.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeRuleAction.Size = new System.Drawing.Size(166, 20);
			this.cbeRuleAction.TabIndex = 1;
			// 
			// sbCancel
			// 
			this.sbCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.sbCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
			this.sbCancel.Location = new System.Drawing.Point(604, 507);
			this.sbCancel.Name = "sbCancel";
			this.sbCancel.Size = new System.Drawing.Size(75, 23);
			this.sbCancel.TabIndex = 6;
			this.sbCancel.Text = "&Cancel";
			this.sbCancel.Click += new System.EventHandler(this.sbCancel_Click);
			// 
			// sbOK
			// 
			this.sbOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.sbOK.Location = new System.Drawing.Point(442, 507);
			this.sbOK.Name = "sbOK";
			this.sbOK.Size = new System.Drawing.Size(75, 23);
			this.sbOK.TabIndex = 4;
			this.sbOK.Text = "OK";
			this.sbOK.Click += new System.EventHandler(this.sbOK_Click);
			// 
			// cbeConditionType
			// 
			this.cbeConditionType.Location = new System.Drawing.Point(72, 0);
			this.cbeConditionType.Name = "cbeConditionType";
			this.cbeConditionType.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeConditionType.Properties.DropDownRows = 20;
			this.cbeConditionType.Properties.Items.AddRange(new object[] {
			"Image Name",
			"File Size",
			"File Description",
			"Last Modified",
			"Image on System Drive",
			"Windows OS Binary",
			"Certificate Present",
			"Certificate Trusted",
			"Certificate Thumbprint",
			"Certificate Issued To",
			"Certificate Issued By"});
			this.cbeConditionType.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeConditionType.Size = new System.Drawing.Size(166, 20);
			this.cbeConditionType.TabIndex = 1;
			this.cbeConditionType.SelectedIndexChanged += new System.EventHandler(this.cbeConditionType_SelectedIndexChanged);
			// 
			// cbeOperator
			// 
			this.cbeOperator.Location = new System.Drawing.Point(244, 0);
			this.cbeOperator.Name = "cbeOperator";
			this.cbeOperator.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeOperator.Properties.Items.AddRange(new object[] {
			"is",
			"is not",
			"less than",
			"more than",
			"begins with",
			"ends with",
			"contains",
			"excludes"});
			this.cbeOperator.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeOperator.Size = new System.Drawing.Size(154, 20);
			this.cbeOperator.TabIndex = 2;
			this.cbeOperator.SelectedIndexChanged += new System.EventHandler(this.cbeOperator_SelectedIndexChanged);
			// 
			// cbeData
			// 
			this.cbeData.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.cbeData.Location = new System.Drawing.Point(404, 0);
			this.cbeData.Name = "cbeData";
			this.cbeData.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeData.Size = new System.Drawing.Size(264, 20);
			this.cbeData.TabIndex = 3;
			this.cbeData.TextChanged += new System.EventHandler(this.cbeData_TextChanged);
			this.cbeData.KeyPress += new System.Windows.Forms.KeyPressEventHandler(this.cbeData_KeyPress);
			// 
			// cbeRelationship
			// 
			this.cbeRelationship.Location = new System.Drawing.Point(0, 0);
			this.cbeRelationship.Name = "cbeRelationship";
			this.cbeRelationship.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeRelationship.Properties.Items.AddRange(new object[] {
			"And",
			"Or"});
			this.cbeRelationship.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeRelationship.Size = new System.Drawing.Size(66, 20);
			this.cbeRelationship.TabIndex = 0;
			this.cbeRelationship.SelectedIndexChanged += new System.EventHandler(this.cbeRelationship_SelectedIndexChanged);
			// 
			// sbAdd
			// 
			this.sbAdd.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.sbAdd.Location = new System.Drawing.Point(512, 26);
			this.sbAdd.Name = "sbAdd";
			this.sbAdd.Size = new System.Drawing.Size(75, 23);
			this.sbAdd.TabIndex = 5;
			this.sbAdd.Text = "&Add";
			this.sbAdd.Click += new System.EventHandler(this.sbAdd_Click);
			// 
			// sbRemove
			// 
			this.sbRemove.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
			this.sbRemove.Location = new System.Drawing.Point(593, 26);
			this.sbRemove.Name = "sbRemove";
			this.sbRemove.Size = new System.Drawing.Size(75, 23);
			this.sbRemove.TabIndex = 6;
			this.sbRemove.Text = "&Remove";
			this.sbRemove.Click += new System.EventHandler(this.sbRemove_Click);
			// 
			// hlBrowse
			// 
			this.hlBrowse.Cursor = System.Windows.Forms.Cursors.Hand;
			this.hlBrowse.Location = new System.Drawing.Point(404, 29);
			this.hlBrowse.Name = "hlBrowse";
			this.hlBrowse.Size = new System.Drawing.Size(35, 13);
			this.hlBrowse.TabIndex = 4;
			this.hlBrowse.Text = "Browse";
			// 
			// tlRuleConditions
			// 
			this.tlRuleConditions.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
			this.tlcCondition_Obj,
			this.tlcCondition_Rel,
			this.tlcCondition_Condition,
			this.tlcCondition_Operator,
			this.tlcCondition_Data});
			this.tlRuleConditions.ContextMenuStrip = this.cmsConditions;
			this.tlRuleConditions.Cursor = System.Windows.Forms.Cursors.Default;
			this.tlRuleConditions.Dock = System.Windows.Forms.DockStyle.Fill;
			this.tlRuleConditions.Location = new System.Drawing.Point(0, 156);
			this.tlRuleConditions.Name = "tlRuleConditions";
			this.tlRuleConditions.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.False;
			this.tlRuleConditions.OptionsFilter.AllowColumnMRUFilterList = false;
			this.tlRuleConditions.OptionsFilter.AllowFilterEditor = false;
			this.tlRuleConditions.OptionsFilter.AllowMRUFilterList = false;
			this.tlRuleConditions.OptionsSelection.EnableAppearanceFocusedCell = false;
			this.tlRuleConditions.OptionsSelection.KeepSelectedOnClick = false;
			this.tlRuleConditions.OptionsSelection.SelectNodesOnRightClick = true;
			this.tlRuleConditions.OptionsSelection.UseIndicatorForSelection = true;
			this.tlRuleConditions.OptionsView.CheckBoxStyle = DevExpress.XtraTreeList.DefaultNodeCheckBoxStyle.Check;
			this.tlRuleConditions.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
			this.tlRuleConditions.OptionsView.ShowFilterPanelMode = DevExpress.XtraTreeList.ShowFilterPanelMode.Never;
			this.tlRuleConditions.OptionsView.ShowIndicator = false;
			this.tlRuleConditions.OptionsView.ShowRoot = false;
			this.tlRuleConditions.Size = new System.Drawing.Size(668, 144);
			this.tlRuleConditions.TabIndex = 4;
			this.tlRuleConditions.FocusedNodeChanged += new DevExpress.XtraTreeList.FocusedNodeChangedEventHandler(this.tlRuleConditions_FocusedNodeChanged);
			this.tlRuleConditions.DoubleClick += new System.EventHandler(this.tlRuleConditions_DoubleClick);
			this.tlRuleConditions.MouseClick += new System.Windows.Forms.MouseEventHandler(this.tlRuleConditions_MouseClick);
			// 
			// tlcCondition_Obj
			// 
			this.tlcCondition_Obj.Caption = "Obj";
			this.tlcCondition_Obj.FieldName = "Obj";
			this.tlcCondition_Obj.Name = "tlcCondition_Obj";
			// 
			// tlcCondition_Rel
			// 
			this.tlcCondition_Rel.Caption = "Relationship";
			this.tlcCondition_Rel.FieldName = "Rel";
			this.tlcCondition_Rel.Name = "tlcCondition_Rel";
			this.tlcCondition_Rel.OptionsColumn.AllowEdit = false;
			this.tlcCondition_Rel.OptionsColumn.AllowFocus = false;
			this.tlcCondition_Rel.OptionsColumn.AllowMove = false;
			this.tlcCondition_Rel.OptionsColumn.AllowMoveToCustomizationForm = false;
			this.tlcCondition_Rel.OptionsColumn.AllowSort = false;
			this.tlcCondition_Rel.OptionsColumn.ReadOnly = true;
			this.tlcCondition_Rel.Visible = true;
			this.tlcCondition_Rel.VisibleIndex = 0;
			this.tlcCondition_Rel.Width = 66;
			// 
			// tlcCondition_Condition
			// 
			this.tlcCondition_Condition.Caption = "Condition";
			this.tlcCondition_Condition.FieldName = "Condition";
			this.tlcCondition_Condition.Name = "tlcCondition_Condition";
			this.tlcCondition_Condition.OptionsColumn.AllowEdit = false;
			this.tlcCondition_Condition.OptionsColumn.AllowFocus = false;
			this.tlcCondition_Condition.OptionsColumn.AllowMove = false;
			this.tlcCondition_Condition.OptionsColumn.AllowMoveToCustomizationForm = false;
			this.tlcCondition_Condition.OptionsColumn.AllowSort = false;
			this.tlcCondition_Condition.OptionsColumn.ReadOnly = true;
			this.tlcCondition_Condition.Visible = true;
			this.tlcCondition_Condition.VisibleIndex = 1;
			this.tlcCondition_Condition.Width = 158;
			// 
			// tlcCondition_Operator
			// 
			this.tlcCondition_Operator.Caption = "Operator";
			this.tlcCondition_Operator.FieldName = "Operator";
			this.tlcCondition_Operator.Name = "tlcCondition_Operator";
			this.tlcCondition_Operator.OptionsColumn.AllowEdit = false;
			this.tlcCondition_Operator.OptionsColumn.AllowFocus = false;
			this.tlcCondition_Operator.OptionsColumn.AllowMove = false;
			this.tlcCondition_Operator.OptionsColumn.AllowMoveToCustomizationForm = false;
			this.tlcCondition_Operator.OptionsColumn.AllowSort = false;
			this.tlcCondition_Operator.OptionsColumn.ReadOnly = true;
			this.tlcCondition_Operator.Visible = true;
			this.tlcCondition_Operator.VisibleIndex = 2;
			this.tlcCondition_Operator.Width = 85;
			// 
			// tlcCondition_Data
			// 
			this.tlcCondition_Data.Caption = "Value";
			this.tlcCondition_Data.FieldName = "Value";
			this.tlcCondition_Data.Name = "tlcCondition_Data";
			this.tlcCondition_Data.OptionsColumn.AllowEdit = false;
			this.tlcCondition_Data.OptionsColumn.AllowFocus = false;
			this.tlcCondition_Data.OptionsColumn.AllowMove = false;
			this.tlcCondition_Data.OptionsColumn.AllowMoveToCustomizationForm = false;
			this.tlcCondition_Data.OptionsColumn.AllowSort = false;
			this.tlcCondition_Data.OptionsColumn.ReadOnly = true;
			this.tlcCondition_Data.Visible = true;
			this.tlcCondition_Data.VisibleIndex = 3;
			this.tlcCondition_Data.Width = 357;
			// 
			// cmsConditions
			// 
			this.cmsConditions.Items.AddRange(new System.Windows.Forms.ToolStripItem[] {
			this.tsmiConditionsRemove});
			this.cmsConditions.Name = "cmsApps";
			this.cmsConditions.Size = new System.Drawing.Size(118, 26);
			// 
			// tsmiConditionsRemove
			// 
			this.tsmiConditionsRemove.Name = "tsmiConditionsRemove";
			this.tsmiConditionsRemove.Size = new System.Drawing.Size(117, 22);
			this.tsmiConditionsRemove.Text = "Remove";
			// 
			// dialogFileOpen
			// 
			this.dialogFileOpen.Filter = "All Files|*.*";
			this.dialogFileOpen.SupportMultiDottedExtensions = true;
			// 
			// CustomPanel
			// 
			this.CustomPanel.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.CustomPanel.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.CustomPanel.Location = new System.Drawing.Point(11, 339);
			this.CustomPanel.Name = "CustomPanel";
			this.CustomPanel.Size = new System.Drawing.Size(668, 154);
			this.CustomPanel.TabIndex = 3;
			this.CustomPanel.Visible = false;
			// 
			// pcPanelBase
			// 
			this.pcPanelBase.Anchor = ((System.Windows.Forms.AnchorStyles)((((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Bottom) | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.pcPanelBase.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pcPanelBase.Controls.Add(this.tlRuleConditions);
			this.pcPanelBase.Controls.Add(this.pcPanelMain);
			this.pcPanelBase.Controls.Add(this.pcPanelCategory);
			this.pcPanelBase.Controls.Add(this.pcPanelAction);
			this.pcPanelBase.Controls.Add(this.pcPanelEnabled);
			this.pcPanelBase.Location = new System.Drawing.Point(11, 39);
			this.pcPanelBase.Name = "pcPanelBase";
			this.pcPanelBase.Size = new System.Drawing.Size(668, 300);
			this.pcPanelBase.TabIndex = 2;
			// 
			// pcPanelMain
			// 
			this.pcPanelMain.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pcPanelMain.Controls.Add(this.sbRemove);
			this.pcPanelMain.Controls.Add(this.sbAdd);
			this.pcPanelMain.Controls.Add(this.hlBrowse);
			this.pcPanelMain.Controls.Add(this.cbeData);
			this.pcPanelMain.Controls.Add(this.cbeOperator);
			this.pcPanelMain.Controls.Add(this.cbeConditionType);
			this.pcPanelMain.Controls.Add(this.cbeRelationship);
			this.pcPanelMain.Dock = System.Windows.Forms.DockStyle.Top;
			this.pcPanelMain.Location = new System.Drawing.Point(0, 92);
			this.pcPanelMain.Name = "pcPanelMain";
			this.pcPanelMain.Size = new System.Drawing.Size(668, 64);
			this.pcPanelMain.TabIndex = 3;
			// 
			// pcPanelCategory
			// 
			this.pcPanelCategory.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pcPanelCategory.Controls.Add(this.sbAllCategories);
			this.pcPanelCategory.Controls.Add(this.cbeCategory);
			this.pcPanelCategory.Controls.Add(this.lcConditionCategory);
			this.pcPanelCategory.Dock = System.Windows.Forms.DockStyle.Top;
			this.pcPanelCategory.Location = new System.Drawing.Point(0, 66);
			this.pcPanelCategory.Name = "pcPanelCategory";
			this.pcPanelCategory.Size = new System.Drawing.Size(668, 26);
			this.pcPanelCategory.TabIndex = 2;
			this.pcPanelCategory.Visible = false;
			// 
			// sbAllCategories
			// 
			this.sbAllCategories.Location = new System.Drawing.Point(244, 0);
			this.sbAllCategories.Name = "sbAllCategories";
			this.sbAllCategories.Size = new System.Drawing.Size(20, 20);
			this.sbAllCategories.TabIndex = 2;
			this.sbAllCategories.Text = "...";
			this.sbAllCategories.ToolTip = "Reset to All Gategories";
			this.sbAllCategories.Click += new System.EventHandler(this.sbAllCategories_Click);
			// 
			// cbeCategory
			// 
			this.cbeCategory.Location = new System.Drawing.Point(72, 0);
			this.cbeCategory.Name = "cbeCategory";
			this.cbeCategory.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeCategory.Properties.DropDownRows = 20;
			this.cbeCategory.Properties.Items.AddRange(new object[] {
			"Image Name",
			"File Size",
			"File Description",
			"Last Modified",
			"Image on System Drive",
			"Windows OS Binary",
			"Certificate Present",
			"Certificate Trusted",
			"Certificate Thumbprint",
			"Certificate Issued To",
			"Certificate Issued By"});
			this.cbeCategory.Properties.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor;
			this.cbeCategory.Size = new System.Drawing.Size(166, 20);
			this.cbeCategory.TabIndex = 1;
			this.cbeCategory.SelectedIndexChanged += new System.EventHandler(this.cbeCategory_SelectedIndexChanged);
			// 
			// lcConditionCategory
			// 
			this.lcConditionCategory.Location = new System.Drawing.Point(17, 3);
			this.lcConditionCategory.Name = "lcConditionCategory";
			this.lcConditionCategory.Size = new System.Drawing.Size(49, 13);
			this.lcConditionCategory.TabIndex = 0;
			this.lcConditionCategory.Text = "Category:";
			// 
			// pcPanelAction
			// 
			this.pcPanelAction.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pcPanelAction.Controls.Add(this.cbeRuleAction);
			this.pcPanelAction.Controls.Add(this.cbeRuleActionFlags);
			this.pcPanelAction.Controls.Add(this.lcRuleAction);
			this.pcPanelAction.Dock = System.Windows.Forms.DockStyle.Top;
			this.pcPanelAction.Location = new System.Drawing.Point(0, 28);
			this.pcPanelAction.Name = "pcPanelAction";
			this.pcPanelAction.Size = new System.Drawing.Size(668, 38);
			this.pcPanelAction.TabIndex = 1;
			// 
			// cbeRuleActionFlags
			// 
			this.cbeRuleActionFlags.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) | System.Windows.Forms.AnchorStyles.Right)));
			this.cbeRuleActionFlags.Location = new System.Drawing.Point(72, 0);
			this.cbeRuleActionFlags.Name = "cbeRuleActionFlags";
			this.cbeRuleActionFlags.Properties.Buttons.AddRange(new DevExpress.XtraEditors.Controls.EditorButton[] {
			new DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)});
			this.cbeRuleActionFlags.Size = new System.Drawing.Size(326, 20);
			this.cbeRuleActionFlags.TabIndex = 2;
			this.cbeRuleActionFlags.Visible = false;
			this.cbeRuleActionFlags.EditValueChanged += new System.EventHandler(this.cbeRuleActionFlags_EditValueChanged);
			// 
			// pcPanelEnabled
			// 
			this.pcPanelEnabled.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.pcPanelEnabled.Controls.Add(this.ceRuleEnabled);
			this.pcPanelEnabled.Dock = System.Windows.Forms.DockStyle.Top;
			this.pcPanelEnabled.Location = new System.Drawing.Point(0, 0);
			this.pcPanelEnabled.Name = "pcPanelEnabled";
			this.pcPanelEnabled.Size = new System.Drawing.Size(668, 28);
			this.pcPanelEnabled.TabIndex = 0;
			// 
			// sbPreview
			// 
			this.sbPreview.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
			this.sbPreview.Enabled = false;
			this.sbPreview.Location = new System.Drawing.Point(523, 507);
			this.sbPreview.Name = "sbPreview";
			this.sbPreview.Size = new System.Drawing.Size(75, 23);
			this.sbPreview.TabIndex = 5;
			this.sbPreview.Text = "Pre&view";
			this.sbPreview.Click += new System.EventHandler(this.sbPreview_Click);
			// 
			// DecisionRuleEditor
			// 
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.ClientSize = new System.Drawing.Size(690, 542);
			this.Controls.Add(this.sbCancel);
			this.Controls.Add(this.sbPreview);
			this.Controls.Add(this.sbOK);
			this.Controls.Add(this.CustomPanel);
			this.Controls.Add(this.pcPanelBase);
			this.Controls.Add(this.teRuleName);
			this.Controls.Add(this.lcRuleName);
			this.IconOptions.Image = global::ThinKiosk.Configuration.Properties.Resources.Profile_16px;
			this.MaximizeBox = false;
			this.MinimizeBox = false;
			this.MinimumSize = new System.Drawing.Size(650, 410);
			this.Name = "DecisionRuleEditor";
			this.ShowInTaskbar = false;
			this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
			this.Text = "#Title";
			((System.ComponentModel.ISupportInitialize)(this.teRuleName.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.ceRuleEnabled.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeRuleAction.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeConditionType.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeOperator.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeData.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.cbeRelationship.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.tlRuleConditions)).EndInit();
			this.cmsConditions.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.CustomPanel)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelBase)).EndInit();
			this.pcPanelBase.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)(this.pcPanelMain)).EndInit();
			this.pcPanelMain.ResumeLayout(false);
			this.pcPanelMain.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelCategory)).EndInit();
			this.pcPanelCategory.ResumeLayout(false);
			this.pcPanelCategory.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.cbeCategory.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelAction)).EndInit();
			this.pcPanelAction.ResumeLayout(false);
			this.pcPanelAction.PerformLayout();
			((System.ComponentModel.ISupportInitialize)(this.cbeRuleActionFlags.Properties)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.pcPanelEnabled)).EndInit();
			this.pcPanelEnabled.ResumeLayout(false);
			this.pcPanelEnabled.PerformLayout();
			this.ResumeLayout(false);
			this.PerformLayout();
		}

		#endregion

		private DevExpress.XtraEditors.CheckEdit ceRuleEnabled;
		private DevExpress.XtraEditors.ComboBoxEdit cbeRuleAction;
		private DevExpress.XtraEditors.ComboBoxEdit cbeConditionType;
		private DevExpress.XtraEditors.ComboBoxEdit cbeOperator;
		private DevExpress.XtraEditors.ComboBoxEdit cbeData;
		private DevExpress.XtraEditors.ComboBoxEdit cbeRelationship;
		private DevExpress.XtraEditors.HyperlinkLabelControl hlBrowse;
		private DevExpress.XtraTreeList.TreeList tlRuleConditions;
		private DevExpress.XtraTreeList.Columns.TreeListColumn tlcCondition_Rel;
		private DevExpress.XtraTreeList.Columns.TreeListColumn tlcCondition_Condition;
		private DevExpress.XtraTreeList.Columns.TreeListColumn tlcCondition_Operator;
		private DevExpress.XtraTreeList.Columns.TreeListColumn tlcCondition_Data;
		private DevExpress.XtraTreeList.Columns.TreeListColumn tlcCondition_Obj;
		private System.Windows.Forms.OpenFileDialog dialogFileOpen;
		private System.Windows.Forms.ContextMenuStrip cmsConditions;
		private System.Windows.Forms.ToolStripMenuItem tsmiConditionsRemove;
		private DevExpress.XtraEditors.LabelControl lcRuleName;
		private DevExpress.XtraEditors.TextEdit teRuleName;
		private DevExpress.XtraEditors.LabelControl lcRuleAction;
		private DevExpress.XtraEditors.SimpleButton sbCancel;
		private DevExpress.XtraEditors.SimpleButton sbOK;
		private DevExpress.XtraEditors.SimpleButton sbAdd;
		private DevExpress.XtraEditors.SimpleButton sbRemove;
		protected DevExpress.XtraEditors.PanelControl CustomPanel;
		private DevExpress.XtraEditors.PanelControl pcPanelBase;
		private DevExpress.XtraEditors.PanelControl pcPanelMain;
		private DevExpress.XtraEditors.PanelControl pcPanelCategory;
		private DevExpress.XtraEditors.LabelControl lcConditionCategory;
		private DevExpress.XtraEditors.ComboBoxEdit cbeCategory;
		internal DevExpress.XtraEditors.SimpleButton sbAllCategories;
		private DevExpress.XtraEditors.PanelControl pcPanelAction;
		private DevExpress.XtraEditors.PanelControl pcPanelEnabled;
		private DevExpress.XtraEditors.SimpleButton sbPreview;
		private DevExpress.XtraEditors.CheckedComboBoxEdit cbeRuleActionFlags;
	}
}
