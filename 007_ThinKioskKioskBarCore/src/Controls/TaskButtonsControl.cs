/*
 * Shows a horizontal strip of task-button groups and keeps it in step with the windows that
 * ActiveWindowManager reports. Each new window goes to one of three places, depending on
 * ConfigurationHelper.UseGrouping: the fixed system group, one shared user group, or a group for
 * its executable that is created when first needed. Every group raises change, selection and
 * context events, and most of them end in ResizeControl. ResizeControl places groups from left to
 * right until the width runs out, then shows the overflow button if any group has overflow. The
 * suspendIndex counter and the InvalidateLayout flag hold back layout while a pass or a batch of
 * expansion changes is running. RegisterInstance starts the flow of windows, and
 * UnregisterInstance detaches it and disposes all groups.
 */
namespace ThinKiosk.KioskBar.Core.Controls
{
	using System;
	using System.Collections.Generic;
	using System.ComponentModel;
	using System.Diagnostics;
	using System.Drawing;
	using System.IO;
	using System.Linq;
	using System.Threading;
	using System.Windows.Forms;
	using DevExpress.XtraBars;
	using DevExpress.XtraEditors;
	using ThinKiosk.KioskBar.Core.Shell;
	using ThinKiosk.KioskBar.Core.Shell.Windows;
	using PrileRex.Core.DataModel;

	/// <summary>
	/// Task buttons control
	/// </summary>
	internal class TaskButtonsControl : XtraUserControl
	{
		/// <summary>
		/// Key of the system-window group made in the constructor; lookups match keys ordinally,
		/// ignoring case.
		/// </summary>
		const string DefaultSystemGroupKey = "|SYSTEM|";

		/// <summary>
		/// Key of the single shared user group, which exists only when grouping is off.
		/// </summary>
		const string DefaultUserGroupKey = "|USER|";

		/// <summary>
		/// Groups in display order; ResizeControl places them from left to right in this order, and
		/// OnGroupSelected reorders the list to bring a hidden group into view.
		/// </summary>
		readonly List<TaskButtonGroup> groups = new List<TaskButtonGroup>();

		/// <summary>
		/// Created only outside design mode, so it stays null in the designer.
		/// </summary>
		readonly TaskButtonHoverHandler hoverHandler;

		/// <summary>
		/// Makes RegisterInstance attach the window-added handlers at most once, and makes
		/// UnregisterInstance detach them only when attached.
		/// </summary>
		bool eventsAttached;

		/// <summary>
		/// Nesting count of running layout passes and batched expansion changes; a nonzero value
		/// means LayoutSuspended, and ResizeControl stops early if the count rises during its loop.
		/// </summary>
		int suspendIndex;

		/// <summary>
		/// Width of one button in pixels; it is also the least free width a group needs to be
		/// shown.
		/// </summary>
		int buttonWidth = 160;

		IContainer components;

		DevExpress.XtraEditors.PanelControl PanelOverflow;

		DevExpress.XtraEditors.PanelControl PanelButtons;

		DevExpress.XtraEditors.SimpleButton ButtonOverflow;

		DevExpress.XtraBars.PopupMenu MenuOverflow;

		DevExpress.XtraBars.BarManager BarManagerMenu;

		DevExpress.XtraBars.BarDockControl barDockControlTop;

		DevExpress.XtraBars.BarDockControl barDockControlBottom;

		DevExpress.XtraBars.BarDockControl barDockControlLeft;

		DevExpress.XtraBars.BarDockControl barDockControlRight;

		/// <summary>
		/// Initializes a new instance of the <see cref="TaskButtonsControl"/> class.
		/// </summary>
		public TaskButtonsControl()
		{
			// The designer controls must exist before the hover handler is attached to
			// PanelButtons.
			this.InitializeComponent();
			if (!this.DesignMode)
			{
				// The system group cannot be combined, reordered or deleted, so it survives being
				// empty and is never a target slot when hidden groups are moved.
				TaskButtonGroup tasksystem = new TaskButtonGroup(DefaultSystemGroupKey, this)
				{
					CanCombine = false,
					CanReorder = false,
					CanDelete = false,
					Description = "Secure Remote Worker",
				};
				tasksystem.ItemsChanged += this.OnGroupItemsChanged;
				tasksystem.EnabledChanged += this.OnGroupEnabledChanged;
				tasksystem.ExpandedChanged += this.OnGroupExpandedChanged;
				tasksystem.VisibleChanged += this.OnGroupVisibleChanged;
				tasksystem.Selected += this.OnGroupSelected;
				tasksystem.ShowContext += this.OnGroupShowContext;
				tasksystem.HideContext += this.OnGroupHideContext;
				tasksystem.ShowItemContext += this.OnGroupShowItemContext;
				tasksystem.HideItemContext += this.OnGroupHideItemContext;
				this.groups.Add(tasksystem);

				// With grouping on, no shared user group is made; per-executable groups are
				// created as windows arrive.
				if (!ConfigurationHelper.UseGrouping)
				{
					TaskButtonGroup taskuser = new TaskButtonGroup(DefaultUserGroupKey, this)
					{
						CanCombine = false,
						CanReorder = false,
						CanDelete = false,
						Description = "Applications",
					};
					taskuser.ItemsChanged += this.OnGroupItemsChanged;
					taskuser.EnabledChanged += this.OnGroupEnabledChanged;
					taskuser.ExpandedChanged += this.OnGroupExpandedChanged;
					taskuser.VisibleChanged += this.OnGroupVisibleChanged;
					taskuser.Selected += this.OnGroupSelected;
					taskuser.ShowContext += this.OnGroupShowContext;
					taskuser.HideContext += this.OnGroupHideContext;
					taskuser.ShowItemContext += this.OnGroupShowItemContext;
					taskuser.HideItemContext += this.OnGroupHideItemContext;
					this.groups.Add(taskuser);
				}

				// Hovering over the button panel closes any open menu or preview.
				this.hoverHandler = new TaskButtonHoverHandler(this.PanelButtons);
				this.hoverHandler.HoverEvent += this.OnMouseHoverHandlerEvent;
				this.hoverHandler.LeaveEvent += this.OnMouseHoverHandlerLeave;
			}
		}

		/// <summary>
		/// Gets size of a button
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public Size ButtonSize
		{
			// Height is 4 pixels less than the button panel's client height, or this control's
			// height if the panel is null; for example a 42-pixel panel gives 160x38.
			get { return new Size(this.buttonWidth, (this.PanelButtons?.ClientSize.Height ?? this.ClientSize.Height) - 4); }
		}

		/// <summary>
		/// Gets group controls
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public ControlCollection GroupControls
		{
			get { return this.PanelButtons?.Controls; }
		}

		/// <summary>
		/// Gets if control is suspended
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool LayoutSuspended
		{
			// True while ResizeControl or a collapse batch in OnGroupSelected is running.
			get { return this.suspendIndex > 0; }
		}

		/// <summary>
		/// Gets or sets is there is a pending refresh
		/// </summary>
		[Browsable(false)]
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool InvalidateLayout { get; set; }

		/// <summary>
		/// Registers Instance
		/// </summary>
		public void RegisterInstance()
		{
			// Repeated calls attach the handlers only once.
			if (!this.eventsAttached)
			{
				this.eventsAttached = true;
				ActiveWindowManager.SystemContainer.ItemAdded += this.OnSystemWindowAdded;
				ActiveWindowManager.TasksContainer.ItemAdded += this.OnUserWindowAdded;
			}
		}

		/// <summary>
		/// Unregisters Instance
		/// </summary>
		public void UnregisterInstance()
		{
			if (this.eventsAttached)
			{
				ActiveWindowManager.SystemContainer.ItemAdded -= this.OnSystemWindowAdded;
				ActiveWindowManager.TasksContainer.ItemAdded -= this.OnUserWindowAdded;
				this.eventsAttached = false;
			}

			// Closes the menu first, whose item tags point at items of the groups about to be
			// disposed.
			this.HideContextMenu();
			// Loops over a snapshot, so changes made to the list while groups are disposed do not
			// disturb the loop.
			foreach (TaskButtonGroup taskButtonGroup in this.groups.ToArray())
			{
				taskButtonGroup.Dispose();
			}

			// After this the control has no groups, and RegisterInstance alone does not recreate
			// them.
			this.groups.Clear();
		}

		/// <summary>
		/// Disposes resources
		/// </summary>
		void InternalDispose()
		{
			this.UnregisterInstance();
		}

		/// <summary>
		/// On System Window Added
		/// </summary>
		/// <param name="sender">object</param>
		/// <param name="e">args</param>
		void OnSystemWindowAdded(object sender, ObservableCollectionEventArgs e)
		{
			// Window events can arrive off the UI thread, so the work is marshalled with a
			// synchronous Invoke, because it changes groups and controls.
			if (this.InvokeRequired)
			{
				this.Invoke(new Action(() =>
				{
					WindowInformation window = (WindowInformation)e.Item;
					// Windows with ShowTaskButton false get no button.
					if (window.ShowTaskButton)
					{
						// If no system group exists, for example after UnregisterInstance, the
						// window is dropped.
						this.groups.FirstOrDefault(item => item.Key.Equals(DefaultSystemGroupKey, StringComparison.OrdinalIgnoreCase))?.Add(window);
					}
				}));
			}
			else
			{
				WindowInformation window = (WindowInformation)e.Item;
				if (window.ShowTaskButton)
				{
					this.groups.FirstOrDefault(item => item.Key.Equals(DefaultSystemGroupKey, StringComparison.OrdinalIgnoreCase))?.Add(window);
				}
			}
		}

		/// <summary>
		/// On User Window Added
		/// </summary>
		/// <param name="sender">object</param>
		/// <param name="e">args</param>
		void OnUserWindowAdded(object sender, ObservableCollectionEventArgs e)
		{
			// Uses the same marshalling as OnSystemWindowAdded; both branches route the window the
			// same way.
			if (this.InvokeRequired)
			{
				this.Invoke(new Action(() =>
				{
					WindowInformation window = (WindowInformation)e.Item;
					if (window.ShowTaskButton)
					{
						TaskButtonGroup group = null;
						if (!ConfigurationHelper.UseGrouping)
						{
							group = this.groups.FirstOrDefault(item => item.Key.Equals(DefaultUserGroupKey, StringComparison.OrdinalIgnoreCase));
						}
						else
						{
							// Grouping on: one group per executable path, matched ignoring case,
							// so two windows from the same program share a group.
							group = this.groups.FirstOrDefault(item => item.Key.Equals(window.Filename, StringComparison.OrdinalIgnoreCase));
							if (group == null)
							{
								// Description stays empty if version info cannot be read; the
								// context menu then falls back to the file name.
								string description = string.Empty;
								try
								{
									description = FileVersionInfo.GetVersionInfo(window.Filename).FileDescription;
								}
								catch
								{
								}

								// Per-executable groups can be reordered and are deleted once
								// empty; they combine buttons only when stacking is also on.
								group = new TaskButtonGroup(window.Filename, this)
								{
									CanCombine = ConfigurationHelper.UseGrouping && ConfigurationHelper.UseStacking,
									CanReorder = true,
									CanDelete = true,
									Description = description,
								};
								group.ItemsChanged += this.OnGroupItemsChanged;
								group.EnabledChanged += this.OnGroupEnabledChanged;
								group.ExpandedChanged += this.OnGroupExpandedChanged;
								group.VisibleChanged += this.OnGroupVisibleChanged;
								group.Selected += this.OnGroupSelected;
								group.ShowContext += this.OnGroupShowContext;
								group.HideContext += this.OnGroupHideContext;
								group.ShowItemContext += this.OnGroupShowItemContext;
								group.HideItemContext += this.OnGroupHideItemContext;
								this.groups.Add(group);
							}
						}

						group?.Add(window);
					}
				}));
			}
			else
			{
				WindowInformation window = (WindowInformation)e.Item;

				if (window.ShowTaskButton)
				{
					TaskButtonGroup group = null;
					if (!ConfigurationHelper.UseGrouping)
					{
						group = this.groups.FirstOrDefault(item => item.Key.Equals(DefaultUserGroupKey, StringComparison.OrdinalIgnoreCase));
					}
					else
					{
						group = this.groups.FirstOrDefault(item => item.Key.Equals(window.Filename, StringComparison.OrdinalIgnoreCase));
						if (group == null)
						{
							string description = string.Empty;
							try
							{
								description = FileVersionInfo.GetVersionInfo(window.Filename).FileDescription;
							}
							catch
							{
							}

							group = new TaskButtonGroup(window.Filename, this)
							{
								CanCombine = ConfigurationHelper.UseGrouping && ConfigurationHelper.UseStacking,
								CanReorder = true,
								CanDelete = true,
								Description = description,
							};
							group.ItemsChanged += this.OnGroupItemsChanged;
							group.EnabledChanged += this.OnGroupEnabledChanged;
							group.ExpandedChanged += this.OnGroupExpandedChanged;
							group.VisibleChanged += this.OnGroupVisibleChanged;
							group.Selected += this.OnGroupSelected;
							group.ShowContext += this.OnGroupShowContext;
							group.HideContext += this.OnGroupHideContext;
							group.ShowItemContext += this.OnGroupShowItemContext;
							group.HideItemContext += this.OnGroupHideItemContext;
							this.groups.Add(group);
						}
					}

					group?.Add(window);
				}
			}
		}

		/// <summary>
		/// Nukes the context menu
		/// </summary>
		void HideContextMenu()
		{
			// Hides the shared preview and empties the popup menu, so each menu is built afresh
			// when it is next shown.
			TaskPreviewWindow.HidePreview();
			this.MenuOverflow.HidePopup();
			this.MenuOverflow.ItemLinks.Clear();
			// Clearing the bar manager's items as well keeps BarButtonItems from piling up over
			// repeated showings.
			this.BarManagerMenu.Items.Clear();
		}

		/// <summary>
		/// On Mouse Hover Handler Event
		/// </summary>
		void OnMouseHoverHandlerEvent()
		{
			// Hovering over the panel closes menus and previews and clears the static active hover
			// handler.
			this.HideContextMenu();
			TaskButtonHoverHandler.ActiveHandler = null;
		}

		/// <summary>
		/// On Mouse Hover Handler Leave
		/// </summary>
		void OnMouseHoverHandlerLeave()
		{
		}

		/// <summary>
		/// On Group Items Changed
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupItemsChanged(TaskButtonGroup group)
		{
			this.HideContextMenu();

			// Empty deletable groups are unhooked, removed and disposed; the system group and the
			// shared user group stay even when empty.
			if (group.Items.Count() == 0 && group.CanDelete)
			{
				group.ItemsChanged -= this.OnGroupItemsChanged;
				group.EnabledChanged -= this.OnGroupEnabledChanged;
				group.ExpandedChanged -= this.OnGroupExpandedChanged;
				group.VisibleChanged -= this.OnGroupVisibleChanged;
				group.Selected -= this.OnGroupSelected;
				group.ShowContext -= this.OnGroupShowContext;
				group.HideContext -= this.OnGroupHideContext;
				group.ShowItemContext -= this.OnGroupShowItemContext;
				group.HideItemContext -= this.OnGroupHideItemContext;
				this.groups.Remove(group);
				group.Dispose();
			}

			// While a pass or batch runs, this only marks the layout stale; the outermost
			// ResizeControl reruns it when the counter drops to zero.
			if (this.LayoutSuspended)
			{
				this.InvalidateLayout = true;
			}
			else
			{
				this.ResizeControl();
			}
		}

		/// <summary>
		/// On Group Enabled Changed
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupEnabledChanged(TaskButtonGroup group)
		{
			// Uses the same defer-or-resize rule as OnGroupItemsChanged.
			this.HideContextMenu();

			if (this.LayoutSuspended)
			{
				this.InvalidateLayout = true;
			}
			else
			{
				this.ResizeControl();
			}
		}

		/// <summary>
		/// On Group Expanded Changed
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupExpandedChanged(TaskButtonGroup group)
		{
			this.HideContextMenu();

			if (this.LayoutSuspended)
			{
				this.InvalidateLayout = true;
			}
			else
			{
				this.ResizeControl();
			}
		}

		/// <summary>
		/// On Group Visible Changed
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupVisibleChanged(TaskButtonGroup group)
		{
			this.HideContextMenu();

			if (this.LayoutSuspended)
			{
				this.InvalidateLayout = true;
			}
			else
			{
				this.ResizeControl();
			}
		}

		/// <summary>
		/// On Group Selected
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupSelected(TaskButtonGroup group)
		{
			// Index is taken before any reordering; it is used to skip the selected group when
			// others are collapsed, and to remove it.
			int index = this.groups.FindIndex(item => item == group);

			this.HideContextMenu();
			if (!group.Visible)
			{
				// Sort by priority and reveal...
				int maxidx = this.groups.FindLastIndex(item => item.Enabled && item.Visible);
				// A hidden group is moved only if it lies after the last enabled visible group; a
				// maxidx of -1 (nothing visible) leaves it alone.
				if (maxidx >= 0 && index > maxidx)
				{
					// Hide all expanded...
					if (ConfigurationHelper.AutoExpand)
					{
						bool criteria = false;
						// Raising the counter makes each Expanded change below only set
						// InvalidateLayout, so the layout runs once afterwards instead of once per
						// group.
						Interlocked.Increment(ref this.suspendIndex);
						for (int i = 0; i < this.groups.Count; i++)
						{
							if (this.groups[i].Enabled && this.groups[i].Expanded && this.groups[i].CanCombine && i != index)
							{
								this.groups[i].Expanded = false;
								criteria = true;
							}
						}

						if (criteria)
						{
							// One layout after collapsing; freeing width this way may already make
							// the selected group visible, hence the check that follows.
							this.ResizeControl();
						}

						Interlocked.Decrement(ref this.suspendIndex);
					}

					// Now reveal...
					if (!group.Visible)
					{
						// Targets are the first and last visible reorderable groups; for example,
						// with [S, A, B, C, D] where A and B are visible and D is selected, minidx
						// is 1 and maxidx is 2, giving [S, D, A, B, C] or [S, A, D, B, C]; because
						// index is greater than maxidx, removing the group does not shift these
						// targets.
						int minidx = this.groups.FindIndex(item => item.Enabled && item.Visible && item.CanReorder);
						maxidx = Math.Max(minidx, this.groups.FindLastIndex(item => item.Enabled && item.Visible && item.CanReorder));
						if (minidx >= 0)
						{
							this.groups.RemoveAt(index);
							if (ConfigurationHelper.PrioritiseWhenHidden)
							{
								this.groups.Insert(minidx, group);
							}
							else
							{
								this.groups.Insert(maxidx, group);
							}
							
							// Clears the pending flag left by the collapse loop before the full
							// relayout.
							this.InvalidateLayout = false;
							this.ResizeControl();
						}
					}
				}
			}
			else if (ConfigurationHelper.AutoExpand)
			{
				// Hide all expanded...
				bool criteria = false;
				// The selected group is visible, so other expanded combinable groups are collapsed
				// with resizing held back, then laid out once if any changed.
				Interlocked.Increment(ref this.suspendIndex);
				for (int i = 0; i < this.groups.Count; i++)
				{
					if (this.groups[i].Enabled && this.groups[i].Expanded && this.groups[i].CanCombine && i != index)
					{
						this.groups[i].Expanded = false;
						criteria = true;
					}
				}

				Interlocked.Decrement(ref this.suspendIndex);

				if (criteria)
				{
					this.InvalidateLayout = false;
					this.ResizeControl();
				}
			}
		}

		/// <summary>
		/// On Group Show Context
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupShowContext(TaskButtonGroup group)
		{
			List<TaskButtonItem> overflow = new List<TaskButtonItem>();

			this.HideContextMenu();
			// An expanded group lists only its overflow items; a collapsed one lists all of its
			// items.
			if (group.Expanded)
			{
				if (group.HasOverflow())
				{
					overflow.AddRange(group.GetOverflow());
				}
			}
			else
			{
				overflow.AddRange(group.Items);
			}

			if (overflow.Count > 0)
			{
				bool preview = true;
				// With PreviewOnHover, the preview window takes the menu's place when ShowPreview
				// returns true; otherwise the menu is shown.
				if (ConfigurationHelper.PreviewOnHover && TaskPreviewWindow.ShowPreview(this.ParentForm, group))
				{
					preview = false;
				}

				if (preview)
				{
					string desc = group.Description;
					foreach (TaskButtonItem item in overflow)
					{
						BarButtonItem bb = new BarButtonItem(this.BarManagerMenu, item.Window.Text);
						// Falls back to the executable name, without extension, when the group has
						// no description.
						if (string.IsNullOrWhiteSpace(desc))
						{
							bb.Description = Path.GetFileNameWithoutExtension(item.Window.Filename);
						}
						else
						{
							bb.Description = desc;
						}

						bb.ImageOptions.Image = item.Window.Icon;
						// The tag lets OnOverflowMenuItemClick find the item to activate.
						bb.Tag = item;
						this.MenuOverflow.AddItem(bb);
					}

					// Places the menu at the group's left edge and 10 pixels above the top of this
					// control.
					Point rct = this.PanelButtons.PointToScreen(group.Location);
					Point pt = this.PointToScreen(Point.Empty);
					this.MenuOverflow.ShowPopup(this.BarManagerMenu, new Point(rct.X, pt.Y - 10));
				}
			}
		}

		/// <summary>
		/// On Group Hide Context
		/// </summary>
		/// <param name="group">group</param>
		void OnGroupHideContext(TaskButtonGroup group)
		{
			this.HideContextMenu();
		}

		/// <summary>
		/// On Group Show Item Context
		/// </summary>
		/// <param name="group">group</param>
		/// <param name="item">item</param>
		void OnGroupShowItemContext(TaskButtonGroup group, TaskButtonItem item)
		{
			this.HideContextMenu();
			// Item context only shows a preview, never a menu.
			if (ConfigurationHelper.PreviewOnHover)
			{
				TaskPreviewWindow.ShowPreview(this.ParentForm, item);
			}
		}

		/// <summary>
		/// On Group Hide Item Context
		/// </summary>
		/// <param name="group">group</param>
		/// <param name="item">item</param>
		void OnGroupHideItemContext(TaskButtonGroup group, TaskButtonItem item)
		{
			this.HideContextMenu();
		}

		/// <summary>
		/// Resize Control
		/// </summary>
		void ResizeControl()
		{
			// lp is the next free slot, one pixel in; hp lies just past the right edge, where
			// hidden and disabled groups are parked.
			Point lp = new Point(1, 1);
			Point hp = new Point(this.ClientSize.Width + 1, 0);
			// Free width is the client width less the overflow panel and 2 pixels; for example 304
			// - 28 - 2 = 274.
			Size esz = new Size(this.ClientSize.Width - this.PanelOverflow.Width - 2, this.PanelButtons.Height - 2);
			Size btz = this.ButtonSize;

			this.SuspendLayout();
			// With the counter raised, group events fired while groups are placed only set
			// InvalidateLayout instead of starting another pass.
			Interlocked.Increment(ref this.suspendIndex);
			// If a nested call raises the counter during the loop, the loop stops and leaves the
			// rest of the groups to a later pass.
			int sample = this.suspendIndex;
			foreach (TaskButtonGroup strip in this.groups)
			{
				if (strip.Enabled)
				{
					// Free width only shrinks, so once it is below one button width, this group
					// and all later enabled groups are hidden.
					if (esz.Width < btz.Width)
					{
						strip.Visible = false;
						strip.Location = hp;
					}
					else
					{
						// The group is sized to fit the space left; for example, a 160-wide group
						// in 274 free pixels leaves 114, so the next enabled group is hidden.
						Size size = strip.CalculateExtents(esz);
						strip.Location = lp;
						strip.Size = size;
						strip.Visible = true;
						lp.X += size.Width;
						esz.Width -= size.Width;
					}
				}
				else
				{
					strip.Location = hp;
				}

				if (sample < this.suspendIndex)
				{
					break;
				}
			}

			this.ResumeLayout(true);
			Interlocked.Decrement(ref this.suspendIndex);
			// The outermost pass reruns once for changes that came in meanwhile, and repeats only
			// while new invalidations keep arriving.
			if (this.suspendIndex == 0 && this.InvalidateLayout)
			{
				this.InvalidateLayout = false;
				this.ResizeControl();
			}

			// The overflow button is shown if at least one group reports overflow.
			this.PanelOverflow.Visible = this.groups.Count(group => group.HasOverflow()) > 0;
		}

		/// <summary>
		/// On Panel (Buttons) Resized
		/// </summary>
		/// <param name="sender">object</param>
		/// <param name="e">args</param>
		void PanelButtons_Resize(object sender, EventArgs e)
		{
			if (!this.DesignMode)
			{
				this.ResizeControl();
			}
			else
			{
				// In the designer only the overflow panel is shown.
				this.PanelOverflow.Visible = this.DesignMode;
			}
		}

		/// <summary>
		/// Overflow Buttons Click
		/// </summary>
		/// <param name="sender">object</param>
		/// <param name="e">args</param>
		void ButtonOverflow_Click(object sender, EventArgs e)
		{
			List<TaskButtonItem> overflow = new List<TaskButtonItem>();

			this.HideContextMenu();

			// Gathers the overflow items of all groups into one menu, each described by its file
			// name.
			foreach (TaskButtonGroup strip in this.groups)
			{
				if (strip.HasOverflow())
				{
					overflow.AddRange(strip.GetOverflow());
				}
			}

			foreach (TaskButtonItem item in overflow)
			{
				BarButtonItem bb = new BarButtonItem(this.BarManagerMenu, item.Window.Text)
				{
					Description = Path.GetFileNameWithoutExtension(item.Window.Filename),
					Tag = item,
				};
				bb.ImageOptions.Image = item.Window.Icon;
				this.MenuOverflow.AddItem(bb);
			}

			Point pt = this.ButtonOverflow.PointToScreen(Point.Empty);
			Point lpt = this.PointToScreen(Point.Empty);
			// Places the menu at the overflow button's left edge and 10 pixels above the top of
			// this control.
			this.MenuOverflow.ShowPopup(this.BarManagerMenu, new Point(pt.X, lpt.Y - 10));
		}

		/// <summary>
		/// On Overflow Menu Item Click
		/// </summary>
		/// <param name="sender">object</param>
		/// <param name="e">args</param>
		void OnOverflowMenuItemClick(object sender, ItemClickEventArgs e)
		{
			TaskButtonItem item = e.Item.Tag as TaskButtonItem;
			// Only items built by this control carry a TaskButtonItem tag; any other item is
			// ignored.
			if (item != null)
			{
				item.Activate(true);
			}
		}

		/// <summary>
		/// Disposes resources
		/// </summary>
		/// <param name="disposing">should dispose?</param>
		protected override void Dispose(bool disposing)
		{
			// Groups are released only when disposing is true and components exists;
			// InitializeComponent sets components.
			if (disposing && (this.components != null))
			{
				this.InternalDispose();
				this.components.Dispose();
			}

			base.Dispose(disposing);
		}

		/// <summary>
		/// Required method for Designer support
		/// </summary>
		void InitializeComponent()
		{
			this.components = new System.ComponentModel.Container();
			System.ComponentModel.ComponentResourceManager resources = new System.ComponentModel.ComponentResourceManager(typeof(TaskButtonsControl));
			this.PanelOverflow = new DevExpress.XtraEditors.PanelControl();
			this.ButtonOverflow = new DevExpress.XtraEditors.SimpleButton();
			this.PanelButtons = new DevExpress.XtraEditors.PanelControl();
			this.barDockControlLeft = new DevExpress.XtraBars.BarDockControl();
			this.BarManagerMenu = new DevExpress.XtraBars.BarManager(this.components);
			this.barDockControlTop = new DevExpress.XtraBars.BarDockControl();
			this.barDockControlBottom = new DevExpress.XtraBars.BarDockControl();
			this.barDockControlRight = new DevExpress.XtraBars.BarDockControl();
			this.MenuOverflow = new DevExpress.XtraBars.PopupMenu(this.components);
			((System.ComponentModel.ISupportInitialize)this.PanelOverflow).BeginInit();
			this.PanelOverflow.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.PanelButtons).BeginInit();
			this.PanelButtons.SuspendLayout();
			((System.ComponentModel.ISupportInitialize)this.BarManagerMenu).BeginInit();
			((System.ComponentModel.ISupportInitialize)this.MenuOverflow).BeginInit();
			this.SuspendLayout();

			// PanelOverflow
			this.PanelOverflow.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.PanelOverflow.Controls.Add(this.ButtonOverflow);
			this.PanelOverflow.Dock = System.Windows.Forms.DockStyle.Right;
			this.PanelOverflow.Location = new System.Drawing.Point(276, 0);
			this.PanelOverflow.Name = "PanelOverflow";
			this.PanelOverflow.Size = new System.Drawing.Size(28, 42);
			this.PanelOverflow.TabIndex = 1;

			// ButtonOverflow
			this.ButtonOverflow.Cursor = System.Windows.Forms.Cursors.Hand;
			this.ButtonOverflow.Dock = System.Windows.Forms.DockStyle.Fill;
			this.ButtonOverflow.ImageOptions.Image = (System.Drawing.Image)resources.GetObject("ButtonOverflow.ImageOptions.Image");
			this.ButtonOverflow.ImageOptions.Location = DevExpress.XtraEditors.ImageLocation.MiddleCenter;
			this.ButtonOverflow.Location = new System.Drawing.Point(0, 0);
			this.ButtonOverflow.Name = "ButtonOverflow";
			this.ButtonOverflow.PaintStyle = DevExpress.XtraEditors.Controls.PaintStyles.Light;
			this.ButtonOverflow.ShowFocusRectangle = DevExpress.Utils.DefaultBoolean.False;
			this.ButtonOverflow.Size = new System.Drawing.Size(28, 42);
			this.ButtonOverflow.TabIndex = 0;
			this.ButtonOverflow.TabStop = false;
			this.ButtonOverflow.Click += new System.EventHandler(this.ButtonOverflow_Click);

			// PanelButtons
			this.PanelButtons.AlwaysScrollActiveControlIntoView = false;
			this.PanelButtons.BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder;
			this.PanelButtons.Controls.Add(this.barDockControlLeft);
			this.PanelButtons.Controls.Add(this.barDockControlRight);
			this.PanelButtons.Controls.Add(this.barDockControlBottom);
			this.PanelButtons.Controls.Add(this.barDockControlTop);
			this.PanelButtons.Dock = System.Windows.Forms.DockStyle.Fill;
			this.PanelButtons.Location = new System.Drawing.Point(0, 0);
			this.PanelButtons.Name = "PanelButtons";
			this.PanelButtons.Size = new System.Drawing.Size(276, 42);
			this.PanelButtons.TabIndex = 0;
			this.PanelButtons.Resize += new System.EventHandler(this.PanelButtons_Resize);

			// barDockControlLeft
			this.barDockControlLeft.CausesValidation = false;
			this.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left;
			this.barDockControlLeft.Location = new System.Drawing.Point(0, 0);
			this.barDockControlLeft.Manager = this.BarManagerMenu;
			this.barDockControlLeft.Size = new System.Drawing.Size(0, 42);

			// BarManagerMenu
			this.BarManagerMenu.AllowCustomization = false;
			this.BarManagerMenu.AllowHtmlText = true;
			this.BarManagerMenu.AllowQuickCustomization = false;
			this.BarManagerMenu.DockControls.Add(this.barDockControlTop);
			this.BarManagerMenu.DockControls.Add(this.barDockControlBottom);
			this.BarManagerMenu.DockControls.Add(this.barDockControlLeft);
			this.BarManagerMenu.DockControls.Add(this.barDockControlRight);
			this.BarManagerMenu.Form = this.PanelButtons;
			this.BarManagerMenu.UseAltKeyForMenu = false;
			this.BarManagerMenu.UseF10KeyForMenu = false;
			this.BarManagerMenu.ItemClick += new DevExpress.XtraBars.ItemClickEventHandler(this.OnOverflowMenuItemClick);

			// barDockControlTop
			this.barDockControlTop.CausesValidation = false;
			this.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top;
			this.barDockControlTop.Location = new System.Drawing.Point(0, 0);
			this.barDockControlTop.Manager = this.BarManagerMenu;
			this.barDockControlTop.Size = new System.Drawing.Size(276, 0);

			// barDockControlBottom
			this.barDockControlBottom.CausesValidation = false;
			this.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom;
			this.barDockControlBottom.Location = new System.Drawing.Point(0, 42);
			this.barDockControlBottom.Manager = this.BarManagerMenu;
			this.barDockControlBottom.Size = new System.Drawing.Size(276, 0);

			// barDockControlRight
			this.barDockControlRight.CausesValidation = false;
			this.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right;
			this.barDockControlRight.Location = new System.Drawing.Point(276, 0);
			this.barDockControlRight.Manager = this.BarManagerMenu;
			this.barDockControlRight.Size = new System.Drawing.Size(0, 42);

			// MenuOverflow
			this.MenuOverflow.Manager = this.BarManagerMenu;
			this.MenuOverflow.MenuAppearance.MenuBar.Options.UseTextOptions = true;
			this.MenuOverflow.MenuAppearance.MenuBar.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center;
			this.MenuOverflow.MenuDrawMode = DevExpress.XtraBars.MenuDrawMode.LargeImagesTextDescription;
			this.MenuOverflow.Name = "MenuOverflow";
			this.MenuOverflow.ShowNavigationHeader = DevExpress.Utils.DefaultBoolean.False;

			// TaskButtonsControl
			this.AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F);
			this.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font;
			this.Controls.Add(this.PanelButtons);
			this.Controls.Add(this.PanelOverflow);
			this.DoubleBuffered = true;
			this.Name = "TaskButtonsControl";
			this.Size = new System.Drawing.Size(304, 42);
			((System.ComponentModel.ISupportInitialize)this.PanelOverflow).EndInit();
			this.PanelOverflow.ResumeLayout(false);
			((System.ComponentModel.ISupportInitialize)this.PanelButtons).EndInit();
			this.PanelButtons.ResumeLayout(false);
			this.PanelButtons.PerformLayout();
			((System.ComponentModel.ISupportInitialize)this.BarManagerMenu).EndInit();
			((System.ComponentModel.ISupportInitialize)this.MenuOverflow).EndInit();
			this.ResumeLayout(false);
		}
	}
}
