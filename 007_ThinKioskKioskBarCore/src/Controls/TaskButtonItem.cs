/*
 * Ties one WindowInformation to a DevExpress SimpleButton that shows the window's text and icon,
 * and turns window and button activity into item-level events for the item's owner. The
 * constructor subscribes to the window's Notify, Focus, Update and Destroy events, builds a hidden
 * button, and wires its click and a hover handler. Dispose releases the window, the hover handler
 * and the button. Window callbacks may arrive off the button's thread, so each one is marshalled
 * with Invoke before it touches the button or raises events. When the window is destroyed, the
 * item drops its window reference and raises ItemRemoved; Dispose releases the window without
 * raising it.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using ThinKiosk.KioskBar.Core.Shell.Windows;

namespace ThinKiosk.KioskBar.Core.Controls
{
    internal sealed class TaskButtonItem : IDisposable
    {
        #region Delegates
        private TaskButtonHoverHandler hoverHandler;
        #endregion Delegates

        #region Constructor
        /// <summary>
        /// Group must be assigned before CreateButton runs, because the button's initial size is
        /// read from Group.Parent.ButtonSize. A null group therefore fails during construction.
        /// </summary>
        public TaskButtonItem(TaskButtonGroup group, WindowInformation window)
        {
            Group = group;
            Window = window;

            // attach window listeners
            Window.Notify += OnWindowNotify;
            Window.Focus += OnWindowFocus;
            Window.Update += OnWindowUpdate;
            Window.Destroy += OnWindowDestroy;

            // create button.
            Button = CreateButton(window);

            // register hook.
            Button.Click += OnButtonControlClick;

            // hover hot handler
            hoverHandler = new TaskButtonHoverHandler(Button);
            // Hover and leave from the handler are forwarded unchanged as ShowContext and
            // HideContext.
            hoverHandler.HoverEvent += OnMouseHoverHandlerEvent;
            hoverHandler.LeaveEvent += OnMouseHoverHandlerLeave;
        }
        #endregion Constructor

        #region IDispose
        /// <summary>
        /// Passing raiseEvent false detaches from the window and clears its focus entry without
        /// raising ItemRemoved, so an owner that disposes the item is not called back. Each part is
        /// null-checked and then nulled, so a second Dispose call does nothing more.
        /// </summary>
        public void Dispose()
        {
            // clean up window
            ReleaseWindow(raiseEvent: false);

            // clean up hover event wrapper.
            if (hoverHandler != null)
            {
                hoverHandler.HoverEvent -= OnMouseHoverHandlerEvent;
                hoverHandler.LeaveEvent -= OnMouseHoverHandlerLeave;
                hoverHandler.Dispose();
                hoverHandler = null;
            }

            // release ui event hooks
            if (Button != null)
            {
                Button.Click -= OnButtonControlClick;
                Button.Dispose();
                Button = null;
            }

            Group = null;
        }
        #endregion IDispose

        #region Paramters
        public TaskButtonGroup Group
        {
            get; private set;
        }

        public WindowInformation Window
        {
            get; private set;
        }

        public SimpleButton Button
        {
            get; private set;
        }

        /// <summary>
        /// Screen coordinates of the button's client area. Only usable before Dispose, because
        /// Button is dereferenced here without a null check.
        /// </summary>
        public Rectangle DesktopExtents
        {
            get { return Button.RectangleToScreen(Button.ClientRectangle); }
        }

        /// <summary>
        /// Visible, Location and Size fall back to false, Point.Empty and Size.Empty once the
        /// button is gone. Their setters write only when the value differs, so repeated layout
        /// passes leave an unchanged control alone.
        /// </summary>
        public bool Visible
        {
            get { return Button?.Visible ?? false; }
            set
            {
                if (Button != null && Button.Visible != value)
                {
                    Button.Visible = value;
                }
            }
        }

        public Point Location
        {
            get
            {
                return Button?.Location ?? Point.Empty;
            }
            set
            {
                if (Button != null && Button.Location != value)
                {
                    Button.Location = value;
                }
            }
        }
        public Size Size
        {
            get
            {
                return Button?.Size ?? Size.Empty;
            }
            set
            {
                if (Button != null && Button.Size != value)
                {
                    Button.Size = value;
                }
            }
        }
        #endregion Paramters

        #region Events
        public event Action<TaskButtonItem> ItemChanged;
        public event Action<TaskButtonItem> ItemSelected;
        /// <summary>
        /// The Boolean carries the showOnly flag that was passed to Activate.
        /// </summary>
        public event Action<TaskButtonItem, Boolean> ItemActivated;
        public event Action<TaskButtonItem> ItemNotify;
        public event Action<TaskButtonItem> ItemRemoved;
        public event Action<TaskButtonItem> ShowContext;
        public event Action<TaskButtonItem> HideContext;
        #endregion Events

        #region Actions
        public void Select()
        {
            // notify
            ItemSelected?.Invoke(this);
        }

        public void Activate()
        {
            Activate(true);
        }

        /// <summary>
        /// Listeners see ItemSelected first, then the window is brought forward, then
        /// ItemActivated. After the window has been released, Window is null and only the two
        /// events fire.
        /// </summary>
        public void Activate(Boolean showOnly)
        {
            Select();
            Window?.SelectWindow(showOnly);
            ItemActivated?.Invoke(this, showOnly);
        }
        #endregion Actions

        #region WindowInformation
        private void OnWindowNotify(Object sender, WindowInformationEventArgs e)
        {
            NotifyButton();
        }
    
        private void OnWindowFocus(Object sender, WindowInformationEventArgs e)
        {
            FocusButton();
        }

        private void OnWindowUpdate(Object sender, WindowInformationEventArgs e)
        {
            UpdateButton();
        }
        
        /// <summary>
        /// Destroy means the window went away on its own, so ItemRemoved is raised for the owner.
        /// </summary>
        private void OnWindowDestroy(Object sender, WindowInformationEventArgs e)
        {
            ReleaseWindow(raiseEvent: true);
        }
        #endregion WindowInformation

        #region Hover handler
        private void OnMouseHoverHandlerEvent()
        {
            ShowContext?.Invoke(this);
        }

        private void OnMouseHoverHandlerLeave()
        {
            HideContext?.Invoke(this);
        }
        #endregion Hover handler

        #region Button
        /// <summary>
        /// AllowFocus and TabStop are off, so the button never takes keyboard focus. When
        /// ConfigurationHelper.PreviewOnHover is set, the tooltip text is empty; otherwise it
        /// repeats the window text.
        /// </summary>
        private SimpleButton CreateButton(WindowInformation window)
        {
            var button = new SimpleButton();

            button.AllowFocus = false;
            button.AllowHtmlDraw = DefaultBoolean.True;
            button.AllowHtmlTextInToolTip = DefaultBoolean.True;
            button.Enabled = true;
            button.Location = Point.Empty;
            button.Name = string.Empty;
            button.PaintStyle = PaintStyles.Light;
            button.ShowFocusRectangle = DefaultBoolean.False;
            button.Size = Group.Parent.ButtonSize;
            button.TabIndex = 0;
            button.TabStop = false;
            button.Text = window.Text;
            button.ToolTip = ConfigurationHelper.PreviewOnHover ? string.Empty : window.Text;
            button.ToolTipAnchor = ToolTipAnchor.Cursor;
            button.Visible = false;
            button.Appearance.Options.UseTextOptions = true;
            button.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near;
            button.Appearance.TextOptions.Trimming = DevExpress.Utils.Trimming.EllipsisCharacter;
            button.Appearance.TextOptions.WordWrap = DevExpress.Utils.WordWrap.Wrap;

            button.ImageOptions.Image = window.Icon;
            button.ImageOptions.ImageToTextAlignment = DevExpress.XtraEditors.ImageAlignToText.LeftCenter;
            button.ImageOptions.Location = ImageLocation.TopCenter;
            return button;
        }

        /// <summary>
        /// A click activates with showOnly false, whereas the parameterless Activate passes true.
        /// </summary>
        private void OnButtonControlClick(Object sender, EventArgs e)
        {
            Activate(showOnly: false);
        }
        #endregion Button

        #region Actions
        /// <summary>
        /// Text and tooltip follow the window text. For an AppX window the icon is not refreshed,
        /// so the one set at creation stays. Any exception, including one thrown by Invoke once the
        /// button's handle is gone, is swallowed, so a window update cannot fail in the caller.
        /// </summary>
        private void UpdateButton()
        {
            void fnUpdateButton()
            {
                // set text
                Button.Text = Window.Text;

                // update tool tip.
                if (!ConfigurationHelper.PreviewOnHover)
                {
                    Button.ToolTip = Window.Text;
                }

                // if appx we can't get the icon.
                if (!Window.IsAppX)
                {
                    // set image
                    Button.ImageOptions.Image = Window.Icon;
                }

                // notify control manager that we updated the caption.
                ItemChanged?.Invoke(this);
            }

            if (Button != null)
            {
                try
                {
                    // Invoke blocks until the button's thread has run the update, so ItemChanged
                    // is raised on that thread.
                    if (Button.InvokeRequired)
                    {
                        Button.Invoke(new Action(fnUpdateButton));
                    }
                    else
                    {
                        fnUpdateButton();
                    }
                }
                catch
                {
                }
            }
        }
        
        /// <summary>
        /// Marks this window active in WindowFocusHandler and then raises ItemSelected, on the
        /// button's thread when marshalling is needed. With Button null, the work runs on the
        /// calling thread.
        /// </summary>
        private void FocusButton()
        {
            void fnFocusButton()
            {
                WindowFocusHandler.SetActiveWindow(Window);
                Select();
            }

            if (Button != null && Button.InvokeRequired)
            {
                Button.Invoke(new Action(fnFocusButton));
                return;
            }
            fnFocusButton();
        }
        
        /// <summary>
        /// Relays the window's Notify as ItemNotify, on the button's thread when that is required.
        /// </summary>
        private void NotifyButton()
        {
            void fnNotifyButton()
            {
                ItemNotify?.Invoke(this);
            }

            if (Button != null && Button.InvokeRequired)
            {
                Button.Invoke(new Action(fnNotifyButton));
                return;
            }

            fnNotifyButton();
        }

        /// <summary>
        /// Used both by Destroy, with raiseEvent true, and by Dispose, with raiseEvent false.
        /// Window is checked inside the marshalled body, so a call after it has been cleared does
        /// nothing. Handlers are unsubscribed before ItemRemoved fires, and exceptions from
        /// ItemRemoved listeners are swallowed.
        /// </summary>
        private void ReleaseWindow(bool raiseEvent)
        {
            void fnRelease()
            {
                if (Window != null)
                {
                    // release focus
                    WindowFocusHandler.ClearWindow(Window);

                    // release window events
                    Window.Notify -= OnWindowNotify;
                    Window.Focus -= OnWindowFocus;
                    Window.Update -= OnWindowUpdate;
                    Window.Destroy -= OnWindowDestroy;
                    Window = null;

                    // is this a user close or manager closed it?
                    if (raiseEvent)
                    {
                        try
                        { 
                            ItemRemoved?.Invoke(this);
                        }
                        catch 
                        {
                        }
                    }
                }
            }

            if (Button != null && Button.InvokeRequired)
            {
                Button.Invoke(new Action(fnRelease));
                return;
            }

            fnRelease();
        }

        #endregion Actions
    }
}
