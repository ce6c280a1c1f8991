/*
 * A search box user control with three layouts: a lone search button, a header holding the filter
 * field, or that header plus a list of results. Typing starts a search one second after the last
 * edit, or at once on Enter. Each search cancels the one before it, raises a shared search number
 * and asks the objects in SearchableObjects to begin searching, adding each result they report as
 * a row. Selecting, stepping through or double-clicking a row calls back into the object that
 * produced it, passing the same search number. Changes to ViewState and ExtendedSize are handled
 * in OnPropertyChanged, which shows or hides child controls and moves and resizes the control
 * around its Anchor.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;
using System.Drawing;
using PrileRex.Core.DataModel;

namespace ThinKiosk.Common.QuickFind
{
    /// <summary>
    /// The control that implements "Quick Find..." functionality.
    /// </summary>
    public class QuickFindControl : DevExpress.XtraEditors.XtraUserControl
    {
        /// <summary>
        /// The sources PerformSearch walks in order; hidden from the designer and, through
        /// ShouldSerializeSearchableObjects, never written to the designer file.
        /// </summary>
        [Browsable (false), EditorBrowsable (EditorBrowsableState.Never)]
        public SearchableObjectsCollection SearchableObjects { get; } = new SearchableObjectsCollection ();

        #region Constructor

        /// <summary>
        /// Creates an instance.
        /// </summary>
        public QuickFindControl ()
        {
            InitializeComponent ();

            // Set the default values.
            extendedSize.DefaultValue = Size;
            // The designed size, 375x150, becomes both the default and the floor for ExtendedSize;
            // OnPropertyChanged enlarges any smaller value to it.
            minExtendedSize = Size;
            extendedSize.Reset ();
            // setBounds is false here so the designer's location and size are left as they are;
            // only child visibility is set.
            SetView (QuickFindViewStates.Expanded, QuickFindViewStates.Expanded, false);
            ObservableProperty.AttachEvents (this, OnPropertyChanged);

            // Set last so that resizes raised while the controls are being built do not overwrite
            // ExtendedSize in OnResize.
            initializedFlag = true;
        }

        #endregion Constructor

        #region Overrides

        /// <summary>
        /// Changes the extended size, if needed.
        /// </summary>
        /// <param name="e">The method parameters.</param>
        protected override void OnResize(EventArgs e)
        {
            // Keeps ExtendedSize in step with manual resizing. Setting ExtendedSize here leads
            // OnPropertyChanged to set Width or Size again, which re-enters this method;
            // updatingFlag stops that nested change from being handled twice.
            if (initializedFlag == true)
            {
                switch (ViewState)
                {
                    case QuickFindViewStates.Button:
                        // In Button state the control is pinned to the button's size and cannot be
                        // stretched.
                        Size = buttonSearch.Size;
                        break;
                    case QuickFindViewStates.Minimal:
                        // Minimal shows only the header, so only the width is taken; the
                        // remembered height for the expanded list is kept.
                        ExtendedSize = new Size(Width, ExtendedSize.Height);
                        break;
                    case QuickFindViewStates.Expanded:
                        ExtendedSize = Size;
                        break;
                }
            }
            base.OnResize(e);
        }

        #endregion Overrides

        #region Event Handlers

        private void textEditFilter_Enter(object sender, EventArgs e)
        {
            textEditFilter.SelectAll();
        }

        private void textEditFilter_EditValueChanged(object sender, EventArgs e)
        {
            // Turning the timer off and on again restarts its 1000 ms countdown, so the search
            // runs one second after the last edit rather than once per keystroke.
            timerStartSearch.Enabled = false;
            // At least two non-space characters are needed to schedule a search: "a" starts none,
            // "ab" does. Enter in the KeyDown handler searches even with one character.
            if (string.IsNullOrWhiteSpace(textEditFilter.EditValue.ToString()) == false && textEditFilter.EditValue.ToString().Trim().Length > 1)
            {
                timerStartSearch.Enabled = true;
            }
        }

        private void textEditFilter_KeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Return && string.IsNullOrWhiteSpace(textEditFilter.EditValue?.ToString()) == false)
            {
                PerformSearch(textEditFilter.EditValue.ToString().Trim(), new CancellationTokenSource());
            }
        }

        private void buttonPrevious_Click(object sender, EventArgs e)
        {
            // With nothing selected the index is -1, so Next moves to row 0; Previous goes to -2,
            // which SelectItem treats as out of range and disables both buttons.
            SelectItem(GetSelectedNodeIndex() - 1);
            // Focus goes back to the list so the selection stays visible after the button click.
            tlResults.Focus();
        }

        private void buttonNext_Click(object sender, EventArgs e)
        {
            SelectItem(GetSelectedNodeIndex() + 1);
            tlResults.Focus();
        }

        private void buttonClose_Click(object sender, EventArgs e)
        {
            // Cancels any running search and tells the sources it ended before the layout shrinks.
            ClearResults();
            ViewState = QuickFindViewStates.Button;
            textEditFilter.EditValue = string.Empty;
        }

        private void buttonSearch_Click(object sender, EventArgs e)
        {
            ClearResults();
            ViewState = QuickFindViewStates.Minimal;
            textEditFilter.Focus();
        }

        private void tlResults_RowClick(object sender, DevExpress.XtraTreeList.RowClickEventArgs e)
        {
            // The clicked node's position among the top-level rows is what SelectItem needs; rows
            // that are not top-level are never added, so a match is expected.
            for (var index = 0; index < tlResults.Nodes.Count; index++)
            {
                if (tlResults.Nodes[index] == e.Node)
                {
                    SelectItem(index);
                    break;
                }
            }
        }

        private void tlResults_DoubleClick(object sender, EventArgs e)
        {
            var index = GetSelectedNodeIndex();
            if (index >= 0)
            {
                // Column 0 holds the ResultItem, which names the source and key of the row.
                var item = (ResultItem)tlResults.Nodes[index][0];
                // Activation is passed the current search number, so the source can tie the key to
                // the search that produced it.
                item.Source.Activate(commonSearchIndex, item.Key);
            }
        }

        private void timerStartSearch_Tick(object sender, EventArgs e)
        {
            // The timer acts as a one-shot: it is stopped before searching so it does not tick
            // again.
            timerStartSearch.Enabled = false;
            if (string.IsNullOrWhiteSpace(textEditFilter.EditValue.ToString()) == false)
            {
                PerformSearch(textEditFilter.EditValue.ToString().Trim(), new CancellationTokenSource());
            }
        }

        #endregion Event Handlers

        #region Methods - OnPropertyChanged

        private void OnPropertyChanged(object sender, ObservablePropertyEventArgs property)
        {
            // updatingFlag blocks changes made inside this handler, or in resizes it causes, from
            // being handled again while this handler is still running.
            if (updatingFlag == false)
            {
                updatingFlag = true;
                if (ReferenceEquals(property.Item, viewState) == true)
                {
                    // ViewState changed.
                    var previousValue = (QuickFindViewStates)property.PreviousValue;
                    // Visibility and bounds are updated using the previous state, since
                    // CalculateLocation needs to know which layout is being left.
                    SetView (ViewState, previousValue, true);
                    if (previousValue == QuickFindViewStates.Button && ViewState == QuickFindViewStates.Minimal)
                    {
                        textEditFilter.Focus();
                    }
                }
                else if (ReferenceEquals(property.Item, extendedSize) == true)
                {
                    // Extended size changed.
                    var currentValue = ExtendedSize;
                    // Each dimension is raised to the floor separately: with a floor of 375x150, a
                    // request of 500x80 becomes 500x150 and 200x100 becomes 375x150.
                    var actualValue = new Size(Math.Max (currentValue.Width, minExtendedSize.Width), Math.Max(currentValue.Height, minExtendedSize.Height));
                    if (actualValue != currentValue)
                    {
                        // The corrected value is stored back; because updatingFlag is set, that
                        // change is not handled again here.
                        ExtendedSize = actualValue;
                    }

                    switch (ViewState)
                    {
                        // Minimal takes only the new width, because its height is fixed at the top
                        // of the results list.
                        case QuickFindViewStates.Minimal:
                            Width = actualValue.Width;
                            break;
                        case QuickFindViewStates.Expanded:
                            Size = actualValue; 
                            break;
                    }
                }
                updatingFlag = false;
            }
        }

        #endregion Methods - OnPropertyChanged

        #region Methods - Utilities - Search

        private void PerformSearch(string filter, CancellationTokenSource cancellationToken)
        {
            // ClearResults cancels the previous token source and calls EndSearch with the old
            // search number, so it must run before the number is raised below.
            ClearResults();
            ViewState = QuickFindViewStates.Expanded;

            // Each search gets a new number, which is passed to BeginSearch, Select, Activate and
            // EndSearch so sources can tell searches apart.
            commonSearchIndex++;
            // Stored so the next ClearResults can cancel this search.
            cancellationSource = cancellationToken;
            foreach (var searchableObject in SearchableObjects)
            {
                if (cancellationToken.IsCancellationRequested == false)
                {
                    // The callback captures this search's token source and source object. A result
                    // reported after this search was cancelled is dropped rather than mixed into a
                    // newer list.
                    SearchResultCallback callback = (object key, string text, string type) =>
                    {
                        if (cancellationToken.IsCancellationRequested == false)
                        {
                            var item = new ResultItem()
                            {
                                Source = searchableObject,
                                Key = key
                            };
                            tlResults.Nodes.Add(new object[] { item, text, type });
                            UpdateCounterLabel();
                            // Pumps pending messages so rows appear while results stream in; that
                            // can also run a new search, which cancels this token and stops the
                            // loop below.
                            Application.DoEvents();
                        }
                    };
                    searchableObject.BeginSearch(commonSearchIndex, filter, callback, cancellationToken.Token);
                }

                // Stops asking further sources once a newer search or a close has cancelled this
                // one.
                if (cancellationToken.IsCancellationRequested == true)
                {
                    break;
                }
            }
            if (cancellationToken.IsCancellationRequested == false)
            {
                // Selects the first row; with no results SelectItem(0) is out of range and only
                // disables the navigation buttons.
                SelectItem(0);
            }
        }

        private void ClearResults()
        {
            // Stops a pending debounce so an old filter cannot start a search after the results
            // were cleared.
            timerStartSearch.Enabled = false;
            // The field starts with a source, so this has something to cancel even before the
            // first search.
            cancellationSource?.Cancel();
            SelectItem(-1);
            tlResults.Nodes.Clear();
            UpdateCounterLabel();

            foreach (var searchableObject in SearchableObjects)
            {
                // Uses the number of the search just cancelled; PerformSearch raises it only after
                // this.
                searchableObject.EndSearch(commonSearchIndex);
            }
            
            Application.DoEvents();
        }

        private void SelectItem(int index)
        {
            // Out-of-range indexes, including -1 used by ClearResults, never touch the list; they
            // only refresh the label and disable navigation.
            if (index >= 0 && index < tlResults.Nodes.Count)
            {
                var node = tlResults.Nodes[index];
                var item = (ResultItem)node[0];

                tlResults.ClearSelection();
                tlResults.SelectNode(node);
                tlResults.FocusedNode = node;
                // Tells the row's source which key is now selected, tagged with the current search
                // number.
                item.Source.Select(commonSearchIndex, item.Key);

                UpdateCounterLabel();

                // With 10 rows, index 0 disables Previous and enables Next; index 9 enables
                // Previous and disables Next.
                buttonPrevious.Enabled = index > 0;
                buttonNext.Enabled = index < tlResults.Nodes.Count - 1;
            }
            else
            {
                UpdateCounterLabel();
                buttonPrevious.Enabled = false;
                buttonNext.Enabled = false;
            }
        }

        private void UpdateCounterLabel ()
        {
            // Shows "3/10" when the third of ten rows is selected, "10" when rows exist but none
            // is selected, and nothing when the list is empty.
            if (tlResults.Nodes.Count > 0)
            {
                var index = GetSelectedNodeIndex();
                if (index >= 0)
                {
                    labelCount.Text = string.Format ("{0}/{1}", index + 1, tlResults.Nodes.Count);
                }
                else
                {
                    labelCount.Text = string.Format ("{0}", tlResults.Nodes.Count);
                }
            }
            else
            {
                labelCount.Text = string.Empty;
            }
        }
        
        #endregion Methods - Utilities - Search

        #region Methods - Utilities - Other

        private int GetSelectedNodeIndex ()
        {
            // Only the first selected node is used. It returns -1 if nothing is selected or the
            // node is not a top-level row.
            if (tlResults.Selection.Count > 0)
            {
                var node = tlResults.Selection[0];
                for (var index = 0; index < tlResults.Nodes.Count; index++)
                {
                    if (tlResults.Nodes[index] == node)
                    {
                        return index;
                    }
                }
            }
            return -1;
        }

        private void SetView(QuickFindViewStates state, QuickFindViewStates previousState, bool setBounds)
        {
            switch (state)
            {
                // Button state shows only the search button; the other states hide it and show the
                // group holding the filter, with the results list visible only in Expanded.
                case QuickFindViewStates.Button:
                    buttonSearch.Visible = true;
                    tlResults.Visible = false;
                    gcQuickFind.Visible = false;
                    break;
                case QuickFindViewStates.Minimal:
                    buttonSearch.Visible = false;
                    tlResults.Visible = false;
                    gcQuickFind.Visible = true;
                    break;
                case QuickFindViewStates.Expanded:
                    buttonSearch.Visible = false;
                    tlResults.Visible = true;
                    gcQuickFind.Visible = true;
                    break;
            }
            if (setBounds == true)
            {
                // Location is worked out before Size changes, because CalculateLocation reads the
                // current Width and Height as the size being left.
                Location = CalculateLocation(state, previousState);
                Size = CalculateSize(state);
            }
        }

        private Point CalculateLocation (QuickFindViewStates state, QuickFindViewStates previousState)
        {
            // Each delta is the old size minus the new one, so it is positive when the control
            // shrinks and negative when it grows.
            int widthDelta = 0;
            int heightDelta = 0;

            if (state == QuickFindViewStates.Button && previousState != QuickFindViewStates.Button)
            {
                // From Expanded 375x150 to the 24x24 button, the deltas are 351 and 126.
                widthDelta = Width - buttonSearch.Width;
                heightDelta = Height - buttonSearch.Height;
            }
            else if (state != QuickFindViewStates.Button && previousState == QuickFindViewStates.Button)
            {
                widthDelta = buttonSearch.Width - ExtendedSize.Width;
                if (state == QuickFindViewStates.Minimal)
                {
                    // Minimal is as tall as the top of the results list (50 in the designer), so
                    // from a 24-high button the height delta is 24 - 50 = -26.
                    heightDelta = buttonSearch.Height - tlResults.Top;
                }
                else
                {
                    heightDelta = buttonSearch.Height - ExtendedSize.Height;
                }
            }
            else if (state == QuickFindViewStates.Minimal)
            {
                // Expanded 150 high to Minimal gives 150 - 50 = 100.
                heightDelta = ExtendedSize.Height - tlResults.Top;
            }
            else
            {
                heightDelta = tlResults.Top - ExtendedSize.Height;
            }

            if (widthDelta != 0 || heightDelta != 0)
            {
                var x = Location.X;
                var y = Location.Y;
                // Anchored right, the full delta keeps the right edge still; anchored left only, x
                // is unchanged; anchored on neither side, half the delta keeps the centre still.
                // Vertical movement follows the same rule with Bottom and Top. For example,
                // Bottom|Right going from 375x150 to the button moves the control by (351, 126),
                // so its bottom-right corner stays put.
                if (Anchor.HasFlag(AnchorStyles.Right) == true)
                {
                    x += widthDelta;
                }
                else if (Anchor.HasFlag(AnchorStyles.Left) == false)
                {
                    x += widthDelta / 2;
                }
                if (Anchor.HasFlag(AnchorStyles.Bottom) == true)
                {
                    y += heightDelta;
                }
                else if (Anchor.HasFlag(AnchorStyles.Top) == false)
                {
                    y += heightDelta / 2;
                }
                return new Point (x, y);
            }
            return Location;
        }

        private Size CalculateSize(QuickFindViewStates state)
        {
            switch (state)
            {
                case QuickFindViewStates.Button:
                    return buttonSearch.Size;
                case QuickFindViewStates.Minimal:
                    return new Size (ExtendedSize.Width, tlResults.Top);
                case QuickFindViewStates.Expanded:
                    return ExtendedSize;
                default: // never happens
                    return Size;
            }
        }

        #endregion Methods - Utilities - Other

        #region Controls

        /// <summary>
        /// The payload stored in each row's first cell, linking the row back to the source that
        /// reported it and the key that source gave.
        /// </summary>
        private struct ResultItem
        {
            public ISearchableObject Source;
            public object Key;
        }

        private System.ComponentModel.IContainer components;
        internal DevExpress.XtraEditors.GroupControl gcQuickFind;
        private DevExpress.XtraTreeList.TreeList tlResults;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcQuickFind_Item;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcQuickFind_Name;
        private DevExpress.XtraTreeList.Columns.TreeListColumn tlcQuickFind_Type;
        internal DevExpress.XtraEditors.LabelControl labelCount;
        private DevExpress.XtraEditors.SimpleButton buttonClose;
        private DevExpress.XtraEditors.SimpleButton buttonPrevious;
        private DevExpress.XtraEditors.SimpleButton buttonNext;
        internal DevExpress.XtraEditors.TextEdit textEditFilter;
        private DevExpress.XtraEditors.SimpleButton buttonSearch;
        private System.Windows.Forms.Timer timerStartSearch;

        #endregion Controls

        #region Private Fields

        /// <summary>
        /// The token source of the latest search, replaced by PerformSearch and cancelled by
        /// ClearResults.
        /// </summary>
        private CancellationTokenSource cancellationSource = new CancellationTokenSource();
        private ObservableProperty<QuickFindViewStates> viewState = new ObservableProperty<QuickFindViewStates>("ViewState", QuickFindViewStates.Expanded);
        private ObservableProperty<Size> extendedSize = new ObservableProperty<Size> ("ExtendedSize", Size.Empty);

        private bool initializedFlag;
        private bool updatingFlag;
        /// <summary>
        /// Raised once per search; shared by every call made to the sources so a source can match
        /// calls to one search.
        /// </summary>
        private int commonSearchIndex;
        /// <summary>
        /// Lower bound for ExtendedSize, set to the designed size in the constructor.
        /// </summary>
        private Size minExtendedSize = Size.Empty;
        /// <summary>
        /// Turns true once SearchImage is assigned, so the designer then writes the image out.
        /// </summary>
        private bool shouldSerializeSearchImage;

        #endregion Private Fields

        #region Component Designer

        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        /// <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            components = new System.ComponentModel.Container();
            var resources = new System.ComponentModel.ComponentResourceManager (typeof (QuickFindControl));
            gcQuickFind = new DevExpress.XtraEditors.GroupControl();
            tlResults = new DevExpress.XtraTreeList.TreeList();
            tlcQuickFind_Item = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            tlcQuickFind_Name = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            tlcQuickFind_Type = new DevExpress.XtraTreeList.Columns.TreeListColumn();
            buttonClose = new DevExpress.XtraEditors.SimpleButton();
            buttonNext = new DevExpress.XtraEditors.SimpleButton();
            buttonPrevious = new DevExpress.XtraEditors.SimpleButton();
            labelCount = new DevExpress.XtraEditors.LabelControl();
            textEditFilter = new DevExpress.XtraEditors.TextEdit();
            buttonSearch = new DevExpress.XtraEditors.SimpleButton();
            timerStartSearch = new System.Windows.Forms.Timer(components);
            ((System.ComponentModel.ISupportInitialize)(gcQuickFind)).BeginInit();
            gcQuickFind.SuspendLayout();
            ((System.ComponentModel.ISupportInitialize)(tlResults)).BeginInit();
            ((System.ComponentModel.ISupportInitialize)(textEditFilter.Properties)).BeginInit();
            SuspendLayout();
            // 
            // gcQuickFind
            // 
            gcQuickFind.Controls.Add(tlResults);
            gcQuickFind.Controls.Add(buttonClose);
            gcQuickFind.Controls.Add(buttonNext);
            gcQuickFind.Controls.Add(buttonPrevious);
            gcQuickFind.Controls.Add(labelCount);
            gcQuickFind.Controls.Add(textEditFilter);
            gcQuickFind.Dock = DockStyle.Fill;
            gcQuickFind.Location = new Point(0, 0);
            gcQuickFind.Name = "gcQuickFind";
            gcQuickFind.Size = new Size(375, 150);
            gcQuickFind.TabIndex = 1;
            gcQuickFind.Text = "Quick Find...";
            // 
            // tlResults
            // 
            tlResults.Anchor = ((AnchorStyles)((((AnchorStyles.Top | AnchorStyles.Bottom) 
            | AnchorStyles.Left) 
            | AnchorStyles.Right)));
            tlResults.Columns.AddRange(new DevExpress.XtraTreeList.Columns.TreeListColumn[] {
            tlcQuickFind_Item,
            tlcQuickFind_Name,
            tlcQuickFind_Type});
            tlResults.Location = new Point(6, 50);
            tlResults.Name = "tlResults";
            tlResults.OptionsSelection.EnableAppearanceFocusedCell = false;
            tlResults.OptionsSelection.KeepSelectedOnClick = false;
            tlResults.OptionsSelection.SelectNodesOnRightClick = true;
            tlResults.OptionsSelection.UseIndicatorForSelection = true;
            tlResults.OptionsView.FocusRectStyle = DevExpress.XtraTreeList.DrawFocusRectStyle.Selected;
            tlResults.OptionsView.ShowIndicator = false;
            tlResults.OptionsView.ShowRoot = false;
            tlResults.Size = new Size(364, 95);
            tlResults.TabIndex = 5;
            tlResults.RowClick += tlResults_RowClick;
            tlResults.DoubleClick += tlResults_DoubleClick;
            // 
            // tlcQuickFind_Item
            // 
            tlcQuickFind_Item.Caption = "Item";
            tlcQuickFind_Item.FieldName = "Item";
            tlcQuickFind_Item.Name = "tlcQuickFind_Item";
            // 
            // tlcQuickFind_Name
            // 
            tlcQuickFind_Name.Caption = "Name";
            tlcQuickFind_Name.FieldName = "Name";
            tlcQuickFind_Name.Name = "tlcQuickFind_Name";
            tlcQuickFind_Name.OptionsColumn.AllowEdit = false;
            tlcQuickFind_Name.OptionsColumn.AllowFocus = false;
            tlcQuickFind_Name.OptionsColumn.AllowMove = false;
            tlcQuickFind_Name.OptionsColumn.AllowMoveToCustomizationForm = false;
            tlcQuickFind_Name.OptionsColumn.AllowSort = false;
            tlcQuickFind_Name.OptionsColumn.ReadOnly = true;
            tlcQuickFind_Name.Visible = true;
            tlcQuickFind_Name.VisibleIndex = 0;
            tlcQuickFind_Name.Width = 240;
            // 
            // tlcQuickFind_Type
            // 
            tlcQuickFind_Type.Caption = "Type";
            tlcQuickFind_Type.FieldName = "Type";
            tlcQuickFind_Type.Name = "tlcQuickFind_Type";
            tlcQuickFind_Type.OptionsColumn.AllowEdit = false;
            tlcQuickFind_Type.OptionsColumn.AllowFocus = false;
            tlcQuickFind_Type.OptionsColumn.AllowMove = false;
            tlcQuickFind_Type.OptionsColumn.AllowMoveToCustomizationForm = false;
            tlcQuickFind_Type.OptionsColumn.AllowSort = false;
            tlcQuickFind_Type.OptionsColumn.ReadOnly = true;
            tlcQuickFind_Type.Visible = true;
            tlcQuickFind_Type.VisibleIndex = 1;
            tlcQuickFind_Type.Width = 120;
            // 
            // buttonClose
            // 
            buttonClose.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            buttonClose.AutoSize = true;
            buttonClose.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            buttonClose.ImageOptions.Image = (Image)resources.GetObject("buttonClose.ImageOptions.Image");
            buttonClose.Location = new Point(350, 24);
            buttonClose.Name = "buttonClose";
            buttonClose.Size = new Size(20, 20);
            buttonClose.TabIndex = 4;
            buttonClose.Click += buttonClose_Click;
            // 
            // buttonNext
            // 
            buttonNext.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            buttonNext.AutoSize = true;
            buttonNext.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            buttonNext.Enabled = false;
            buttonNext.ImageOptions.Image = (Image)resources.GetObject("buttonNext.ImageOptions.Image");
            buttonNext.Location = new Point(327, 24);
            buttonNext.Name = "buttonNext";
            buttonNext.Size = new Size(20, 20);
            buttonNext.TabIndex = 3;
            buttonNext.Click += buttonNext_Click;
            // 
            // buttonPrevious
            // 
            buttonPrevious.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            buttonPrevious.AutoSize = true;
            buttonPrevious.ButtonStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
            buttonPrevious.Enabled = false;
            buttonPrevious.ImageOptions.Image = (Image)resources.GetObject("buttonPrevious.ImageOptions.Image");
            buttonPrevious.Location = new Point(304, 24);
            buttonPrevious.Name = "buttonPrevious";
            buttonPrevious.Size = new Size(20, 20);
            buttonPrevious.TabIndex = 2;
            buttonPrevious.Click += buttonPrevious_Click;
            // 
            // labelCount
            // 
            labelCount.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Right)));
            labelCount.Appearance.FontSizeDelta = -1;
            labelCount.Appearance.Options.UseFont = true;
            labelCount.Appearance.Options.UseTextOptions = true;
            labelCount.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            labelCount.AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.None;
            labelCount.Location = new Point(268, 28);
            labelCount.Name = "labelCount";
            labelCount.Size = new Size(30, 12);
            labelCount.TabIndex = 1;
            labelCount.Text = "0/0";
            // 
            // textEditFilter
            // 
            textEditFilter.Anchor = ((AnchorStyles)((AnchorStyles.Top | AnchorStyles.Left)
            | AnchorStyles.Right));
            textEditFilter.Location = new Point(6, 24);
            textEditFilter.Name = "textEditFilter";
            textEditFilter.Size = new Size(256, 20);
            textEditFilter.TabIndex = 0;
            textEditFilter.EditValueChanged += textEditFilter_EditValueChanged;
            textEditFilter.Enter += textEditFilter_Enter;
            textEditFilter.KeyDown += textEditFilter_KeyDown;
            // 
            // buttonSearch
            // 
            buttonSearch.AutoSize = true;
            buttonSearch.ImageOptions.Image = (Image)resources.GetObject("buttonSearch.ImageOptions.Image");
            buttonSearch.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
            buttonSearch.Location = new Point(0, 0);
            buttonSearch.MinimumSize = new Size(24, 24);
            buttonSearch.Name = "buttonSearch";
            buttonSearch.Size = new Size(24, 24);
            buttonSearch.TabIndex = 0;
            buttonSearch.Visible = false;
            buttonSearch.Click += buttonSearch_Click;
            // 
            // timerStartSearch
            // 
            timerStartSearch.Interval = 1000;
            timerStartSearch.Tick += timerStartSearch_Tick;
            // 
            // QuickFindControl
            // 
            AutoScaleDimensions = new SizeF(6F, 13F);
            AutoScaleMode = AutoScaleMode.Font;
            Controls.Add(buttonSearch);
            Controls.Add(gcQuickFind);
            Name = "QuickFindControl";
            Size = new Size(375, 150);
            ((System.ComponentModel.ISupportInitialize)(gcQuickFind)).EndInit();
            gcQuickFind.ResumeLayout(false);
            gcQuickFind.PerformLayout();
            ((System.ComponentModel.ISupportInitialize)(tlResults)).EndInit();
            ((System.ComponentModel.ISupportInitialize)(textEditFilter.Properties)).EndInit();
            ResumeLayout(false);
            PerformLayout();
        }

        /// <summary>
        /// Method used to check if the property should be saved on the designer file.
        /// </summary>
        /// <returns>
        /// Returns always false to never serialize the property.
        /// </returns>
        [Browsable(false)]
        [EditorBrowsable (EditorBrowsableState.Never)]
        public bool ShouldSerializeSearchableObjects()
        {
            return false;
        }

        /// <summary>
        /// Method to reset and clear the property to the default value.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetTimeSearchableObjects()
        {
            // Only empties the collection; sources are not told that any search has ended.
            SearchableObjects.Clear();
        }

        /// <summary>
        /// Gets or sets the dimensions of the control used to list the quick find results.
        /// </summary>
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public Size ExtendedSize
        {
            get
            {
                return extendedSize.Get();
            }
            set
            {
                // The new value is enlarged to minExtendedSize in OnPropertyChanged, and the
                // control is resized if the current state uses it.
                extendedSize.Set (value);
            }
        }

        /// <summary>
        /// Method used to check if the property should be saved on the designer file.
        /// </summary>
        /// <returns>
        /// If the value has been set, then it returns true to serialize the property,
        /// else it returns false.
        /// </returns>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeExtendedSize()
        {
            return extendedSize.ShouldSerialize ();
        }

        /// <summary>
        /// Method to reset and clear the property to the default value.
        /// </summary>
        [Browsable (false)]
        [EditorBrowsable (EditorBrowsableState.Never)]
        public void ResetTimeExtendedSize()
        {
            extendedSize.Reset();
        }

        /// <summary>
        /// Gets or sets the current view of the user control that implements "Quick Find..." functionality.
        /// <br /><br />
        /// The default value of this property is Expanded.
        /// </summary>
        [Browsable (true)]
        [EditorBrowsable (EditorBrowsableState.Always)]
        public QuickFindViewStates ViewState
        {
            get
            {
                return viewState.Get();
            }
            set
            {
                // A new value triggers SetView with bounds through OnPropertyChanged; moving from
                // Button to Minimal also focuses the filter field.
                viewState.Set (value);
            }
        }

        /// <summary>
        /// Method used to check if the property should be saved on the designer file.
        /// </summary>
        /// <returns>
        /// If the value has been set, then it returns true to serialize the property,
        /// else it returns false.
        /// </returns>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeViewState()
        {
            return viewState.ShouldSerialize();
        }

        /// <summary>
        /// Method to reset and clear the property to the default value.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetViewState()
        {
            viewState.Reset();
        }

        /// <summary>
        /// Gets or sets the search button on the left to show up while the view is in <see cref="QuickFindViewStates.Button"/>.
        /// <br /><br />
        /// If not specified, a generic icon will be provided by the library.
        /// </summary>
        /// <remarks>
        /// At runtime it is not necessary to set it, since it is already having a default value.
        /// </remarks>
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
        public Image SearchImage
        {
            get
            {
                return buttonSearch.ImageOptions.Image;
            }
            set
            {
                // Replaces the image on the button shown in Button state.
                buttonSearch.ImageOptions.Image = value;
                shouldSerializeSearchImage = true;
            }
        }

        /// <summary>
        /// Method used to check if the property should be saved on the designer file.
        /// </summary>
        /// <returns>
        /// If the value has been set, then it returns true to serialize the property,
        /// else it returns false.
        /// </returns>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public bool ShouldSerializeSearchImage()
        {
            return shouldSerializeSearchImage == true;
        }

        /// <summary>
        /// Method to reset and clear the property to the default value.
        /// </summary>
        [Browsable(false)]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void ResetSearchImage()
        {
        }

        #endregion Component Designer
    }
}
