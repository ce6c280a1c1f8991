// Stands in for DevExpress (XtraGrid): a grid of rows bound to a list, on a WinForms DataGridView, written from the parts' calls.
using System;
using System.Collections;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraGrid.Columns;
using DevExpress.XtraGrid.Views.Base;
using DevExpress.XtraGrid.Views.Grid;

namespace DevExpress.XtraGrid.Columns
{
    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowShowHide { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public DefaultBoolean AllowSort { get; set; }
        public bool AllowFocus { get; set; } = true;
        public bool ReadOnly { get; set; }
    }

    public class OptionsColumnFilter { public bool AllowFilter { get; set; } = true; }

    public class GridColumn : Component
    {
        public string Caption { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Name { get; set; } = "";
        public int Width { get; set; } = 75;
        public int MinWidth { get; set; } = 20;
        public int MaxWidth { get; set; }
        public bool Visible { get; set; }
        public int VisibleIndex { get; set; } = -1;
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public RepositoryItem ColumnEdit { get; set; }
        public Data.UnboundColumnType UnboundType { get; set; }
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
    }

    public class GridColumnCollection : XtraEditors.Controls.Collection<GridColumn>
    {
        public void AddRange(GridColumn[] columns) => base.AddRange(columns);
        public GridColumn this[string fieldName] => this.FirstOrDefault(c => c.FieldName == fieldName);
    }
}

namespace DevExpress.XtraGrid.Views.Base
{
    public class BaseView : Component, ISupportInitialize
    {
        public GridControl GridControl { get; set; }
        public string Name { get; set; } = "";
        public void BeginInit() { }
        public void EndInit() => GridControl?.ShowColumns();
    }

    public class ColumnView : BaseView
    {
        public GridColumnCollection Columns { get; } = new GridColumnCollection();
    }
}

namespace DevExpress.XtraGrid.Views.Grid
{
    public class GridOptionsBehavior { public DefaultBoolean AllowAddRows { get; set; } public DefaultBoolean AllowDeleteRows { get; set; } public bool Editable { get; set; } = true; }
    public class GridOptionsFind { public bool AllowFindPanel { get; set; } = true; }
    public class GridOptionsMenu { public bool EnableColumnMenu { get; set; } = true; public bool EnableFooterMenu { get; set; } = true; public bool EnableGroupPanelMenu { get; set; } = true; public DefaultBoolean ShowAddNewSummaryItem { get; set; } public bool ShowAutoFilterRowItem { get; set; } = true; }
    public class GridOptionsNavigation { public bool AutoFocusNewRow { get; set; } }
    public class GridOptionsView { public bool ShowGroupPanel { get; set; } = true; public bool ShowIndicator { get; set; } = true; }

    /// <summary>The rows view of a GridControl: its columns and selection.</summary>
    public class GridView : ColumnView
    {
        public GridOptionsBehavior OptionsBehavior { get; } = new GridOptionsBehavior();
        public GridOptionsFind OptionsFind { get; } = new GridOptionsFind();
        public GridOptionsMenu OptionsMenu { get; } = new GridOptionsMenu();
        public GridOptionsNavigation OptionsNavigation { get; } = new GridOptionsNavigation();
        public GridOptionsView OptionsView { get; } = new GridOptionsView();
        public int RowCount => GridControl?.Rows.Count ?? 0;
        public object GetRow(int rowHandle) => GridControl != null && rowHandle >= 0 && rowHandle < GridControl.Rows.Count ? GridControl.Rows[rowHandle].DataBoundItem : null;
        public int[] GetSelectedRows() => GridControl == null ? new int[0] : GridControl.SelectedCells.Cast<DataGridViewCell>().Select(c => c.RowIndex).Concat(GridControl.SelectedRows.Cast<DataGridViewRow>().Select(r => r.Index)).Distinct().OrderBy(i => i).ToArray();

        /// <summary>Removes the selected rows from the bound list.</summary>
        public void DeleteSelectedRows()
        {
            if (GridControl == null) return;
            var rows = GetSelectedRows().Select(GetRow).Where(r => r != null).ToList();
            if (GridControl.DataSource is IList list) foreach (var r in rows) list.Remove(r);
        }
    }
}

namespace DevExpress.XtraGrid.Views.Grid.ViewInfo { internal static class Placeholder { } }
namespace DevExpress.XtraGrid.Views.BandedGrid { internal static class Placeholder { } }
namespace DevExpress.XtraGrid.Views { internal static class Placeholder { } }

namespace DevExpress.XtraGrid
{
    public class ViewCollection : XtraEditors.Controls.Collection<BaseView>
    {
        public void AddRange(BaseView[] views) => base.AddRange(views);
    }

    /// <summary>A grid bound to DataSource; its columns come from MainView's columns (FieldName, Caption, Width).</summary>
    public class GridControl : DataGridView, ISupportInitialize
    {
        BaseView mainView;
        public GridControl()
        {
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            RowHeadersVisible = false;
            SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            BackgroundColor = System.Drawing.SystemColors.Window;
        }
        public BaseView MainView { get => mainView; set { mainView = value; if (value != null) value.GridControl = this; ShowColumns(); } }
        public ViewCollection ViewCollection { get; } = new ViewCollection();
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();

        internal void ShowColumns()
        {
            if (!(mainView is ColumnView v)) return;
            Columns.Clear();
            var itemType = DataSource?.GetType().GetInterfaces().FirstOrDefault(i => i.IsGenericType && i.GetGenericTypeDefinition() == typeof(System.Collections.Generic.IList<>))?.GetGenericArguments()[0];
            foreach (var c in v.Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex))
            {
                // a yes/no value is shown as a check box
                var type = itemType?.GetProperty(c.FieldName)?.PropertyType;
                DataGridViewColumn col = c.ColumnEdit is RepositoryItemCheckEdit || type == typeof(bool) ? new DataGridViewCheckBoxColumn() : (DataGridViewColumn)new DataGridViewTextBoxColumn();
                Columns.Add(col);
                SetUp(col, c, v);
            }
        }

        static void SetUp(DataGridViewColumn col, GridColumn c, ColumnView v)
        {
            col.DataPropertyName = c.FieldName;
            col.HeaderText = c.Caption;
            col.Name = c.Name == "" ? c.FieldName : c.Name;
            col.Width = Math.Max(c.Width, 2);
            col.ReadOnly = c.OptionsColumn.ReadOnly || !c.OptionsColumn.AllowEdit;
            col.MinimumWidth = Math.Max(2, c.MinWidth);
            if (c == v.Columns.Where(x => x.Visible).OrderBy(x => x.VisibleIndex).Last()) col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
        }

        protected override void OnDataSourceChanged(EventArgs e) { base.OnDataSourceChanged(e); ShowColumns(); }

        public void BeginInit() { }
        public void EndInit() => ShowColumns();
    }
}
