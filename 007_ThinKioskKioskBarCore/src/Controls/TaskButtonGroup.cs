/*
 * Runs one group of window buttons on a task bar: a hosting control holds a summary button plus
 * one button per window item, and the group either shows the items side by side (expanded) or
 * shows only the summary button. Add and Remove keep the item list, item event subscriptions and
 * summary text in step, and switch Enabled and Expanded using CanCombine and
 * ConfigurationHelper.StackSize. CalculateExtents gives widths, and ResizeControl lays items out
 * left to right, hiding any that do not fit, which HasOverflow and GetOverflow report. Flash,
 * hover and focus handlers restyle buttons or raise context events; Dispose detaches and tears
 * everything down.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;

using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;

using ThinKiosk.KioskBar.Core.Internal;
using ThinKiosk.KioskBar.Core.Properties;
using ThinKiosk.KioskBar.Core.Shell.Windows;

namespace ThinKiosk.KioskBar.Core.Controls
{
    /// <summary>
    /// Disposable because it subscribes to a static focus event and owns its controls, its hover
    /// and flash handlers, and its item objects.
    /// </summary>
    internal sealed class TaskButtonGroup : IDisposable
    {
        /// <summary>
        /// EnabledChanged and VisibleChanged are skipped while the parent's layout is suspended,
        /// whereas ExpandedChanged and ItemsChanged are raised on every change.
        /// </summary>
        public event Action<TaskButtonGroup> EnabledChanged;
        public event Action<TaskButtonGroup> ExpandedChanged;
        public event Action<TaskButtonGroup> VisibleChanged;
        public event Action<TaskButtonGroup> ItemsChanged;

        public event Action<TaskButtonGroup> Selected;
        
        public event Action<TaskButtonGroup> ShowContext;
        public event Action<TaskButtonGroup> HideContext;

        public event Action<TaskButtonGroup, TaskButtonItem> ShowItemContext;
        public event Action<TaskButtonGroup, TaskButtonItem> HideItemContext;

        /// <summary>
        /// Items in display order; ResizeControl places them left to right in this order, and
        /// OnTaskButtonItemSelected reorders it.
        /// </summary>
        private readonly List<TaskButtonItem> items = new List<TaskButtonItem>();

        private DevExpress.XtraEditors.XtraUserControl userControl;
        private DevExpress.XtraEditors.SimpleButton buttonControl;

        private TaskButtonHoverHandler hoverHandler;
        private WindowFlashHandler flashHandler;

        /// <summary>
        /// Cached expanded width, where 0 means not yet computed, so the Expanded setter calculates
        /// it from the item count on first expansion. The Size setter overwrites it whenever it
        /// lays out while expanded.
        /// </summary>
        private int expandedWidth = 0;

        private bool isEnabled;
        /// <summary>
        /// Starts expanded, so the summary button stays hidden until the group is collapsed.
        /// </summary>
        private bool isExpanded = true;
        private bool isVisible;

        public string Key { get; private set; } = string.Empty;
        public string Description { get; set; } = string.Empty;
        public bool CanCombine { get; set; } = true;
        public bool CanReorder { get; set; } = true;
        public bool CanDelete { get; set; } = true;

        /// <summary>
        /// The controls are built before the hover handler, because the hover handler attaches to
        /// the summary button.
        /// </summary>
        public TaskButtonGroup(string key, TaskButtonsControl parent)
        {
            Key = key;

            Parent = parent;

            CreateGroupControls(parent);

            hoverHandler = new TaskButtonHoverHandler(buttonControl);
            hoverHandler.HoverEvent += OnMouseHoverHandlerEvent;
            hoverHandler.LeaveEvent += OnMouseHoverHandlerLeave;

            flashHandler = new WindowFlashHandler();
            flashHandler.StateControl += OnFlashHandlerStateControl;
            flashHandler.StateChanged += OnFlashHandlerStateChanged;

            // Static event, so this subscription keeps the group reachable until Dispose removes
            // it.
            ThinKiosk.KioskBar.Core.Controls.WindowFocusHandler.ItemFocus += OnActivityHandlerItemFocus;
        }

        /// <summary>
        /// The handlers are detached and disposed first. Control teardown then runs through the
        /// dispatcher, and only while the user control still exists, so a second call finds every
        /// field null and does nothing.
        /// </summary>
        public void Dispose()
        {
            if (flashHandler != null)
            {
                flashHandler.StateControl -= OnFlashHandlerStateControl;
                flashHandler.StateChanged -= OnFlashHandlerStateChanged;

                flashHandler.Dispose();
                flashHandler = null;
            }

            if (hoverHandler != null)
            {
                hoverHandler.HoverEvent -= OnMouseHoverHandlerEvent;
                hoverHandler.LeaveEvent -= OnMouseHoverHandlerLeave;

                hoverHandler.Dispose();
                hoverHandler = null;
            }

            if (userControl != null)
            {
                // The static focus unsubscription sits inside this block, so it happens only while
                // the user control still exists.
                DesktopManager.Dispatcher.Invoke(new Action(() =>
                {
                    ThinKiosk.KioskBar.Core.Controls.WindowFocusHandler.ItemFocus -= OnActivityHandlerItemFocus;

                    // Clear UI
                    buttonControl.Click -= OnButtonControlClick;
                    userControl.Resize -= OnUserControlResize;
                    userControl.Visible = false;
                    
                    // Clear items
                    items.ForEach(item => item.Dispose());
                    items.Clear();

                    // Clear controls
                    userControl.Controls.Remove(buttonControl);
                    
                    buttonControl.Dispose();
                    userControl.Dispose();

                    buttonControl = null;
                    userControl = null;
                    Parent = null;
                }));
            }
        }

        public TaskButtonsControl Parent { get; private set; }
        public IEnumerable<TaskButtonItem> Items { get { return items; } }
        /// <summary>
        /// Screen coordinates of the summary button's client area, converted with
        /// RectangleToScreen.
        /// </summary>
        public Rectangle DesktopExtents { get { return buttonControl.RectangleToScreen(buttonControl.ClientRectangle); } }

        /// <summary>
        /// The hosting control is shown only when both Enabled and Visible are true, and the
        /// Visible setter applies the same rule. While the parent's layout is suspended, no event
        /// is raised; the parent's InvalidateLayout flag is set for it to act on instead.
        /// </summary>
        public bool Enabled
        {
            get { return isEnabled; }
            set
            {
                if (value != isEnabled)
                {
                    isEnabled = value;
                    
                    userControl.Visible = isEnabled && isVisible;
                    
                    if (Parent.LayoutSuspended)
                    {
                        Parent.InvalidateLayout = true;
                    }
                    else
                    {
                        EnabledChanged?.Invoke(this);
                    }
                }
            }
        }
        /// <summary>
        /// Controls whether the group is combined into a single item which
        /// can be expanded to show its group items.
        /// </summary>
        public bool Expanded
        {
            get { return isExpanded; }
            set
            {
                bool newExpanded = value;
                if (!newExpanded)
                {
                    // Must be allowed to combine and have at least
                    // the stack size before it can be condensed
                    if (!CanCombine || items.Count < ConfigurationHelper.StackSize)
                    {
                        newExpanded = true;
                    }
                }
                // Example with a stack size of 3 and two items: a request for false is forced back
                // to true, which matches the current state, so nothing changes and no event fires.
                if (newExpanded != isExpanded)
                {
                    isExpanded = newExpanded;
                    // The summary button is visible only while collapsed; the loop below gives the
                    // item buttons the opposite visibility.
                    buttonControl.Visible = !isExpanded;

                    if (isExpanded)
                    {
                        if (expandedWidth == 0)
                        {
                            // 1 or more items, and we have never been expanded before,
                            // so calculate the width now.
                            expandedWidth = CalculateExtents().Width;
                        }
                        userControl.Width = expandedWidth;
                    }
                    else
                    {
                        // One button, so set to one button's width
                        userControl.Width = Parent.ButtonSize.Width;
                    }

                    foreach (TaskButtonItem item in items)
                    {
                        item.Visible = isExpanded;
                    }
                    ExpandedChanged?.Invoke(this);
                }
            }
        }
        public bool Visible
        {
            get { return isVisible; }
            set
            {
                if (value != isVisible)
                {
                    isVisible = value;
                    
                    userControl.Visible = isEnabled && isVisible;

                    if (Parent.LayoutSuspended)
                    {
                        Parent.InvalidateLayout = true;
                    }
                    else
                    {
                        VisibleChanged?.Invoke(this);
                    }
                }
            }
        }
        /// <summary>
        /// Null-guarded, so reading it after Dispose returns Point.Empty, and setting it then is
        /// ignored.
        /// </summary>
        public Point Location
        {
            get { return userControl?.Location ?? Point.Empty; }
            set
            {
                if (userControl != null && userControl.Location != value)
                {
                    userControl.Location = value;
                }
            }
        }
        /// <summary>
        /// The width is trimmed by CalculateExtents to whole button widths, and the height comes
        /// from the requested size. A zero width leaves the control untouched. When the size
        /// already matches, no Resize event would fire, so ResizeControl is called directly to lay
        /// the items out again.
        /// </summary>
        public Size Size
        {
            get { return userControl?.Size ?? Size.Empty; }
            set
            {
                if (userControl != null)
                {
                    Size extents = CalculateExtents(value);
                    buttonControl.Size = Parent.ButtonSize;
                    if (extents.Width > 0)
                    {
                        if (Expanded)
                        {
                            expandedWidth = extents.Width;
                        }
                        if (userControl.Size != extents)
                        {
                            userControl.Size = extents;
                        }
                        else
                        {
                            ResizeControl();
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Unconstrained width: the item count times the button width when expanded, or one button
        /// when collapsed. An expanded group with no items gives width 0.
        /// </summary>
        public Size CalculateExtents()
        {
            Size childSize = Parent.ButtonSize;
            
            return new Size((Expanded ? items.Count : 1) * childSize.Width, childSize.Height);
        }
        /// <summary>
        /// Fits as many whole buttons as the area allows, capped at the item count. Example with
        /// buttons 40 wide, an area 130 wide and 5 items: usable width is 130 - 10 = 120, giving 3
        /// buttons and a width of 120. An expanded group in an area narrower than one button gets
        /// width 0, while a collapsed group always takes one button.
        /// </summary>
        public Size CalculateExtents(Size area)
        {
            Size childSize = Parent.ButtonSize;
            int extentCount = Expanded ? 0 : 1; // 1 when stacked to show the group
            if (Expanded && items.Count > 0)
            {
                int usableWidth = area.Width - (area.Width % childSize.Width);
                if (usableWidth >= childSize.Width)
                {
                    extentCount = Math.Min(usableWidth / childSize.Width, items.Count);
                }
            }
            return new Size(extentCount * childSize.Width, area.Height);
        }

        /// <summary>
        /// Checks to see if any group items are hidden from view.
        /// </summary>
        /// <returns>Returns true if any group items are hidden</returns>
        public bool HasOverflow()
        {
            // Case by case: a disabled group reports no overflow, an enabled but not visible group
            // counts every item, a visible collapsed group reports none, and a visible expanded
            // group reports whether any item is hidden.
            if (Enabled)
            {
                if (Visible)
                {
                    if (Expanded)
                    {
                        return items.FirstOrDefault(item => !item.Visible) != null;
                    }
                }
                else
                {
                    return items.Count > 0;
                }
            }
            return false;
        }
        /// <summary>
        /// Returns all the group items which are hidden from view.
        /// </summary>
        public IEnumerable<TaskButtonItem> GetOverflow()
        {
            // Follows the same cases as HasOverflow. The Where result is lazy, so item visibility
            // is read when the caller enumerates it.
            if (Enabled)
            {
                if (Visible)
                {
                    if (Expanded)
                    {
                        return items.Where(item => !item.Visible);
                    }
                }
                else
                {
                    return items;
                }
            }
            return new TaskButtonItem[0];
        }

        /// <summary>
        /// An item is created only for a window handle not already in the group, so repeated calls
        /// for the same window do nothing. The new button joins the hosting control and Update
        /// refreshes the summary text before the stacking check.
        /// </summary>
        public void Add(WindowInformation window)
        {
            TaskButtonItem item = items.FirstOrDefault(searchItem => searchItem.Window.Handle == window.Handle);
            if (item == null)
            {
                item = new TaskButtonItem(this, window);
                item.ItemChanged += OnTaskButtonItemChanged;
                item.ItemSelected += OnTaskButtonItemSelected;
                item.ItemActivated += OnTaskButtonItemActivated;
                item.ItemNotify += OnTaskButtonItemNotify;
                item.ItemRemoved += OnTaskButtonItemRemoved;
                item.ShowContext += OnTaskButtonShowContext;
                item.HideContext += OnTaskButtonHideContext;

                items.Add(item);
                userControl.Controls.Add(item.Button);
                Update();

                // Strictly greater than, so with a stack size of 3 the group collapses when the
                // fourth item arrives.
                if (CanCombine && items.Count > ConfigurationHelper.StackSize)
                {
                    Expanded = false;
                }
                // After the first add this shows the hosting control, provided Visible is also
                // set.
                Enabled = true;

                ItemsChanged?.Invoke(this);

                // A window that is already in the foreground when added is recorded as active, and
                // the focus styling is applied at once rather than waiting for the next focus
                // event.
                var foreground = NativeMethods.GetForegroundWindow();
                if (foreground == window.Handle)
                {
                    ThinKiosk.KioskBar.Core.Controls.WindowFocusHandler.SetActiveWindow(window);

                    OnActivityHandlerItemFocus(window);
                }
            }
        }
        /// <summary>
        /// Items that are not in this group are ignored. The item is hidden and detached before
        /// disposal, and Update then refreshes the summary button or disables an empty group.
        /// </summary>
        public void Remove(TaskButtonItem item)
        {
            if (items.Contains(item))
            {
                item.Visible = false;
                item.ItemChanged -= OnTaskButtonItemChanged;
                item.ItemSelected -= OnTaskButtonItemSelected;
                item.ItemActivated -= OnTaskButtonItemActivated;
                item.ItemNotify -= OnTaskButtonItemNotify;
                item.ItemRemoved -= OnTaskButtonItemRemoved;
                item.ShowContext -= OnTaskButtonShowContext;
                item.HideContext -= OnTaskButtonHideContext;

                items.Remove(item);
                userControl.Controls.Remove(item.Button);
                item.Dispose();
                Update();

                if (items.Count == 0)
                {
                    // No more items so remove from bar
                    Enabled = false;
                }
                else if (!Expanded && items.Count == 1)
                {
                    // Always expand if only 1 item is left
                    Expanded = true;
                }
                else if (!Expanded && items.Count < ConfigurationHelper.StackSize)
                {
                    // Expand if count falls below stack size
                    Expanded = true;
                }

                ItemsChanged?.Invoke(this);
            }
        }
        /// <summary>
        /// Builds the summary text from the item count in bold followed by Description, or by the
        /// first item's file name without extension when Description is blank; the first item's
        /// icon becomes the image. Example: three items from app.exe with no description give
        /// "&lt;b&gt;(3)&lt;/b&gt; app", and the tags render because HTML drawing is enabled.
        /// </summary>
        public void Update()
        {
            // Only update with item information if there are any items
            if (items.Count > 0)
            {
                string buttonText = Description;
                if (string.IsNullOrWhiteSpace(buttonText))
                {
                    buttonText = Path.GetFileNameWithoutExtension(items[0].Window.Filename);
                }

                buttonControl.SuspendLayout();

                buttonControl.Text = String.Format("<b>({0})</b> {1}", items.Count, buttonText);
                buttonControl.ImageOptions.Image = items[0].Window.Icon;

                buttonControl.Invalidate();
                buttonControl.ResumeLayout(true);
            }
            else
            {
                // No more items so remove from bar
                Enabled = false;
            }
        }
        public void Select()
        {
            if (Enabled)
            {
                Selected?.Invoke(this);
            }
        }

        /// <summary>
        /// Both controls start hidden and one button in size, and the summary button sits at the
        /// hosting control's origin.
        /// </summary>
        private void CreateGroupControls(TaskButtonsControl parent)
        {
            userControl = new DevExpress.XtraEditors.XtraUserControl()
            {
                AutoScaleMode = AutoScaleMode.Font,
                Location = Point.Empty,
                Size = parent.ButtonSize,
                Visible = false,
            };

            buttonControl = new DevExpress.XtraEditors.SimpleButton()
            {
                AllowFocus = false,
                AllowHtmlDraw = DefaultBoolean.True,
                AllowHtmlTextInToolTip = DefaultBoolean.True,
                Enabled = true,
                Location = new Point(0, 0),
                PaintStyle = PaintStyles.Light,
                ShowFocusRectangle = DefaultBoolean.False,
                Size = parent.ButtonSize,
                TabIndex = 0,
                TabStop = false,
                Text = string.Empty,
                ToolTip = string.Empty,
                ToolTipAnchor = ToolTipAnchor.Cursor,
                Visible = false,
            };

            buttonControl.Appearance.Options.UseTextOptions = true;
            buttonControl.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            buttonControl.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter;
            buttonControl.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;

            buttonControl.ImageOptions.Image = null;
            buttonControl.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            buttonControl.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleLeft;

            userControl.Controls.Add(buttonControl);

            // The hosting control joins the parent immediately, so it is part of the parent before
            // any item exists.
            parent.GroupControls.Add(userControl);

            userControl.Resize += OnUserControlResize;
            buttonControl.Click += OnButtonControlClick;
        }
        /// <summary>
        /// When expanded, items are placed one button width apart while a full button still fits;
        /// maxWidth is the last x position that leaves room for one. Example with client width 130
        /// and button width 40: items at 0, 40 and 80 are shown (80 &lt;= 90), and the fourth, at
        /// 120, is hidden. When collapsed, every item is hidden and only the summary button shows.
        /// </summary>
        private void ResizeControl()
        {
            Size childSize = Parent.ButtonSize;
            if (Expanded)
            {
                Point loc = Point.Empty;
                int maxWidth = userControl.ClientSize.Width - childSize.Width;
                foreach (TaskButtonItem item in items)
                {
                    if (loc.X <= maxWidth)
                    {
                        item.Location = loc;
                        item.Size = childSize;
                        item.Visible = true;

                        loc.X += childSize.Width;
                    }
                    else
                    {
                        item.Visible = false;
                    }
                }
                buttonControl.Visible = false;
            }
            else
            {
                foreach (TaskButtonItem item in items)
                {
                    item.Visible = false;
                }
                buttonControl.Size = childSize;
                buttonControl.Visible = true;
            }
        }

        /// <summary>
        /// Flash events may arrive off the UI thread, so the call re-runs itself through Invoke on
        /// the button's thread. It then applies a red gradient with white text for On, salmon to
        /// yellow with black text for Wait, and the default skin for None or any other state.
        /// </summary>
        private void SetButtonState(DevExpress.XtraEditors.SimpleButton button, WindowFlashHandler.FlashState state)
        {
            if (button.InvokeRequired)
            {
                button.Invoke(new Action(() => { SetButtonState(button, state); }));
            }
            else
            {
                button.SuspendLayout();
                switch (state)
                {
                    case WindowFlashHandler.FlashState.On:
                        button.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
                        button.LookAndFeel.UseDefaultLookAndFeel = false;

                        button.Appearance.BackColor = Color.LightSalmon;
                        button.Appearance.BackColor2 = Color.Red;
                        button.Appearance.ForeColor = Color.White;
                        button.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
                        button.Appearance.Options.UseBackColor = true;
                        break;
                    case WindowFlashHandler.FlashState.Wait:
                        button.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Flat;
                        button.LookAndFeel.UseDefaultLookAndFeel = false;

                        button.Appearance.BackColor = Color.LightSalmon;
                        button.Appearance.BackColor2 = Color.LightYellow;
                        button.Appearance.ForeColor = Color.Black;
                        button.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical;
                        button.Appearance.Options.UseBackColor = true;
                        break;
                    case WindowFlashHandler.FlashState.None:
                    default:
                        // Resetting Appearance clears the flash colours but also the text options
                        // set in CreateGroupControls, so those are applied again below.
                        button.Appearance.Reset();
                        button.LookAndFeel.Style = DevExpress.LookAndFeel.LookAndFeelStyle.Skin;
                        button.LookAndFeel.UseDefaultLookAndFeel = true;

                        button.Appearance.GradientMode = System.Drawing.Drawing2D.LinearGradientMode.Horizontal;
                        button.Appearance.Options.UseTextOptions = true;
                        button.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
                        button.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter;
                        button.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;
                        break;
                }
                button.Invalidate();
                button.ResumeLayout(true);
            }
        }

        #region Event Handlers

        /// <summary>
        /// Any size change of the hosting control, including the width set by the Expanded setter,
        /// lays the items out again.
        /// </summary>
        private void OnUserControlResize(object sender, EventArgs e)
        {
            ResizeControl();
        }

        /// <summary>
        /// Depending on configuration, a click on the summary button either expands the group or
        /// asks listeners to show the group's context.
        /// </summary>
        private void OnButtonControlClick(object sender, EventArgs e)
        {
            if (ConfigurationHelper.ExpandOnClick)
            {
                Expanded = true;
            }
            else
            {
                ShowContext?.Invoke(this);
            }
        }

        private void OnMouseHoverHandlerEvent()
        {
            if (ConfigurationHelper.ExpandOnHover)
            {
                Expanded = true;
            }
            else
            {
                ShowContext?.Invoke(this);
            }
        }
        /// <summary>
        /// Hide is raised only in the mode where hovering showed the context, not in the mode where
        /// hovering expanded the group.
        /// </summary>
        private void OnMouseHoverHandlerLeave()
        {
            if (!ConfigurationHelper.ExpandOnHover)
            {
                HideContext?.Invoke(this);
            }
        }
        /// <summary>
        /// Group-level flash states restyle the summary button, while item-level changes restyle
        /// that item's own button.
        /// </summary>
        private void OnFlashHandlerStateControl(WindowFlashHandler.FlashState state)
        {
            SetButtonState(buttonControl, state);
        }
        private void OnFlashHandlerStateChanged(TaskButtonItem source, WindowFlashHandler.FlashState state)
        {
            SetButtonState(source.Button, state);
        }

        /// <summary>
        /// Gives the focused window's button the Default paint style and returns the others to
        /// Light. The summary button gets Default whenever any item in the group matches, so a
        /// collapsed group still marks the active window. A null window skips the items and sets
        /// the summary button to Light.
        /// </summary>
        private void OnActivityHandlerItemFocus(WindowInformation window)
        {
            PaintStyles defaultButtonStyle = PaintStyles.Light;

            // We can dispose or be disposed and set window to null throughout this method, so prevent a breaking point.
            if (window != null)
            {
                foreach (TaskButtonItem item in items)
                {
                    PaintStyles activeStyle = PaintStyles.Light;
                    if (item.Window == window)
                    {
                        activeStyle = PaintStyles.Default;
                        defaultButtonStyle = PaintStyles.Default;
                    }
                    if (item.Button != null && item.Button.PaintStyle != activeStyle)
                    {
                        item.Button.PaintStyle = activeStyle;
                    }
                }
            }

            if (buttonControl != null && buttonControl.PaintStyle != defaultButtonStyle)
            {
                buttonControl.PaintStyle = defaultButtonStyle;
            }
        }

        private void OnTaskButtonItemChanged(TaskButtonItem item)
        {
            Update();
        }
        /// <summary>
        /// Selecting an item stops its flashing, can expand the group and raises Selected. An item
        /// that is still hidden is then moved forward so it shows on the next layout.
        /// </summary>
        private void OnTaskButtonItemSelected(TaskButtonItem item)
        {
            flashHandler.Remove(item);

            if (ConfigurationHelper.AutoExpand)
            {
                Expanded = true;
            }

            Select();

            // Move item to front of the list but before the hidden items..
            if (!item.Visible)
            {
                int index = items.FindIndex(searchItem => searchItem == item);
                if (index > 0)
                {
                    int moveIndex = 0;
                    if (!ConfigurationHelper.PrioritiseWhenHidden)
                    {
                        // Without priority, the item takes the last visible item's place and
                        // pushes that one back. Example with A and B visible and C hidden:
                        // selecting C gives C, A, B with priority and A, C, B without. With no
                        // visible items, -1 is clamped to 0.
                        moveIndex = Math.Max(0, items.FindLastIndex(searchItem => searchItem.Visible));
                    }
                    items.RemoveAt(index);
                    items.Insert(moveIndex, item);

                    ItemsChanged?.Invoke(this);
                }
            }
        }
        private void OnTaskButtonItemActivated(TaskButtonItem item, bool showOnly)
        {
        }
        /// <summary>
        /// A notifying item is added to the flash handler, whose state events come back through
        /// SetButtonState.
        /// </summary>
        private void OnTaskButtonItemNotify(TaskButtonItem item)
        {
            flashHandler.Add(item);
        }
        /// <summary>
        /// An item announcing its own removal goes through Remove, which unsubscribes, disposes it
        /// and may re-expand or disable the group.
        /// </summary>
        private void OnTaskButtonItemRemoved(TaskButtonItem item)
        {
            Remove(item);
        }
        private void OnTaskButtonShowContext(TaskButtonItem item)
        {
            ShowItemContext?.Invoke(this, item);
        }
        private void OnTaskButtonHideContext(TaskButtonItem item)
        {
            HideItemContext?.Invoke(this, item);
        }

        #endregion
    }
}
