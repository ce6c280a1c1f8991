// Stands in for DevExpress (XtraTreeList): a tree of nodes with column values shown in a WinForms TreeView, written from the parts' calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList.Columns
{
    public class OptionsColumn
    {
        public bool AllowEdit { get; set; } = true;
        public bool AllowMove { get; set; } = true;
        public bool AllowMoveToCustomizationForm { get; set; } = true;
        public bool AllowSize { get; set; } = true;
        public bool AllowSort { get; set; } = true;
        public bool AllowFocus { get; set; } = true;
        public bool ReadOnly { get; set; }
        public bool FixedWidth { get; set; }
        public bool ShowInCustomizationForm { get; set; } = true;
        public bool ShowInExpressionEditor { get; set; } = true;
        public DefaultBoolean AllowFilter { get; set; }
    }

    public class OptionsColumnFilter { public bool AllowFilter { get; set; } = true; public bool AllowAutoFilter { get; set; } = true; }

    public class TreeListColumn : Component
    {
        internal TreeList Owner;
        bool visible;
        string caption = "";
        int width = 50;
        public string Caption { get => caption; set { caption = value ?? ""; Owner?.ViewChanged(); } }
        public string FieldName { get; set; } = "";
        public string Name { get; set; } = "";
        public int Width { get => width; set { width = value; Owner?.ViewChanged(); } }
        public int MinWidth { get; set; } = 20;
        public int MaxWidth { get; set; }
        public OptionsColumnFilter OptionsFilter { get; } = new OptionsColumnFilter();
        public bool Visible { get => visible; set { visible = value; Owner?.ViewChanged(); } }
        public int VisibleIndex { get => visible ? vi : -1; set { vi = value; visible = value >= 0; Owner?.ViewChanged(); } }
        int vi = -1;
        public int AbsoluteIndex => Owner?.Columns.IndexOf(this) ?? -1;
        public OptionsColumn OptionsColumn { get; } = new OptionsColumn();
        public RepositoryItem ColumnEdit { get; set; }
        public Data.UnboundColumnType UnboundType { get; set; }
        public SortOrder SortOrder { get; set; }
        public FormatInfo Format { get; } = new FormatInfo();
        public AppearanceObject AppearanceCell { get; } = new AppearanceObject();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
        public object Tag { get; set; }
        public TreeList TreeList => Owner;
        public void BestFit() { }
        public override string ToString() => Caption;
    }

    public class TreeListColumnCollection : XtraEditors.Controls.Collection<TreeListColumn>
    {
        internal TreeList Owner;
        protected override void InsertItem(int index, TreeListColumn item) { item.Owner = Owner; base.InsertItem(index, item); }
        public void AddRange(TreeListColumn[] columns) => base.AddRange(columns);
        public TreeListColumn Add() { var c = new TreeListColumn(); Add(c); return c; }
        public TreeListColumn ColumnByFieldName(string fieldName) => this.FirstOrDefault(c => c.FieldName == fieldName);
        public TreeListColumn ColumnByName(string name) => this.FirstOrDefault(c => c.Name == name);
        public TreeListColumn this[string fieldName] => ColumnByFieldName(fieldName) ?? ColumnByName(fieldName);
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    /// <summary>A node: a row of column values, its children, check state and place in the tree.</summary>
    public class TreeListNode
    {
        internal TreeList treeList;
        internal TreeListNodes owner;
        internal TreeNode view;
        readonly Dictionary<int, object> values = new Dictionary<int, object>();
        bool expanded, visible = true;
        CheckState checkState;
        int imageIndex = -1, selectImageIndex = -1;

        public TreeListNode(int id, TreeListNodes owner)
        {
            Id = id;
            this.owner = owner;
            treeList = owner?.TreeList;
            Nodes = new TreeListNodes(treeList, this);
        }

        public int Id { get; internal set; }
        public TreeListNodes Nodes { get; }
        public TreeListNodes Owner => owner;
        public TreeList TreeList => treeList;
        public TreeListNode ParentNode => owner?.ParentNode;
        public int Level => ParentNode == null ? 0 : ParentNode.Level + 1;
        public bool HasAsParent(TreeListNode node) { for (var p = ParentNode; p != null; p = p.ParentNode) if (p == node) return true; return false; }
        public object Tag { get; set; }
        public object Data { get; set; }
        public int ImageIndex { get => imageIndex; set { imageIndex = value; Redraw(); } }
        public int SelectImageIndex { get => selectImageIndex; set { selectImageIndex = value; Redraw(); } }
        public int Index => owner?.IndexOf(this) ?? -1;
        public TreeListNode FirstNode => Nodes.FirstNode;
        public TreeListNode LastNode => Nodes.LastNode;

        public bool Expanded
        {
            get => expanded;
            set
            {
                if (expanded == value) return;
                if (!value && treeList != null && !treeList.RaiseBeforeCollapse(this)) return;
                expanded = value;
                if (view != null) { if (value) view.Expand(); else view.Collapse(); }
            }
        }

        public bool Visible { get => visible; set { if (visible == value) return; visible = value; treeList?.StructureChanged(); } }
        public bool Checked { get => checkState == CheckState.Checked; set => CheckState = value ? CheckState.Checked : CheckState.Unchecked; }
        public CheckState CheckState
        {
            get => checkState;
            set { if (checkState == value) return; checkState = value; if (view != null && treeList != null) treeList.ShowCheck(this); }
        }
        internal void SetCheckQuiet(CheckState s) => checkState = s;

        public bool Selected
        {
            get => treeList != null && treeList.Selection.Contains(this);
            set { if (treeList == null) return; if (value) treeList.Selection.Add(this); else treeList.Selection.Remove(this); }
        }

        public bool Focused => treeList != null && treeList.FocusedNode == this;

        public object this[object column] { get => GetValue(column); set => SetValue(column, value); }

        int ColumnIndex(object column)
        {
            switch (column)
            {
                case TreeListColumn c: return c.AbsoluteIndex >= 0 ? c.AbsoluteIndex : treeList?.Columns.IndexOf(c) ?? -1;
                case int i: return i;
                case string s: var col = treeList?.Columns[s]; return col != null ? col.AbsoluteIndex : -1;
                default: return Convert.ToInt32(column);
            }
        }

        public object GetValue(object column) => values.TryGetValue(ColumnIndex(column), out var v) ? v : null;
        public string GetDisplayText(object column) => GetValue(column)?.ToString() ?? "";

        public void SetValue(object column, object value)
        {
            var i = ColumnIndex(column);
            if (i < 0) return;
            values[i] = value;
            Redraw();
        }

        internal void SetValues(object data)
        {
            if (data is object[] arr) for (int i = 0; i < arr.Length; i++) values[i] = arr[i];
            else if (data != null) values[0] = data;
        }

        void Redraw()
        {
            if (view == null || treeList == null) return;
            view.Text = treeList.NodeText(this);
            view.ImageIndex = imageIndex >= 0 ? imageIndex : -1;
            view.SelectedImageIndex = selectImageIndex >= 0 ? selectImageIndex : view.ImageIndex;
        }

        public void ExpandAll() { Expanded = true; foreach (var n in Nodes) n.ExpandAll(); }
        public void Remove() => owner?.Remove(this);
        public void CheckAll() { Checked = true; foreach (var n in Nodes) n.CheckAll(); }
        public override string ToString() => GetDisplayText(0);
    }


    /// <summary>The children of a node (or the tree's top level).</summary>
    public class TreeListNodes : IEnumerable<TreeListNode>, IList
    {
        readonly List<TreeListNode> list = new List<TreeListNode>();
        internal TreeListNodes(TreeList treeList, TreeListNode parent) { TreeList = treeList; ParentNode = parent; }
        public TreeList TreeList { get; internal set; }
        public TreeListNode ParentNode { get; }
        public int Count => list.Count;
        public TreeListNode this[int index] => list[index];
        public TreeListNode FirstNode => list.FirstOrDefault();
        public TreeListNode LastNode => list.LastOrDefault();
        public TreeListNode Add(params object[] nodeData) => TreeList.AppendNode(nodeData, ParentNode);
        public TreeListNode Add(object nodeData) => TreeList.AppendNode(nodeData, ParentNode);
        internal void AddNode(TreeListNode n) { n.owner = this; n.treeList = TreeList; list.Add(n); }
        public int IndexOf(TreeListNode node) => list.IndexOf(node);
        public bool Contains(TreeListNode node) => list.Contains(node);
        public void Remove(TreeListNode node) => TreeList.DeleteNode(node);
        public void RemoveAt(int index) => TreeList.DeleteNode(list[index]);
        public void Clear() { if (ParentNode == null) TreeList.ClearNodes(); else foreach (var n in list.ToList()) TreeList.DeleteNode(n); }
        internal void RemoveNode(TreeListNode n) => list.Remove(n);
        internal void Move(TreeListNode n, int index) { list.Remove(n); list.Insert(Math.Max(0, Math.Min(index, list.Count)), n); }
        internal void ClearList() => list.Clear();
        public IEnumerator<TreeListNode> GetEnumerator() => list.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
        object IList.this[int index] { get => list[index]; set => throw new NotSupportedException(); }
        bool IList.IsReadOnly => false;
        bool IList.IsFixedSize => false;
        int IList.Add(object value) { Add(value); return Count - 1; }
        bool IList.Contains(object value) => list.Contains(value as TreeListNode);
        int IList.IndexOf(object value) => list.IndexOf(value as TreeListNode);
        void IList.Insert(int index, object value) => throw new NotSupportedException();
        void IList.Remove(object value) => Remove(value as TreeListNode);
        void ICollection.CopyTo(Array array, int index) => ((ICollection)list).CopyTo(array, index);
        bool ICollection.IsSynchronized => false;
        object ICollection.SyncRoot => this;
    }
}

namespace DevExpress.XtraTreeList.Nodes.Operations { internal static class Placeholder { } }

namespace DevExpress.XtraTreeList
{
    public enum DrawFocusRectStyle { None, CellFocus, RowFocus, RowFullFocus, Selected }
    public enum ShowFilterPanelMode { Default, ShowAlways, Never }
    public enum NodeCheckBoxStyle { Default, Check, Radio }
    public enum DefaultNodeCheckBoxStyle { Default, Check, Radio }
    public enum DragNodesMode { None, Single, Multiple }
    public enum DropNodesMode { Default, Standard, Advanced }
    public enum TreeListViewStyle { Default, TreeList, TreeView }
    public enum HitInfoType { None, Empty, Cell, Column, ColumnEdge, Row, RowIndicator, Button, StateImage, SelectImage, Caption, Band, CheckBox }

    public class TreeListOptionsView
    {
        public bool ShowIndicator { get; set; } = true;
        public bool ShowRoot { get => showRoot; set { showRoot = value; Owner?.ViewChanged(); } }
        bool showRoot = true;
        public bool ShowColumns { get => showColumns; set { showColumns = value; Owner?.ViewChanged(); } }
        bool showColumns = true, autoWidth = true;
        public bool ShowHorzLines { get; set; } = true;
        public bool ShowVertLines { get; set; } = true;
        public bool ShowButtons { get; set; } = true;
        public bool ShowCheckBoxes { get => checkBoxes; set { checkBoxes = value; Owner?.ViewChanged(); } }
        bool checkBoxes;
        internal TreeList Owner;
        public bool AutoWidth { get => autoWidth; set { autoWidth = value; Owner?.ViewChanged(); } }
        public DefaultBoolean ColumnHeaderAutoHeight { get; set; }
        // A check box style of Check (every node's, or the top level's) shows check boxes, as ShowCheckBoxes does.
        public DefaultNodeCheckBoxStyle CheckBoxStyle { get => checkBoxStyle; set { checkBoxStyle = value; Owner?.ViewChanged(); } }
        public NodeCheckBoxStyle RootCheckBoxStyle { get => rootCheckBoxStyle; set { rootCheckBoxStyle = value; Owner?.ViewChanged(); } }
        DefaultNodeCheckBoxStyle checkBoxStyle;
        NodeCheckBoxStyle rootCheckBoxStyle;
        internal bool CheckBoxesShown => checkBoxes || checkBoxStyle == DefaultNodeCheckBoxStyle.Check || rootCheckBoxStyle == NodeCheckBoxStyle.Check;
        public DrawFocusRectStyle FocusRectStyle { get; set; }
        public ShowFilterPanelMode ShowFilterPanelMode { get; set; }
    }

    public class TreeListOptionsSelection
    {
        public bool MultiSelect { get; set; }
        public bool EnableAppearanceFocusedCell { get; set; } = true;
        public DefaultBoolean EnableAppearanceHotTrackedRow { get; set; }
        public bool UseIndicatorForSelection { get; set; }
        public bool SelectNodesOnRightClick { get; set; }
        public bool KeepSelectedOnClick { get; set; } = true;
    }

    public class TreeListOptionsBehavior
    {
        public bool Editable { get; set; } = true;
        public bool AllowRecursiveNodeChecking { get; set; }
        public bool AllowExpandOnDblClick { get; set; } = true;
        public bool PopulateServiceColumns { get; set; }
        public bool ReadOnly { get; set; }
        public bool KeepSelectedOnClick { get; set; } = true;
        public DragNodesMode DragNodesMode { get; set; }
    }

    public class TreeListOptionsDragAndDrop
    {
        public DragNodesMode DragNodesMode { get; set; }
        public DropNodesMode DropNodesMode { get; set; }
        public bool ExpandNodeOnDrag { get; set; } = true;
    }

    public class TreeListOptionsFilter
    {
        public bool AllowFilterEditor { get; set; } = true;
        public bool AllowMRUFilterList { get; set; } = true;
        public bool AllowColumnMRUFilterList { get; set; } = true;
        public DefaultBoolean AllowAutoFilterConditionChange { get; set; }
        public FilterMode FilterMode { get; set; }
    }

    public enum FilterMode { Default, Standard, Smart, Extended, ParentBranch, EntireBranch, Matches, ParentsMatch }

    public class TreeListOptionsCustomization
    {
        public bool AllowQuickHideColumns { get; set; } = true;
        public bool AllowFilter { get; set; } = true;
        public bool AllowColumnMoving { get; set; } = true;
        public bool AllowBandMoving { get; set; } = true;
        public bool AllowSort { get; set; } = true;
    }

    public class TreeListOptionsMenu
    {
        public bool EnableColumnMenu { get; set; } = true;
        public bool EnableFooterMenu { get; set; } = true;
        public bool ShowAutoFilterRowItem { get; set; } = true;
    }

    public class TreeListOptionsLayout { public bool AddNewColumns { get; set; } }
    public class TreeListOptionsClipboard { public DefaultBoolean AllowCopy { get; set; } }
    public class TreeListOptionsFind { public bool AllowFindPanel { get; set; } = true; }

    public class TreeListAppearanceCollection
    {
        public AppearanceObject Row { get; } = new AppearanceObject();
        public AppearanceObject Empty { get; } = new AppearanceObject();
    }

    public class TreeListHitInfo
    {
        public TreeListNode Node { get; internal set; }
        public TreeListColumn Column { get; internal set; }
        public HitInfoType HitInfoType { get; internal set; } = HitInfoType.None;
        public Point MousePoint { get; internal set; }
        public bool InRow => Node != null;
    }

    public class NodeEventArgs : EventArgs
    {
        public NodeEventArgs(TreeListNode node) { Node = node; }
        public TreeListNode Node { get; }
    }
    public delegate void NodeEventHandler(object sender, NodeEventArgs e);

    public class BeforeCollapseEventArgs : NodeEventArgs
    {
        public BeforeCollapseEventArgs(TreeListNode node) : base(node) { }
        public bool CanCollapse { get; set; } = true;
    }
    public delegate void BeforeCollapseEventHandler(object sender, BeforeCollapseEventArgs e);

    public class FocusedNodeChangedEventArgs : NodeEventArgs
    {
        public FocusedNodeChangedEventArgs(TreeListNode oldNode, TreeListNode node) : base(node) { OldNode = oldNode; }
        public TreeListNode OldNode { get; }
    }
    public delegate void FocusedNodeChangedEventHandler(object sender, FocusedNodeChangedEventArgs e);

    public class CustomRowFilterEventArgs : NodeEventArgs
    {
        public CustomRowFilterEventArgs(TreeListNode node, bool visible) : base(node) { Visible = visible; }
        public bool Visible { get; set; }
        public bool Handled { get; set; }
    }
    public delegate void CustomRowFilterEventHandler(object sender, CustomRowFilterEventArgs e);

    public class RowClickEventArgs : MouseEventArgs
    {
        public RowClickEventArgs(MouseEventArgs e, TreeListHitInfo hit) : base(e.Button, e.Clicks, e.X, e.Y, e.Delta) { HitInfo = hit; }
        public TreeListHitInfo HitInfo { get; }
        public TreeListNode Node => HitInfo.Node;
        public bool Handled { get; set; }
    }
    public delegate void RowClickEventHandler(object sender, RowClickEventArgs e);

    public class BeforeDragNodeEventArgs : NodeEventArgs
    {
        public BeforeDragNodeEventArgs(TreeListNode node) : base(node) { Nodes = new List<TreeListNode> { node }; }
        public List<TreeListNode> Nodes { get; }
        public bool CanDrag { get; set; } = true;
    }
    public delegate void BeforeDragNodeEventHandler(object sender, BeforeDragNodeEventArgs e);

    public class BeforeDropNodeEventArgs : EventArgs
    {
        public BeforeDropNodeEventArgs(TreeListNode source, TreeListNode destination, bool isCopy) { SourceNode = source; DestinationNode = destination; IsCopy = isCopy; }
        public TreeListNode SourceNode { get; }
        public TreeListNode DestinationNode { get; }
        public bool IsCopy { get; set; }
        public bool Cancel { get; set; }
    }
    public delegate void BeforeDropNodeEventHandler(object sender, BeforeDropNodeEventArgs e);

    /// <summary>Selected nodes (one unless OptionsSelection.MultiSelect).</summary>
    public class TreeListMultiSelection : IEnumerable<TreeListNode>
    {
        readonly TreeList owner;
        readonly List<TreeListNode> list = new List<TreeListNode>();
        internal TreeListMultiSelection(TreeList owner) { this.owner = owner; }
        public int Count => list.Count;
        public TreeListNode this[int index] => list[index];
        public bool Contains(TreeListNode node) => list.Contains(node);
        public void Add(TreeListNode node)
        {
            if (node == null || list.Contains(node)) return;
            if (!owner.OptionsSelection.MultiSelect) list.Clear();
            list.Add(node); owner.SelectionChangedInternal();
        }
        public void Add(IEnumerable<TreeListNode> nodes) { foreach (var n in nodes) Add(n); }
        public void Remove(TreeListNode node) { if (list.Remove(node)) owner.SelectionChangedInternal(); }
        public void Clear() { if (list.Count == 0) return; list.Clear(); owner.SelectionChangedInternal(); }
        internal void Set(TreeListNode node) { list.Clear(); if (node != null) list.Add(node); owner.SelectionChangedInternal(); }
        internal void Toggle(TreeListNode node) { if (!list.Remove(node)) list.Add(node); owner.SelectionChangedInternal(); }
        internal void Drop(TreeListNode node) => list.Remove(node);
        public IEnumerator<TreeListNode> GetEnumerator() => list.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    /// <summary>A tree of nodes with column values: the nodes live here, a WinForms TreeView shows them.</summary>
    public class TreeList : TreeView, ISupportInitialize, ISearchControlClient
    {
        int nextId, update;
        TreeListNode focused;
        bool showing;
        string findFilterText = "";

        public TreeList()
        {
            Nodes = new TreeListNodes(this, null);
            Columns = new TreeListColumnCollection { Owner = this };
            Columns.CollectionChanged += (s, e) => ViewChanged();
            Selection = new TreeListMultiSelection(this);
            OptionsView.Owner = this;
            HideSelection = false;
            FullRowSelect = true;
            DrawMode = TreeViewDrawMode.OwnerDrawText;
            headers.Tree = this;
        }

        public new TreeListNodes Nodes { get; }
        public TreeListColumnCollection Columns { get; }
        public TreeListMultiSelection Selection { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsSelection OptionsSelection { get; } = new TreeListOptionsSelection();
        public TreeListOptionsBehavior OptionsBehavior { get; } = new TreeListOptionsBehavior();
        public TreeListOptionsDragAndDrop OptionsDragAndDrop { get; } = new TreeListOptionsDragAndDrop();
        public TreeListOptionsFilter OptionsFilter { get; } = new TreeListOptionsFilter();
        public TreeListOptionsCustomization OptionsCustomization { get; } = new TreeListOptionsCustomization();
        public TreeListOptionsMenu OptionsMenu { get; } = new TreeListOptionsMenu();
        public TreeListOptionsLayout OptionsLayout { get; } = new TreeListOptionsLayout();
        public TreeListOptionsClipboard OptionsClipboard { get; } = new TreeListOptionsClipboard();
        public TreeListOptionsFind OptionsFind { get; } = new TreeListOptionsFind();
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public Rectangle CustomizationFormBounds { get; set; }
        public TreeListViewStyle ViewStyle { get; set; }
        public object ColumnsImageList { get; set; }

        object selectImageList;
        public object SelectImageList { get => selectImageList; set { selectImageList = value; ImageList = value as ImageList ?? (value as ImageCollection)?.ToImageList(); } }

        public event FocusedNodeChangedEventHandler FocusedNodeChanged;
        public event EventHandler SelectionChanged;
        public event NodeEventHandler AfterCheckNode;
        public new event BeforeCollapseEventHandler BeforeCollapse;
        public event CustomRowFilterEventHandler CustomRowFilter;
        public event RowClickEventHandler RowClick;
        public event BeforeDragNodeEventHandler BeforeDragNode;
        public event BeforeDropNodeEventHandler BeforeDropNode;

        // ---- nodes ----

        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode) => AppendNode(nodeData, parentNode, null);
        public TreeListNode AppendNode(object nodeData, int parentNodeId) => AppendNode(nodeData, parentNodeId < 0 ? null : FindNodeByID(parentNodeId), null);
        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode, object tag)
        {
            var owner = parentNode?.Nodes ?? Nodes;
            var n = new TreeListNode(nextId++, owner) { Tag = tag };
            n.SetValues(nodeData);
            owner.AddNode(n);
            StructureChanged();
            return n;
        }
        public TreeListNode AppendNode(object nodeData, int parentNodeId, object tag) => AppendNode(nodeData, parentNodeId < 0 ? null : FindNodeByID(parentNodeId), tag);

        public TreeListNode FindNodeByID(int id) => AllNodes().FirstOrDefault(n => n.Id == id);

        internal IEnumerable<TreeListNode> AllNodes() => Walk(Nodes);
        static IEnumerable<TreeListNode> Walk(TreeListNodes nodes)
        {
            foreach (var n in nodes) { yield return n; foreach (var c in Walk(n.Nodes)) yield return c; }
        }

        public List<TreeListNode> GetAllCheckedNodes() => AllNodes().Where(n => n.Checked).ToList();

        public void DeleteNode(TreeListNode node)
        {
            if (node?.owner == null) return;
            var gone = new[] { node }.Concat(Walk(node.Nodes)).ToList();
            TreeListNode next = null;
            if (gone.Contains(focused))
            {
                // the focus moves to the next shown node, or else the one before
                var order = AllNodes().Where(n => n.Visible).ToList();
                int i = order.IndexOf(node);
                next = order.Skip(i + 1).FirstOrDefault(n => !gone.Contains(n)) ?? order.Take(Math.Max(0, i)).LastOrDefault();
            }
            node.owner.RemoveNode(node);
            foreach (var n in gone) Selection.Drop(n);
            if (gone.Contains(focused)) SetFocused(next);
            StructureChanged();
        }

        public void DeleteSelectedNodes() { foreach (var n in Selection.ToList()) DeleteNode(n); }

        public void ClearNodes()
        {
            Nodes.ClearList();
            Selection.Clear();
            SetFocused(null);
            StructureChanged();
        }

        public void SetNodeIndex(TreeListNode node, int index) { node?.owner?.Move(node, index); StructureChanged(); }
        public int GetNodeIndex(TreeListNode node) => node?.Index ?? -1;
        public void MoveNode(TreeListNode node, TreeListNode destination)
        {
            if (node?.owner == null) return;
            node.owner.RemoveNode(node);
            (destination?.Nodes ?? Nodes).AddNode(node);
            StructureChanged();
        }

        public void SetNodeCheckState(TreeListNode node, CheckState state) => SetNodeCheckState(node, state, false);
        public void SetNodeCheckState(TreeListNode node, CheckState state, bool recursive)
        {
            node.CheckState = state;
            if (recursive) foreach (var c in Walk(node.Nodes)) c.CheckState = state;
        }
        public void CheckAll() { foreach (var n in AllNodes()) n.Checked = true; }

        public new void ExpandAll() { foreach (var n in AllNodes()) n.Expanded = true; if (update == 0) base.ExpandAll(); }
        public void MakeNodeVisible(TreeListNode node)
        {
            for (var p = node?.ParentNode; p != null; p = p.ParentNode) p.Expanded = true;
            node?.view?.EnsureVisible();
        }

        public void BeginUnboundLoad() => update++;
        public void EndUnboundLoad() { if (--update <= 0) { update = 0; StructureChanged(); } }
        public new void BeginUpdate() => update++;
        public new void EndUpdate() { if (--update <= 0) { update = 0; StructureChanged(); } }
        public void BeginInit() => update++;
        public void EndInit() => EndUpdate();
        public void BestFitColumns() { }
        public void BestFitColumns(bool applyAutoWidth) { }

        // ---- focus and selection ----

        public TreeListNode FocusedNode { get => focused; set => SetFocused(value); }

        void SetFocused(TreeListNode node)
        {
            if (focused == node) return;
            var old = focused;
            focused = node;
            if (node != null && !OptionsSelection.MultiSelect) Selection.Set(node);
            else if (node != null && !Selection.Contains(node)) Selection.Set(node);
            else if (node == null && !OptionsSelection.MultiSelect) Selection.Clear();
            if (!showing) { showing = true; try { SelectedNode = node?.view; } finally { showing = false; } }
            FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, node));
        }

        public void SelectNode(TreeListNode node) { Selection.Add(node); if (!OptionsSelection.MultiSelect) FocusedNode = node; }
        public void SelectAll() { foreach (var n in AllNodes()) Selection.Add(n); }
        public void ClearSelection() => Selection.Clear();
        public void MoveNext() { var all = AllNodes().Where(n => n.Visible).ToList(); var i = all.IndexOf(focused); if (i + 1 < all.Count) FocusedNode = all[i + 1]; }

        internal void SelectionChangedInternal() { Invalidate(); SelectionChanged?.Invoke(this, EventArgs.Empty); }

        protected override void OnAfterSelect(TreeViewEventArgs e)
        {
            base.OnAfterSelect(e);
            if (showing) return;
            showing = true;
            try
            {
                var node = e.Node?.Tag as TreeListNode;
                if (OptionsSelection.MultiSelect && (ModifierKeys & Keys.Control) != 0 && node != null) { Selection.Toggle(node); var old = focused; focused = node; FocusedNodeChanged?.Invoke(this, new FocusedNodeChangedEventArgs(old, node)); }
                else SetFocused(node);
            }
            finally { showing = false; }
        }

        // ---- checks ----

        protected override void OnAfterCheck(TreeViewEventArgs e)
        {
            base.OnAfterCheck(e);
            if (showing || !(e.Node.Tag is TreeListNode n)) return;
            n.SetCheckQuiet(e.Node.Checked ? CheckState.Checked : CheckState.Unchecked);
            if (OptionsBehavior.AllowRecursiveNodeChecking) foreach (var c in Walk(n.Nodes)) c.CheckState = n.CheckState;
            AfterCheckNode?.Invoke(this, new NodeEventArgs(n));
        }

        internal void ShowCheck(TreeListNode n)
        {
            if (n.view == null) return;
            showing = true;
            try { n.view.Checked = n.Checked; } finally { showing = false; }
        }

        // ---- expand / collapse ----

        internal bool RaiseBeforeCollapse(TreeListNode n)
        {
            var e = new BeforeCollapseEventArgs(n);
            BeforeCollapse?.Invoke(this, e);
            return e.CanCollapse;
        }

        protected override void OnBeforeCollapse(TreeViewCancelEventArgs e)
        {
            base.OnBeforeCollapse(e);
            if (showing || !(e.Node.Tag is TreeListNode n)) return;
            e.Cancel = !RaiseBeforeCollapse(n);
        }

        protected override void OnAfterCollapse(TreeViewEventArgs e)
        {
            base.OnAfterCollapse(e);
            if (e.Node.Tag is TreeListNode n && !showing) n.Expanded = false;
        }

        protected override void OnAfterExpand(TreeViewEventArgs e)
        {
            base.OnAfterExpand(e);
            if (e.Node.Tag is TreeListNode n && !showing) n.Expanded = true;
        }

        // ---- values ----

        IEnumerable<TreeListColumn> ShownColumns => Columns.Where(c => c.Visible).OrderBy(c => c.VisibleIndex);

        internal string NodeText(TreeListNode n)
        {
            var cols = ShownColumns.ToList();
            if (cols.Count == 0) return n.GetDisplayText(0);
            return string.Join("   ", cols.Select(c => n.GetDisplayText(c)));
        }

        protected override void OnDrawNode(DrawTreeNodeEventArgs e)
        {
            if (!(e.Node.Tag is TreeListNode n) || e.Bounds.IsEmpty) { e.DrawDefault = true; base.OnDrawNode(e); return; }
            var cols = ShownColumns.ToList();
            var selected = Selection.Contains(n);
            var back = selected ? (Focused ? SystemColors.Highlight : SystemColors.ControlLight) : BackColor;
            var fore = selected && Focused ? SystemColors.HighlightText : ForeColor;
            var r = new Rectangle(e.Bounds.X, e.Bounds.Y, Math.Max(e.Bounds.Width, ClientSize.Width - e.Bounds.X), e.Bounds.Height);
            using (var b = new SolidBrush(back)) e.Graphics.FillRectangle(b, r);
            if (cols.Count <= 1) { TextRenderer.DrawText(e.Graphics, e.Node.Text, Font, r, fore, TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis); return; }
            int x = r.X;
            int indent = e.Bounds.X;
            var widths = ColumnWidths(cols);
            for (int i = 0; i < cols.Count; i++)
            {
                var w = i == 0 ? Math.Max(widths[0] - indent, 40) : widths[i];
                if (i == cols.Count - 1) w = Math.Max(w, ClientSize.Width - x);
                TextRenderer.DrawText(e.Graphics, n.GetDisplayText(cols[i]), Font, new Rectangle(x, r.Y, w, r.Height), fore, TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis);
                x += w;
            }
        }

        // ---- view ----

        internal void ViewChanged()
        {
            CheckBoxes = OptionsView.CheckBoxesShown;
            ShowRootLines = OptionsView.ShowRoot;
            if (update == 0) foreach (var n in AllNodes()) if (n.view != null) n.view.Text = NodeText(n);
            PlaceHeaders();
            Invalidate();
        }

        // With AutoWidth the shown columns share the view's width in proportion to their widths.
        int[] ColumnWidths(List<TreeListColumn> cols)
        {
            var total = cols.Sum(c => c.Width);
            return cols.Select(c => OptionsView.AutoWidth && total > 0 ? c.Width * ClientSize.Width / total : c.Width).ToArray();
        }

        // ---- column headers ----
        // A TreeView draws no headers: the tree list keeps a strip along its top edge out of its client area, and a
        // header strip (a sibling control, just in front of it) is laid over that strip.

        readonly ColumnHeaders headers = new ColumnHeaders();
        int reserved;
        int HeaderHeight => OptionsView.ShowColumns && ShownColumns.Any() ? Font.Height + 6 : 0;

        protected override void WndProc(ref Message m)
        {
            base.WndProc(ref m);
            if (m.Msg != 0x83) return; // WM_NCCALCSIZE: lParam starts with the client rectangle, its top at offset 4
            reserved = HeaderHeight;
            System.Runtime.InteropServices.Marshal.WriteInt32(m.LParam, 4, System.Runtime.InteropServices.Marshal.ReadInt32(m.LParam, 4) + reserved);
        }

        void PlaceHeaders()
        {
            if (Columns == null) return; // while the TreeView is made
            if (IsHandleCreated && reserved != HeaderHeight) RecreateHandle();
            var border = (Width - ClientSize.Width) / 2;
            headers.Bounds = new Rectangle(Left + border, Top + border, ClientSize.Width, HeaderHeight);
            headers.Visible = Visible && HeaderHeight > 0;
            headers.Invalidate();
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            headers.Parent = Parent;
            Parent?.Controls.SetChildIndex(headers, Parent.Controls.GetChildIndex(this));
            PlaceHeaders();
        }
        protected override void OnLocationChanged(EventArgs e) { base.OnLocationChanged(e); PlaceHeaders(); }
        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); PlaceHeaders(); }
        protected override void OnVisibleChanged(EventArgs e) { base.OnVisibleChanged(e); PlaceHeaders(); }

        class ColumnHeaders : Control
        {
            internal TreeList Tree;
            public ColumnHeaders() { SetStyle(ControlStyles.Selectable, false); }
            protected override void OnPaint(PaintEventArgs e)
            {
                var cols = Tree.ShownColumns.ToList();
                var widths = Tree.ColumnWidths(cols);
                e.Graphics.Clear(SystemColors.Control);
                for (int i = 0, x = 0; i < cols.Count; x += widths[i++])
                {
                    var r = new Rectangle(x, 0, i == cols.Count - 1 ? Math.Max(widths[i], Width - x) : widths[i], Height);
                    ControlPaint.DrawBorder3D(e.Graphics, r, Border3DStyle.RaisedInner);
                    r.Inflate(-4, 0);
                    TextRenderer.DrawText(e.Graphics, cols[i].Caption, cols[i].AppearanceHeader.GetFont(Tree.Font), r, SystemColors.ControlText, TextFormatFlags.VerticalCenter | TextFormatFlags.NoPrefix | TextFormatFlags.EndEllipsis);
                }
            }
        }

        /// <summary>Rebuilds the shown TreeNodes from the nodes (after a filter or a change of structure).</summary>
        internal void StructureChanged()
        {
            if (update > 0) return;
            ApplyFilter();
            if (focused == null && Nodes.Count > 0) SetFocused(Nodes.FirstOrDefault(n => n.Visible && filterVisible.Contains(n)));
            showing = true;
            try
            {
                base.BeginUpdate();
                base.Nodes.Clear();
                foreach (var n in AllNodes()) n.view = null;
                Fill(Nodes, base.Nodes);
                SelectedNode = focused?.view;
                base.EndUpdate();
            }
            finally { showing = false; }
        }

        void Fill(TreeListNodes nodes, TreeNodeCollection into)
        {
            foreach (var n in nodes)
            {
                if (!n.Visible || !filterVisible.Contains(n)) continue;
                var t = new TreeNode(NodeText(n)) { Tag = n, Checked = n.Checked, ImageIndex = n.ImageIndex, SelectedImageIndex = n.SelectImageIndex >= 0 ? n.SelectImageIndex : n.ImageIndex };
                n.view = t;
                into.Add(t);
                Fill(n.Nodes, t.Nodes);
                if (n.Expanded) t.Expand();
            }
        }

        // ---- find filter ----

        readonly HashSet<TreeListNode> filterVisible = new HashSet<TreeListNode>();
        string filteredText = ""; // the find text the nodes were last filtered with

        public string FindFilterText { get => findFilterText; set { findFilterText = value ?? ""; StructureChanged(); } }
        public void ApplyFindFilter(string filter) => FindFilterText = filter;

        /// <summary>A node is shown when its text holds the find text (or CustomRowFilter says so); the parents of a shown node are shown too.
        /// CustomRowFilter is raised while finding, and once more as the find text is cleared.</summary>
        void ApplyFilter()
        {
            filterVisible.Clear();
            var all = AllNodes().ToList();
            var cleared = findFilterText == "" && filteredText != "";
            filteredText = findFilterText;
            foreach (var n in all)
            {
                bool visible = findFilterText == "" || ShownColumns.DefaultIfEmpty(null).Any(c => (c == null ? n.GetDisplayText(0) : n.GetDisplayText(c)).IndexOf(findFilterText, StringComparison.OrdinalIgnoreCase) >= 0);
                if (findFilterText != "" || cleared)
                {
                    var e = new CustomRowFilterEventArgs(n, visible);
                    CustomRowFilter?.Invoke(this, e);
                    if (e.Handled) visible = e.Visible;
                }
                if (visible) for (var p = n; p != null && filterVisible.Add(p); p = p.ParentNode) { }
            }
            if (findFilterText != "") foreach (var n in all) if (filterVisible.Contains(n) && n.ParentNode != null) n.ParentNode.Expanded = true;
        }

        // ---- hit test and mouse ----

        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            var hit = new TreeListHitInfo { MousePoint = pt };
            var t = GetNodeAt(pt);
            if (t?.Tag is TreeListNode n)
            {
                hit.Node = n;
                var info = HitTest(pt);
                hit.HitInfoType = info.Location == TreeViewHitTestLocations.StateImage ? HitInfoType.CheckBox
                    : info.Location == TreeViewHitTestLocations.PlusMinus ? HitInfoType.Button
                    : info.Location == TreeViewHitTestLocations.Image ? HitInfoType.SelectImage : HitInfoType.Cell;
                var cols = ShownColumns.ToList();
                var widths = ColumnWidths(cols);
                int x = t.Bounds.X;
                for (int i = 0; i < cols.Count; i++)
                {
                    var w = i == 0 ? Math.Max(widths[0] - t.Bounds.X, 40) : widths[i];
                    if (pt.X < x + w || i == cols.Count - 1) { hit.Column = cols[i]; break; }
                    x += w;
                }
            }
            else hit.HitInfoType = HitInfoType.Empty;
            return hit;
        }


        protected override void OnMouseDown(MouseEventArgs e)
        {
            if (e.Button == MouseButtons.Right && OptionsSelection.SelectNodesOnRightClick && base.GetNodeAt(e.Location)?.Tag is TreeListNode n) FocusedNode = n;
            base.OnMouseDown(e);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var hit = CalcHitInfo(e.Location);
            if (hit.InRow) RowClick?.Invoke(this, new RowClickEventArgs(e, hit));
        }

        protected override void OnItemDrag(ItemDragEventArgs e)
        {
            base.OnItemDrag(e);
            if (OptionsDragAndDrop.DragNodesMode == DragNodesMode.None || !(e.Item is TreeNode t) || !(t.Tag is TreeListNode n)) return;
            var args = new BeforeDragNodeEventArgs(n);
            BeforeDragNode?.Invoke(this, args);
            if (args.CanDrag) { AllowDrop = true; DoDragDrop(n, DragDropEffects.Move); }
        }

        protected override void OnDragOver(DragEventArgs e) { base.OnDragOver(e); if (e.Data.GetDataPresent(typeof(TreeListNode))) e.Effect = DragDropEffects.Move; }

        protected override void OnDragDrop(DragEventArgs e)
        {
            base.OnDragDrop(e);
            if (!(e.Data.GetData(typeof(TreeListNode)) is TreeListNode n)) return;
            var dest = GetNodeAt(PointToClient(new Point(e.X, e.Y)))?.Tag as TreeListNode;
            if (dest == n || (dest != null && dest.HasAsParent(n))) return;
            var args = new BeforeDropNodeEventArgs(n, dest, false);
            BeforeDropNode?.Invoke(this, args);
            if (args.Cancel) return;
            MoveNode(n, dest);
        }
    }
}
