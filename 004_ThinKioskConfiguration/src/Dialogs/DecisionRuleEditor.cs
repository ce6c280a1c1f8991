/*
 * Generic dialog that edits one decision rule: a name, an enabled flag, an action (one enum value,
 * or a set of flags when TActionType carries [Flags]) and an ordered list of conditions shown in
 * the tree list. The constructor stores the collaborators and wires clipboard, remove and drag
 * helpers to the tree. OnLoad fills the combos from enums and either starts blank (Rule is null)
 * or loads the given Rule into them. Each tree node keeps its Condition object in column 0 and
 * display strings in columns 1 to 4, and the first node's relationship text is always blank. Every
 * input change runs ValidateUserEntry, which enables Add, Remove, Preview and OK; OK builds a new
 * Rule from the nodes and the virtual hooks that derived classes override.
 */
using DevExpress.Data.Filtering;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraTreeList;
using ThinKiosk.Configuration.Controls;
using ThinKiosk.Configuration.Properties;
using PrileRex.Core.ComponentModel;
using PrileRex.Core.DecisionEngine.Configuration;
using PrileRex.Core.Products;
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Dialogs
{
	internal partial class DecisionRuleEditor<TConditionType, TActionType> : XtraForm where TConditionType : struct where TActionType : struct
	{
		#region Class Members...

		/// <summary>
		/// Holds the rule to edit before load, where null means add mode; OK replaces it with a
		/// newly built rule and Cancel sets it to null.
		/// </summary>
		public Rule<TConditionType, TActionType> Rule { get; private set; }

		#endregion

		#region Helper Properties

		/// <summary>
		/// Passed to the enum loading and tooltip helpers that fill the combos.
		/// </summary>
		public ProductType Product { get; } = ProductType.ThinStealth;

		/// <summary>
		/// Inserted into the window caption as "Add {Title} Rule" or "Edit {Title} Rule".
		/// </summary>
		public string Title { get; } = string.Empty;

		#endregion

		#region Private Members...

		/// <summary>
		/// Clipboard copy and paste of conditions through the tree's context menu.
		/// </summary>
		private readonly ClipboardMenuHelper menuHelper = null;
		/// <summary>
		/// Wires the context menu's Remove item to the same path as the Remove button.
		/// </summary>
		private readonly RemoveActionHelper removeHelper = null;
		/// <summary>
		/// Lets the user reorder conditions by dragging and keeps the relationship column
		/// consistent afterwards.
		/// </summary>
		private readonly TreeListDragHelper dragHelper = null;

		/// <summary>
		/// Merges the checked flags into one TActionType when the flags combo is read; null when a
		/// shorter constructor was used.
		/// </summary>
		private Func<TActionType, TActionType, TActionType> actionCombiner = null;
		/// <summary>
		/// Passed to SetValue and TrySetDefault on the flags combo.
		/// </summary>
		private Func<TActionType, TActionType, bool> actionComparitor = null;
		/// <summary>
		/// When null, the Browse link is hidden and Preview stays disabled.
		/// </summary>
		private IEditorBrowser<TConditionType> linkBrowser = null;

		/// <summary>
		/// Value type of the last chosen condition type; SetConditionData rebuilds the data editor
		/// only when this changes or when forced.
		/// </summary>
		private ValueTypes lastConditionDataType;
		/// <summary>
		/// Set by SetLockedState; OnLoad then keeps the name and enabled state and hides the
		/// enabled and action panels.
		/// </summary>
		private bool isLockedState = false;
		private bool showCategories = false;
		/// <summary>
		/// True when TActionType has FlagsAttribute; it decides which of the two action combos is
		/// used everywhere.
		/// </summary>
		private bool actionIsFlags = false;

		#endregion

		#region Constructors...

		/// <summary>
		/// Used by the WinForms designer; passes "#Title" and no browser, rule or action delegates.
		/// </summary>
		public DecisionRuleEditor()
		: this(default(ProductType), "#Title", null, null, null, null)
		{
			// needed for WinForms designer support
		}

		public DecisionRuleEditor(ProductType product)
		: this(product, "#Title", null, null, null, null)
		{
		}

		public DecisionRuleEditor(ProductType product, string title)
		: this(product, title, null, null, null, null)
		{
		}

		public DecisionRuleEditor(ProductType product, string title, IEditorBrowser<TConditionType> browser)
		: this(product, title, browser, null, null, null)
		{
		}

		public DecisionRuleEditor(ProductType product, string title, Rule<TConditionType, TActionType> rule)
		: this(product, title, null, rule, null, null)
		{
		}

		public DecisionRuleEditor(ProductType product, string title, IEditorBrowser<TConditionType> browser, Rule<TConditionType, TActionType> rule)
		: this(product, title, browser, rule, null, null)
		{
		}

		/// <summary>
		/// Stores the arguments only; the rule is not shown until OnLoad runs.
		/// </summary>
		public DecisionRuleEditor(ProductType product, string title, IEditorBrowser<TConditionType> browser, Rule<TConditionType, TActionType> rule, Func<TActionType, TActionType, TActionType> combiner, Func<TActionType, TActionType, bool> comparitor)
		{
			InitializeComponent();
			// Enter and Escape answer as OK and Cancel.
			AcceptButton = sbOK;
			CancelButton = sbCancel;

			linkBrowser = browser;

			actionCombiner = combiner;
			actionComparitor = comparitor;
			actionIsFlags = typeof(TActionType).TryGetAttribute<FlagsAttribute>(out var _);

			Icon = Icon.FromHandle(Resources.Profile_16px.GetHicon());
			Product = product;
			Title = title;

			Rule = rule;

			// Copy hands out the Condition of the first selected node, and Paste appends it as a
			// new checked node, blanking its relationship text when the tree is empty.
			menuHelper = new ClipboardMenuHelper(cmsConditions, tlRuleConditions)
			{
				AddHandler = new ClipboardHandler<Condition<TConditionType>>
				{
					QueryCopyHandler = () =>
					{
						return tlRuleConditions.Selection.Count > 0;
					},

					CopyDataHandler = () =>
					{
						return (Condition<TConditionType>)tlRuleConditions.Selection[0][0];
					},

					PasteDataHandler = (cond) =>
					{
						tlRuleConditions.SetNodeCheckState(tlRuleConditions.Nodes.Add(new object[] { cond, tlRuleConditions.Nodes.Count == 0 ? "" : cond.Relationship.GetDescription(), cond.Type.GetDescription().ExpandMacros(), cond.Operator.GetDescription(), GetDisplayValue(cond.Type, cond.Data) }), CheckState.Checked);
						// Column widths and button states must follow the new node.
						ResizeColumns();

						ValidateUserEntry();
					}
				}
			};

			// Removal acts on the focused node through sbRemove_Click, so the removed condition is
			// also copied back into the editors.
			removeHelper = new RemoveActionHelper(tsmiConditionsRemove, tlRuleConditions)
			{
				QueryRemoveHandler = () =>
				{
					return tlRuleConditions.Selection.Count > 0;
				},

				RemoveActionHandler = () =>
				{
					sbRemove_Click(sbRemove, new EventArgs());
				}
			};

			dragHelper = new TreeListDragHelper(tlRuleConditions)
			{
				BeforeDrag = (node) =>
				{
					// The dragged node may have been first, with blank relationship text, so its
					// text is restored before it moves.
					node[1] = ((Condition<TConditionType>)node[0]).Relationship.GetDescription();
				},

				AfterDrag = (node) =>
				{
					// when dragging/dropping nodes the relationship description needs to be reset
					for (int i = 0; i < tlRuleConditions.Nodes.Count; i++)
					{
						var rel = (Condition<TConditionType>)tlRuleConditions.Nodes[i][0];
						// After a drop the first node gets blank text and every other node shows
						// its own relationship.
						tlRuleConditions.Nodes[i][1] = i == 0 ? "" : rel.Relationship.GetDescription();
					}
				}
			};
		}

		#endregion

		#region Event Handlers...

		protected override void OnLoad(EventArgs e)
		{
			base.OnLoad(e);

			// Replaces the designer's "All Files" filter with executables and libraries.
			dialogFileOpen.Filter = "Executable Files (*.exe, *.dll)|*.exe;*.dll";
			dialogFileOpen.FilterIndex = 1;
			dialogFileOpen.FileName = "";
			dialogFileOpen.Title = "Select Source File";
			dialogFileOpen.SupportMultiDottedExtensions = true;

			if(actionIsFlags)
			{
				cbeRuleActionFlags.LoadFromEnum<TActionType>(Product);
			}
			else
			{
				cbeRuleAction.LoadFromEnum<TActionType>(Product);
			}

			cbeRuleAction.Visible = !actionIsFlags;
			cbeRuleActionFlags.Visible = actionIsFlags;

			cbeRelationship.LoadFromEnum<ConditionRelationship>(Product);

			// When this changes the selection, cbeCategory_SelectedIndexChanged fills the
			// condition type list, and its selection in turn loads the operators and the data
			// editor.
			showCategories = cbeCategory.TryLoadCategoriesFromEnum<TConditionType>();
			pcPanelCategory.Visible = showCategories;
			cbeCategory.SelectedIndex = 0;

			cbeOperator.EnableEditorHintToolTip<ConditionOperator>(Product);

			// The base panel either stops at a visible custom panel or takes over its space. With
			// the designer values (custom panel top 339, height 154, base top 39) the height is
			// 300 when the panel is visible and 454 when it is not.
			if(CustomPanel.Visible == true)
			{
				pcPanelBase.Height = CustomPanel.Top - pcPanelBase.Top;
			}
			else
			{
				pcPanelBase.Height = CustomPanel.Top + CustomPanel.Height - pcPanelBase.Top;
			}

			// Add mode: name blank, rule enabled, defaults chosen for the action, relationship and
			// operator.
			if(Rule == null)
			{
				if(!isLockedState)
				{
					teRuleName.Text = string.Empty;
					ceRuleEnabled.Checked = true;
				}

				if(actionIsFlags)
				{
					if(cbeRuleActionFlags.TrySetDefault(actionComparitor) == false)
					{
						// With no default found, the flags combo is set to the zero value of
						// TActionType.
						cbeRuleActionFlags.SetValue(default(TActionType), actionComparitor);
					}
				}
				else
				{
					if(cbeRuleAction.TrySetDefault<TActionType>() == false)
					{
						cbeRuleAction.SelectedIndex = 0;
					}
				}

				if(cbeRelationship.TrySetDefault<ConditionRelationship>() == false)
				{
					cbeRelationship.SelectedIndex = 0;
				}

				if(cbeOperator.TrySetDefault<ConditionOperator>() == false)
				{
					cbeOperator.SelectedIndex = 0;
				}

				// Add and Remove stay off until an input change runs ValidateUserEntry.
				sbRemove.Enabled = false;
				sbAdd.Enabled = false;
				Text = $"Add {Title} Rule";

				LoadExtender(null);
			}
			else
			{
				if(!isLockedState)
				{
					teRuleName.Text = Rule.Name;
					ceRuleEnabled.Checked = Rule.Enabled;
				}

				if(actionIsFlags)
				{
					cbeRuleActionFlags.SetValue(Rule.Action, actionComparitor);
				}
				else
				{
					cbeRuleAction.SetValue(Rule.Action);
				}

				if(cbeRelationship.TrySetDefault<ConditionRelationship>() == false)
				{
					cbeRelationship.SelectedIndex = 0;
				}

				if(cbeOperator.TrySetDefault<ConditionOperator>() == false)
				{
					cbeOperator.SelectedIndex = 0;
				}

				Rule.Conditions.ForEach(condition =>
				{
					// Each node's check box mirrors condition.Enabled, and only the first node
					// shows no relationship.
					tlRuleConditions.SetNodeCheckState(tlRuleConditions.Nodes.Add(new object[] { condition, tlRuleConditions.Nodes.Count == 0 ? "" : condition.Relationship.GetDescription(), condition.Type.GetDescription().ExpandMacros(), condition.Operator.GetDescription(), GetDisplayValue(condition.Type, condition.Data) }), condition.Enabled ? CheckState.Checked : CheckState.Unchecked);
				});

				Text = $"Edit {Title} Rule";

				// Extender data loads before custom data; validating afterwards makes OK reflect
				// the loaded values.
				LoadExtender(Rule);
				LoadCustomData(Rule.CustomData);

				ValidateUserEntry();
			}

			ResizeColumns();

			if(linkBrowser != null)
			{
				hlBrowse.Click += hlBrowse_Click;
			}
			else
			{
				hlBrowse.Visible = false;
			}

			pcPanelEnabled.Visible = !isLockedState;
			// The action panel only appears when more than one action can be chosen.
			pcPanelAction.Visible = (!isLockedState && (cbeRuleAction.Properties.Items.Count > 1 || cbeRuleActionFlags.Properties.Items.Count > 1));
		}

		protected override void OnResize(EventArgs e)
		{
			base.OnResize(e);

			ResizeColumns();
		}

		protected override void OnShown(EventArgs e)
		{
			base.OnShown(e);

			// Auto width is turned off once the form is shown, so the BestFit widths from
			// ResizeColumns set the column sizes.
			tlRuleConditions.OptionsView.AutoWidth = false;
		}

		/// <summary>
		/// Called with null in add mode and with the rule in edit mode.
		/// </summary>
		protected virtual void LoadExtender(Rule<TConditionType, TActionType> rule)
		{
			// derived classes should implement this method
		}

		/// <summary>
		/// Called on OK after the new Rule is built, so overrides can add their own fields to it.
		/// </summary>
		protected virtual void SaveExtender(Rule<TConditionType, TActionType> rule)
		{
			// derived classes should implement this method
		}

		/// <summary>
		/// Called only in edit mode, with Rule.CustomData.
		/// </summary>
		protected virtual void LoadCustomData(object customData)
		{
			// derived classes should implement this method
		}

		/// <summary>
		/// The result is stored in the new rule's CustomData on OK.
		/// </summary>
		protected virtual object SaveCustomData()
		{
			//dervied classes should implement this method
			return null;
		}

		/// <summary>
		/// Returning false keeps OK disabled.
		/// </summary>
		protected virtual bool ValidateCustomData()
		{
			//dervied classes should implement this method
			return true;
		}

		/// <summary>
		/// Called before the preview window is created, with the same lists the window receives.
		/// </summary>
		protected virtual void NotifyShowPreview(List<string> titles, List<List<Condition<TConditionType>>> conditions)
		{
			// derived classes should implement this method
		}

		/// <summary>
		/// Lets derived classes re-run validation when their own controls change.
		/// </summary>
		protected void NotifyCustomDataChanged()
		{
			ValidateUserEntry();
		}

		protected string QueryRuleName()
		{
			return teRuleName.Text;
		}

		#endregion

		#region Protected Methods...

		/// <summary>
		/// Must be called before the form loads so that OnLoad keeps the fixed name. OK moves into
		/// Preview's place and Preview is hidden.
		/// </summary>
		protected void SetLockedState(string ruleName)
		{
			isLockedState = true;

			teRuleName.Text = ruleName;
			teRuleName.Enabled = false;
			lcRuleName.Enabled = false;

			ceRuleEnabled.Checked = true;

			pcPanelEnabled.Visible = false;
			pcPanelAction.Visible = false;

			sbOK.Location = sbPreview.Location;
			sbPreview.Visible = false;
		}

		#endregion

		#region Event Handlers...

		private void cbeRelationship_SelectedIndexChanged(object sender, EventArgs e)
		{
			ValidateUserEntry();
		}

		private void cbeCategory_SelectedIndexChanged(object sender, EventArgs e)
		{
			// Index 0 means all categories; any other index restricts the condition types to that
			// category.
			if(cbeCategory.SelectedIndex > 0)
			{
				cbeConditionType.LoadFromEnum<TConditionType>(Product, cbeCategory.ToCategory<TConditionType>());
			}
			else
			{
				cbeConditionType.LoadFromEnum<TConditionType>(Product);
			}

			if(cbeConditionType.TrySetDefault<TConditionType>() == false)
			{
				cbeConditionType.SelectedIndex = 0;
			}
		}

		private void sbAllCategories_Click(object sender, EventArgs e)
		{
			cbeCategory.SelectedIndex = 0;
		}

		private void cbeConditionType_SelectedIndexChanged(object sender, EventArgs e)
		{
			// The operator list depends on the value type of the chosen condition type.
			cbeOperator.LoadFromEnum<ConditionOperator>(Product, new object[] { cbeConditionType.ToEnum<TConditionType>().ToType() });

			if(linkBrowser != null)
			{
				var browserType = linkBrowser.GetBrowserType(cbeConditionType.ToEnum<TConditionType>());

				// The Browse link shows only for condition types that the browser supports.
				hlBrowse.Visible = (browserType != LinkBrowserTypes.None);
			}

			SetConditionData();
		}

		private void cbeOperator_SelectedIndexChanged(object sender, EventArgs e)
		{
			ValidateUserEntry();
		}

		private void sbAdd_Click(object sender, EventArgs e)
		{
			// Add is only enabled after ValidateUserEntry accepted cbeData.SelectedItem, which is
			// read here as the condition data.
			var cond = new Condition<TConditionType>
			{
				Enabled = true,
				Relationship = cbeRelationship.ToEnum<ConditionRelationship>(),
				Type = cbeConditionType.ToEnum<TConditionType>(),
				Operator = cbeOperator.ToEnum<ConditionOperator>(),
				Data = cbeData.SelectedItem.ToString()
			};

			// The relationship is stored even on the first condition, but its displayed text is
			// blank.
			var node = tlRuleConditions.Nodes.Add(new object[] { cond, tlRuleConditions.Nodes.Count == 0 ? "" : cond.Relationship.GetDescription(), cond.Type.GetDescription().ExpandMacros(), cond.Operator.GetDescription(), GetDisplayValue(cond.Type, cond.Data) });
			tlRuleConditions.MakeNodeVisible(node);
			tlRuleConditions.SetNodeCheckState(node, CheckState.Checked);

			// Forcing the rebuild clears the data editor for the next entry.
			SetConditionData(true);
			ResizeColumns();

			ValidateUserEntry();
		}

		/// <summary>
		/// Removing a condition loads its fields back into the editors, so a double-click works as
		/// "edit and re-add".
		/// </summary>
		private void sbRemove_Click(object sender, EventArgs e)
		{
			var node = tlRuleConditions.FocusedNode;
			if(node != null)
			{
				var cond = (Condition<TConditionType>)node[0];
				cbeRelationship.SetValue(cond.Relationship);
				cbeConditionType.SetValue(cond.Type);
				cbeOperator.SetValue(cond.Operator);
				cbeData.Text = cond.Data;

				tlRuleConditions.DeleteNode(tlRuleConditions.FocusedNode);

				// The new first node must not show a relationship.
				if(tlRuleConditions.Nodes.Count > 0)
				{
					// set the condition relationship marker on the first node to empty
					tlRuleConditions.Nodes[0][1] = string.Empty;
				}

				ResizeColumns();
				ValidateUserEntry();
			}
		}

		private void tlRuleConditions_FocusedNodeChanged(object sender, FocusedNodeChangedEventArgs e)
		{
			ValidateUserEntry();
		}

		private void tlRuleConditions_MouseClick(object sender, MouseEventArgs e)
		{
			var hit = tlRuleConditions.CalcHitInfo(e.Location);
			// Clicking empty space clears focus, which through FocusedNodeChanged updates the
			// Remove button.
			if(hit.InRow == false)
			{
				tlRuleConditions.FocusedNode = null;
			}
		}

		private void tlRuleConditions_DoubleClick(object sender, EventArgs e)
		{
			sbRemove_Click(sbRemove, new EventArgs());
		}

		private void cbeData_KeyPress(object sender, KeyPressEventArgs e)
		{
			// Control keys such as backspace always pass; only typed keys are filtered, not pasted
			// text.
			if(char.IsControl(e.KeyChar) == false)
			{
				var condType = cbeConditionType.ToEnum<TConditionType>();
				var numberDecimal = e.KeyChar == '.';
				var numberNegative = e.KeyChar == '-';
				var hasNumberNegative = cbeData.Text.Contains('-');
				var hasNumberDecimal = cbeData.Text.Contains('.');
				var isEmpty = string.IsNullOrWhiteSpace(cbeData.Text);

				if(condType.IsType(ValueTypes.Integer))
				{
					// Digits are accepted, and '-' only when the box is empty and has no '-' yet.
					// For example, '-' typed into an empty box gives Handled false, so the key is
					// kept.
					e.Handled = !char.IsNumber(e.KeyChar) && (!(numberNegative && isEmpty) || hasNumberNegative);
				}
				else if(condType.IsType(ValueTypes.Decimal))
				{
					// As for integers, and also one '.' while the text has none.
					e.Handled = !char.IsNumber(e.KeyChar) && (!numberDecimal || hasNumberDecimal) && (!(numberNegative && isEmpty) || hasNumberNegative);
				}
				else if(condType.IsType(ValueTypes.Version))
				{
					var hasDot = e.KeyChar == '.';
					// A dot is allowed while the text holds at most two dots. "1.2.3" has two, so
					// a third dot is accepted; after that, further dots are rejected.
					var tooManyDots = cbeData.Text.Where(item => item == '.').Count() > 2;

					e.Handled = !char.IsNumber(e.KeyChar) && (!hasDot || tooManyDots);
				}
			}
		}

		private void cbeData_TextChanged(object sender, EventArgs e)
		{
			ValidateUserEntry();
		}

		private void teRuleName_TextChanged(object sender, EventArgs e)
		{
			ValidateUserEntry();
		}

		/// <summary>
		/// A file picker, a custom list, or both choose the value; the result always overwrites
		/// cbeData, so a cancelled choice clears it.
		/// </summary>
		private void hlBrowse_Click(object sender, EventArgs e)
		{
			if(linkBrowser != null)
			{
				var type = cbeConditionType.ToEnum<TConditionType>();
				var browserType = linkBrowser.GetBrowserType(type);
				string target = string.Empty;

				if(browserType.HasFlag(LinkBrowserTypes.File))
				{
					if(dialogFileOpen.ShowDialog(this) == DialogResult.OK)
					{
						target = dialogFileOpen.FileName;
					}
				}

				if(browserType.HasFlag(LinkBrowserTypes.Custom))
				{
					var customTitle = linkBrowser.GetCustomTitle(type);

					Dictionary<string, string[]> customData = null;
					if(string.IsNullOrWhiteSpace(target))
					{
						// With no file chosen the browser supplies generic custom data; otherwise
						// the data comes from the chosen file.
						customData = linkBrowser.GetCustomData(type);
					}
					else
					{
						customData = linkBrowser.GetCustomData(target, type);
					}

					if(DecisionRuleEditorCustomData.TryGetCustomDataSelection(customData, customTitle, this, out var selectedData))
					{
						// link value is custom data
						try
						{
							target = linkBrowser.GetLinkValue(selectedData, type);
						}
						catch
						{
							// Any failure converting the selection leaves the value empty.
							target = string.Empty;
						}
					}
					else
					{
						target = string.Empty;
					}
				}
				else if(!string.IsNullOrWhiteSpace(target))
				{
					// link value is from the selected file
					target = linkBrowser.GetLinkValue(target, type);
				}

				cbeData.Text = target;
			}
		}

		private void sbOK_Click(object sender, EventArgs e)
		{
			// Each condition's Enabled is taken from its node's check box, and the list keeps the
			// tree order.
			Rule = new Rule<TConditionType, TActionType>
			{
				Name = teRuleName.Text,
				Enabled = ceRuleEnabled.Checked,
				Action = actionIsFlags ? cbeRuleActionFlags.ToEnum(actionCombiner) : cbeRuleAction.ToEnum<TActionType>(),
				Conditions = tlRuleConditions.Nodes.Select((node) =>
				{
					((Condition<TConditionType>)node[0]).Enabled = node.Checked;
					return (Condition<TConditionType>)node[0];
				}).ToList(),
				CustomData = SaveCustomData()
			};

			SaveExtender(Rule);

			// Setting DialogResult closes the modal dialog.
			DialogResult = DialogResult.OK;
		}

		private void sbCancel_Click(object sender, EventArgs e)
		{
			// Even in edit mode the caller receives null.
			Rule = null;

			DialogResult = DialogResult.Cancel;
		}

		#endregion

		#region Display Management...

		private void ResizeColumns()
		{
			tlRuleConditions.SuspendLayout();

			// Only Condition, Operator and Value are fitted; column 0 is hidden and the
			// relationship column keeps its width of 66.
			tlRuleConditions.Columns[2].BestFit();
			tlRuleConditions.Columns[3].BestFit();
			tlRuleConditions.Columns[4].BestFit();

			tlRuleConditions.ResumeLayout();
		}

		private void SetConditionData()
		{
			SetConditionData(false);
		}

		private void SetConditionData(bool force)
		{
			var currentDataType = cbeConditionType.ToEnum<TConditionType>().ToType();
			// A forced call always rebuilds; otherwise only the text edit style is refreshed.
			if((lastConditionDataType != currentDataType) || force)
			{
				cbeData.SelectedItem = null;
				cbeData.Properties.Items.Clear();

				// Boolean types get a fixed True and False list with typing disabled, and True is
				// selected.
				if(cbeConditionType.ToEnum<TConditionType>().IsType(ValueTypes.Boolean))
				{
					cbeData.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
					cbeData.Properties.Items.Add("True");
					cbeData.Properties.Items.Add("False");

					cbeData.SelectedItem = "True";
				}
				else
				{
					cbeData.Properties.TextEditStyle = TextEditStyles.Standard;
				}

				lastConditionDataType = currentDataType;
			}
			else
			{
				if(currentDataType == ValueTypes.Boolean)
				{
					cbeData.Properties.TextEditStyle = TextEditStyles.DisableTextEditor;
				}
				else
				{
					cbeData.Properties.TextEditStyle = TextEditStyles.Standard;
				}
			}
		}

		/// <summary>
		/// Changes display text only; the stored Data is not altered. Text that does not parse as a
		/// version is returned unchanged.
		/// </summary>
		private string GetDisplayValue(TConditionType conditionType, string value)
		{
			if(conditionType.TryGetAttribute<EditorTypeAttribute>(out var attribute))
			{
				// special handling for version numbers
				if(attribute.Type == ValueTypes.Version)
				{
					if(Version.TryParse(value, out var versionString))
					{
						// parts that were not given (-1) are displayed as an asterisk
						var major = versionString.Major < 0 ? "*" : $"{versionString.Major}";
						var minor = versionString.Minor < 0 ? "*" : $"{versionString.Minor}";
						var build = versionString.Build < 0 ? "*" : $"{versionString.Build}";
						var revision = versionString.Revision < 0 ? "*" : $"{versionString.Revision}";

						value = $"{major}.{minor}.{build}.{revision}";
					}
				}
			}

			return value;
		}

		#endregion

		#region Validation Helpers...

		private void ValidateUserEntry()
		{
			Func<string, bool> tryParseMethod = null;
			var cbeDataValue = (string)cbeData.SelectedItem;

			var parseMethodDescription = string.Empty;

			// The EditorType attribute of the condition type chooses the parser; with no
			// attribute, or an unlisted type, any non-blank text is accepted.
			if(cbeConditionType.ToEnum<TConditionType>().TryGetAttribute<EditorTypeAttribute>(out var attribute))
			{
				switch(attribute.Type)
				{
					case ValueTypes.Boolean:
						{
							parseMethodDescription = "boolean";
							tryParseMethod = (value) =>
							{
								return bool.TryParse(value, out var _);
							};
						}
						break;

					case ValueTypes.DateTime:
						{
							parseMethodDescription = "date and/or time";
							tryParseMethod = (value) =>
							{
								return DateTime.TryParse(value, out var _);
							};
						}
						break;

					case ValueTypes.Integer:
						{
							parseMethodDescription = "integer number";
							tryParseMethod = (value) =>
							{
								return long.TryParse(value, out var _);
							};
						}
						break;

					case ValueTypes.Decimal:
						{
							parseMethodDescription = "decimal number";
							tryParseMethod = (value) =>
							{
								return double.TryParse(value, out var _);
							};
						}
						break;

					case ValueTypes.Version:
						{
							parseMethodDescription = "version";
							tryParseMethod = (value) =>
							{
								return Version.TryParse(value, out var _);
							};
						}
						break;
				}
			}

			if(tryParseMethod == null)
			{
				parseMethodDescription = "text";
				if(string.IsNullOrWhiteSpace(cbeDataValue))
				{
					parseMethodDescription = "valid input";
				}

				tryParseMethod = (value) =>
				{
					return !string.IsNullOrWhiteSpace(value);
				};
			}

			// Validation reads SelectedItem, not the typed Text, so the Add button follows the
			// same value that sbAdd_Click stores.
			var userInputIsOk = tryParseMethod((string)cbeData.SelectedItem);

			if(string.IsNullOrWhiteSpace(cbeDataValue))
			{
				cbeDataValue = "{empty}";
			}

			if(userInputIsOk == false)
			{
				// For example, a blank integer gives: The value "{empty}" cannot be parsed as
				// integer number.
				cbeData.ToolTip = $"The value \"{cbeDataValue}\" cannot be parsed as {parseMethodDescription}";
				cbeData.ToolTipTitle = "Data Error";
				cbeData.ToolTipIconType = DevExpress.Utils.ToolTipIconType.Error;
			}
			else
			{
				cbeData.ToolTip = string.Empty;
				cbeData.ToolTipTitle = string.Empty;
				cbeData.ToolTipIconType = DevExpress.Utils.ToolTipIconType.None;
			}

			// With a plain action this check always passes; with flags at least one must be
			// checked.
			var checkedFlags = !actionIsFlags;
			if(actionIsFlags)
			{
				checkedFlags = cbeRuleActionFlags.Properties.Items.GetCheckedValues()?.Count > 0;
			}


			sbAdd.Enabled = userInputIsOk;
			sbRemove.Enabled = (tlRuleConditions.Selection != null && tlRuleConditions.Selection.Count > 0);
			sbPreview.Enabled = linkBrowser != null && tlRuleConditions.Nodes.Count > 0;
			// OK needs valid custom data, a non-empty name, at least one condition and, for flags,
			// a checked flag.
			sbOK.Enabled = ValidateCustomData() && !string.IsNullOrEmpty(teRuleName.Text) && tlRuleConditions.Nodes.Count > 0 && checkedFlags;
			// Only later conditions show a relationship, so the combo is disabled until one
			// condition exists.
			cbeRelationship.Enabled = tlRuleConditions.Nodes.Count > 0;
		}

		private void sbPreview_Click(object sender, EventArgs e)
		{
			try
			{
				// Like OK, this writes the check boxes into each condition's Enabled before
				// previewing.
				var conditions = tlRuleConditions.Nodes.Select((node) =>
				{
					((Condition<TConditionType>)node[0]).Enabled = node.Checked;
					return (Condition<TConditionType>)node[0];
				}).ToList();

				if(conditions.Count > 0)
				{
					var titles = new List<string>();
					var conditionGroups = new List<List<Condition<TConditionType>>>();

					// One title and one group holding all conditions; overrides of
					// NotifyShowPreview may add more before the window is built.
					titles.Add(linkBrowser.GetPreviewTargetType().ExpandMacros());
					conditionGroups.Add(conditions);

					NotifyShowPreview(titles, conditionGroups);

					var actionData = string.Empty;
					if(actionIsFlags)
					{
						actionData = cbeRuleActionFlags.ToEnum(actionCombiner).GetDescription<TActionType>();
					}
					else
					{
						actionData = cbeRuleAction.ToEnum<TActionType>().GetDescription<TActionType>();
					}

					// The header text is built from the description of the currently chosen
					// action.
					linkBrowser.GetPreviewHeaderText(actionData, out var caption, out var header);
					using(var preview = new GraphPreviewWindow<TConditionType>(titles, conditionGroups, caption.ExpandMacros(), header.ExpandMacros()))
					{
						preview.ShowDialog(this);
					}
				}
			}
			catch
			{
				// Any failure in building or showing the preview ends here instead of propagating.
				XtraMessageBox.Show(
					"There was an error displaying the rule preview window.",
					"Profile Editor",
					MessageBoxButtons.OK,
					MessageBoxIcon.Error);
			}
		}

		#endregion

		private void cbeRuleActionFlags_EditValueChanged(object sender, EventArgs e)
		{
			// Checking or unchecking flags can change whether OK is enabled.
			ValidateUserEntry();
		}
	}
}
