/*
 * Shows a modal picker over a dictionary of custom data rows and hands back the key of the row the
 * user chooses. TryGetCustomDataSelection decides whether the dialog is needed at all. With one
 * non-header entry it returns that key directly, and with several it opens the form just inside
 * the owner. The constructor builds one read-only column per value slot, with the key in each
 * node's first cell. The OK button is enabled only while a node is selected, and OK or
 * double-click copies that first cell into SelectedItem.
 */
using DevExpress.XtraEditors;
using DevExpress.XtraTreeList.Columns;
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Dialogs
{
    internal class DecisionRuleEditorCustomData : XtraForm
    {
        private System.ComponentModel.IContainer components;
        internal SimpleButton sbCancel;
        internal SimpleButton sbOK;
        private DevExpress.XtraTreeList.TreeList tlCustom;
        private TreeListColumn tlcCustom_Value;

        public string SelectedItem { get; private set; } = string.Empty;

        public DecisionRuleEditorCustomData(Dictionary<string, string[]> customData, string title)
        {
            InitializeComponent();

            string[] csvHeaders = null;
            var maxColumns = 0;
            // The empty-string key is a header row: its values become the column captions and fix
            // the column count, so longer rows are cut to fit.
            if (customData.ContainsKey(string.Empty))
            {
                csvHeaders = customData[string.Empty];
                maxColumns = csvHeaders.Length;
            }
            else
            {
                // Without headers the widest row sets the count. For example, rows of 2 and 3
                // values give 3 columns.
                foreach (var kv in customData)
                {
                    if (kv.Value.Length > maxColumns)
                    {
                        maxColumns = kv.Value.Length;
                    }
                }
            }

            // An empty dictionary, or rows with no values, still gets one column.
            if (maxColumns == 0)
            {
                maxColumns = 1;
            }

            for (var i = 0; i < maxColumns; i++)
            {
                var column = new TreeListColumn();
                column.Caption = csvHeaders != null ? csvHeaders[i] : $"{i}";
                column.FieldName = $"Value {i}";
                column.Name = $"tlcCustomData{i}";
                column.OptionsColumn.AllowEdit = false;
                column.OptionsColumn.AllowFocus = false;
                column.OptionsColumn.AllowMove = false;
                column.OptionsColumn.AllowMoveToCustomizationForm = false;
                column.OptionsColumn.AllowSort = false;
                column.OptionsColumn.ReadOnly = true;
                column.OptionsColumn.ShowInCustomizationForm = false;
                column.OptionsColumn.ShowInExpressionEditor = false;
                column.OptionsFilter.AllowAutoFilter = false;
                column.OptionsFilter.AllowFilter = false;
                column.Visible = true;
                column.VisibleIndex = i;
                tlCustom.Columns.Add(column);
            }
            // The header strip is shown only when the header row supplied captions.
            tlCustom.OptionsView.ShowColumns = csvHeaders != null;

            foreach (var kv in customData)
            {
                // This skips the header row and any blank key.
                if (!string.IsNullOrWhiteSpace(kv.Key))
                {
                    // The array holds the key plus the values that fit. For example, with
                    // maxColumns 2 a 3-value row gives length 3, and only values 0 and 1 are
                    // copied.
                    var data = new string[Math.Min(maxColumns, kv.Value.Length) + 1];
                    data[0] = kv.Key;
                    Array.Copy(kv.Value, 0, data, 1, data.Length - 1);
                    tlCustom.Nodes.Add(data);
                }
            }
            // Clearing focus leaves the OK button disabled until the user picks a row.
            tlCustom.FocusedNode = null;

            Text = title;
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            // Columns are re-fitted on every resize so they follow the sizable window.
            tlCustom.BestFitColumns(true);
        }

        /// <summary>
        /// Returns false for an empty dictionary, for a lone header-only entry, or when the dialog
        /// is cancelled. With two entries where one is the header, the dialog still opens with a
        /// single row.
        /// </summary>
        public static bool TryGetCustomDataSelection(Dictionary<string, string[]> customData, string title, Form owner, out string result)
        {
            result = string.Empty;
            if (customData.Count > 0)
            {
                if (customData.Count > 1)
                {
                    using (var frm = new DecisionRuleEditorCustomData(customData, title))
                    {
                        // Owner must be non-null here, because its bounds place and size the
                        // dialog.
                        frm.Location = new Point(owner.Left + 10, owner.Top + 10);
                        frm.Size = new Size(owner.Width - 20, owner.Height - 20);

                        if (frm.ShowDialog(owner) == DialogResult.OK)
                        {
                            result = frm.SelectedItem;
                            return true;
                        }
                    }
                }
                else if (!customData.ContainsKey(string.Empty))
                {
                    result = customData.Keys.ToArray()[0];
                    return true;
                }
            }
            return false;
        }

        private void tlCustom_FocusedNodeChanged(object sender, DevExpress.XtraTreeList.FocusedNodeChangedEventArgs e)
        {
            // A null Selection makes the comparison false, so OK stays disabled.
            sbOK.Enabled = tlCustom.Selection?.Count > 0;
        }

        private void tlCustom_MouseClick(object sender, MouseEventArgs e)
        {
            var hi = tlCustom.CalcHitInfo(e.Location);
            // A click outside any row clears focus, which raises FocusedNodeChanged and re-checks
            // the OK button.
            if (!hi.InRow)
            {
                tlCustom.FocusedNode = null;
            }
        }

        private void tlCustom_DoubleClick(object sender, EventArgs e)
        {
            // Double-click goes through the OK path only while a row is selected.
            if (sbOK.Enabled)
            {
                sbOK_Click(sbOK, new EventArgs());
            }
        }

        private void sbOK_Click(object sender, EventArgs e)
        {
            if (tlCustom.Selection?.Count > 0)
            {
                // Cell 0 of the node is the dictionary key, not a displayed value.
                SelectedItem = (string)tlCustom.Selection[0][0];
                DialogResult = DialogResult.OK;
                Close();
            }
        }

        private void sbCancel_Click(object sender, EventArgs e)
        {
            DialogResult = DialogResult.Cancel;
            Close();
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private void InitializeComponent()
        {
            sbCancel = new SimpleButton();
            sbOK = new SimpleButton();
            tlCustom = new DevExpress.XtraTreeList.TreeList();
            tlcCustom_Value = new TreeListColumn();
            ((System.ComponentModel.ISupportInitialize)tlCustom).BeginInit();
            SuspendLayout();
            // 
            // sbCancel
            // 
            sbCancel.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            sbCancel.DialogResult = DialogResult.Cancel;
            sbCancel.Location = new Point(227, 221);
            sbCancel.Name = "sbCancel";
            sbCancel.Size = new Size(75, 23);
            sbCancel.TabIndex = 16;
            sbCancel.Text = "&Cancel";
            sbCancel.Click += new EventHandler(sbCancel_Click);
            // 
            // sbOK
            // 
            sbOK.Anchor = AnchorStyles.Bottom | AnchorStyles.Right;
            sbOK.Enabled = false;
            sbOK.Location = new Point(146, 221);
            sbOK.Name = "sbOK";
            sbOK.Size = new Size(75, 23);
            sbOK.TabIndex = 15;
            sbOK.Text = "OK";
            sbOK.Click += new EventHandler(sbOK_Click);
            // 
            // tlCustom
            // 
            tlCustom.Anchor = AnchorStyles.Top | AnchorStyles.Bottom | AnchorStyles.Left | AnchorStyles.Right;
            tlCustom.Columns.AddRange(new TreeListColumn[] { tlcCustom_Value });
            tlCustom.Cursor = Cursors.Default;
            tlCustom.Location = new Point(12, 12);
            tlCustom.Name = "tlCustom";
            tlCustom.OptionsFilter.AllowAutoFilterConditionChange = DevExpress.Utils.DefaultBoolean.False;
            tlCustom.OptionsFilter.AllowColumnMRUFilterList = false;
            tlCustom.OptionsFilter.AllowFilterEditor = false;
            tlCustom.OptionsFilter.AllowMRUFilterList = false;
            tlCustom.OptionsSelection.EnableAppearanceFocusedCell = false;
            tlCustom.OptionsSelection.KeepSelectedOnClick = false;
            tlCustom.OptionsSelection.SelectNodesOnRightClick = true;
            tlCustom.OptionsSelection.UseIndicatorForSelection = true;
            tlCustom.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.RowFullFocus;
            tlCustom.OptionsView.ShowColumns = false;
            tlCustom.OptionsView.ShowFilterPanelMode = DevExpress.XtraTreeList.ShowFilterPanelMode.Never;
            tlCustom.OptionsView.ShowIndicator = false;
            tlCustom.OptionsView.ShowRoot = false;
            tlCustom.Size = new Size(290, 195);
            tlCustom.TabIndex = 17;
            tlCustom.FocusedNodeChanged += new DevExpress.XtraTreeList.FocusedNodeChangedEventHandler(tlCustom_FocusedNodeChanged);
            tlCustom.DoubleClick += new EventHandler(tlCustom_DoubleClick);
            tlCustom.MouseClick += new MouseEventHandler(tlCustom_MouseClick);
            // 
            // tlcCustom_Value
            // 
            tlcCustom_Value.Caption = "Value";
            tlcCustom_Value.FieldName = "Value";
            tlcCustom_Value.Name = "tlcCustom_Value";
            tlcCustom_Value.OptionsColumn.AllowEdit = false;
            tlcCustom_Value.OptionsColumn.AllowFocus = false;
            tlcCustom_Value.OptionsColumn.AllowMove = false;
            tlcCustom_Value.OptionsColumn.AllowMoveToCustomizationForm = false;
            tlcCustom_Value.OptionsColumn.AllowSize = false;
            tlcCustom_Value.OptionsColumn.AllowSort = false;
            tlcCustom_Value.OptionsColumn.ReadOnly = true;
            tlcCustom_Value.OptionsColumn.ShowInCustomizationForm = false;
            tlcCustom_Value.OptionsColumn.ShowInExpressionEditor = false;
            tlcCustom_Value.OptionsFilter.AllowAutoFilter = false;
            tlcCustom_Value.OptionsFilter.AllowFilter = false;
            // 
            // DecisionRuleEditorCustomData
            // 
            AcceptButton = sbOK;
            Appearance.Options.UseFont = true;
            AutoScaleDimensions = new SizeF(6f, 13f);
            AutoScaleMode = AutoScaleMode.Font;
            CancelButton = sbCancel;
            ClientSize = new Size(314, 256);
            Controls.Add(tlCustom);
            Controls.Add(sbCancel);
            Controls.Add(sbOK);
            Font = new Font("Tahoma", 8.25f, FontStyle.Regular, GraphicsUnit.Point, 0);
            FormBorderStyle = FormBorderStyle.SizableToolWindow;
            MaximizeBox = false;
            MinimizeBox = false;
            Name = "DecisionRuleEditorCustomData";
            ShowIcon = false;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.CenterParent;
            Text = "#Title";
            ((System.ComponentModel.ISupportInitialize)tlCustom).EndInit();
            ResumeLayout(false);
        }
    }
}
