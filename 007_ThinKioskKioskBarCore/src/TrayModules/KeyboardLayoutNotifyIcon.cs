/*
 * Shows a notification-area icon that lets the user switch between keyboard layouts, kept as a
 * single static instance. Show creates it only when ShowKeyboardLayout is on and more than one
 * layout exists, and Hide disposes it. A left click opens the icon's context menu over the kiosk
 * bar on the display under the mouse. The menu is rebuilt from KeyboardLayoutManager each time it
 * opens, and picking an item selects that layout and refreshes the tooltip.
 */
using System;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using ThinKiosk.KioskBar.Core.Controls;
using ThinKiosk.KioskBar.Core.Internal;
using ThinKiosk.KioskBar.Core.Properties;
using ThinKiosk.KioskBar.Core.AppFrame;

namespace ThinKiosk.KioskBar.Core.TrayModules
{
    using Resources = ThinKiosk.KioskBar.Core.Properties.Resources;

    internal sealed class KeyboardLayoutNotifyIcon : IDisposable
    {
        // singleton
        private static KeyboardLayoutNotifyIcon instance;

        // UI
        private NotifyIcon notifyIcon;

        #region Initialise and dispose

        /// <summary>
        /// The icon becomes visible as soon as it is constructed, with a tooltip naming the current
        /// layout; the context menu starts empty and is filled on each Popup.
        /// </summary>
        private KeyboardLayoutNotifyIcon()
        {
            // create the UI
            notifyIcon = new NotifyIcon()
            {
                Text = GetDescription(),
                Icon = Resources.Keyboard,
                ContextMenu = new ContextMenu(),
                Visible = true
            };

            // attach handlers
            notifyIcon.MouseClick += OnNotifyIconMouseClick;
            notifyIcon.ContextMenu.Popup += OnContextMenuShow;
        }

        /// <summary>
        /// Errors during teardown are swallowed so disposal always reaches the end, and nulling the
        /// field makes a second call do nothing.
        /// </summary>
        public void Dispose()
        {
            if(notifyIcon != null)
            {
                try
                {
                    // remove handlers
                    notifyIcon.MouseClick -= OnNotifyIconMouseClick;
                    notifyIcon.ContextMenu.Popup -= OnContextMenuShow;

                    // unregister and destroy
                    notifyIcon.Visible = false;

                    // cleaning
                    try
                    {
                        notifyIcon.ContextMenu.MenuItems.Clear();
                        notifyIcon.ContextMenu.Dispose();
                        notifyIcon.ContextMenu = null;
                    }
                    catch { }

                    // destroy the NotifyIcon
                    notifyIcon.Dispose();
                }
                catch { }
                notifyIcon = null;
            }
        }

        #endregion

        #region Static methods

        public static void Show()
        {
            DebugHelper.WriteLog($"Before keyboard layout icon show: exists={instance == null}, show={ConfigurationHelper.ShowKeyboardLayout}, count={KeyboardLayoutManager.Items.Count}", "Show");

            // check it exists
            if (instance == null)
            {
                // check show setting and # of keyboard layouts
                if(ConfigurationHelper.ShowKeyboardLayout && KeyboardLayoutManager.Items.Count > 1)
                {
                    // While an instance exists, further Show calls do nothing, so a changed
                    // setting or layout count takes effect only after Hide and then Show.
                    instance = new KeyboardLayoutNotifyIcon();
                }
            }
        }

        public static void Hide()
        {
            if (instance != null)
            {
                // destroy the control
                instance.Dispose();
                instance = null;
            }
        }

        #endregion

        #region Event handlers

        private void OnNotifyIconMouseClick(object sender, MouseEventArgs args)
        {
            // Only the left button is handled here; a NotifyIcon shows its ContextMenu on a right
            // click by itself.
            if (args.Button == MouseButtons.Left)
            {
                // popup at mouse coordinates
                Point menupoint = Control.MousePosition;

                // find the kiosk bar by matching the mouse, fallback to the one on the primary display
                Display mousedisplay = Display.FromPoint(menupoint);
                KioskBarWindow kb = null;
                foreach (var item in DesktopManager.ActiveBars)
                {
                    if (item.Display.Name == mousedisplay.Name)
                    {
                        kb = item;
                        break;
                    }
                }
                // Falls back to the bar on the primary display; if no bar is active at all, no
                // menu is shown.
                if (kb == null)
                {
                    kb = DesktopManager.ActiveBars.FirstOrDefault(window => window.Display.IsPrimary);
                }
                if (kb != null)
                {
                    // adjust to taskbar relative coords
                    menupoint.X = menupoint.X - kb.Location.X;
                    // Converts the screen point into coordinates relative to the bar's location,
                    // raised by 10 pixels. Example: the mouse at (1500, 1060) over a bar at (0,
                    // 1040) gives (1500, 10).
                    menupoint.Y = menupoint.Y - kb.Location.Y - 10; //bump ok to suit

                    // popup the menu using this control as owner because the notifyicon 
                    // window buggers up positioning with multiple monitors
                    notifyIcon.ContextMenu.Show(kb, menupoint, LeftRightAlignment.Right);
                }
            }
        }

        /// <summary>
        /// Runs each time the menu opens. The list is rebuilt after KeyboardLayoutManager.Update so
        /// it reflects the current layouts, with the default one checked, and the icon hides itself
        /// if one layout or none remains.
        /// </summary>
        private void OnContextMenuShow(object sender, EventArgs args)
        {
            // update the data
            notifyIcon.ContextMenu.MenuItems.Clear();

            // update the layouts
            KeyboardLayoutManager.Update();

            // add each item
            foreach (var item in KeyboardLayoutManager.Items)
            {
                MenuItem menuitem = notifyIcon.ContextMenu.MenuItems.Add(item.DisplayName, OnMenuItemClick);
                menuitem.RadioCheck = true;
                menuitem.Checked = item.IsDefault;
                menuitem.Tag = item;
            }

            // set visible based on count
            notifyIcon.Visible = KeyboardLayoutManager.Items.Count > 1;
        }

        private void OnMenuItemClick(object sender, EventArgs args)
        {
            MenuItem menuitem = sender as MenuItem;
            if (menuitem != null)
            {
                // Each item's Tag holds the layout it was built from, so a click selects exactly
                // that layout.
                KeyboardLayoutInformation menuinfo = menuitem.Tag as KeyboardLayoutInformation;
                if (menuinfo != null)
                {
                    // change kb layout in main app
                    KeyboardLayoutManager.SelectKeyboardLayout(menuinfo);

                    // update icon title
                    notifyIcon.Text = GetDescription();
                }
            }
        }

        #endregion

        #region Support methods

        /// <summary>
        /// Uses the first layout marked IsDefault. Example: a default named "English (UK)" gives
        /// "Switch Input Method (English (UK))"; with no default, or a blank name, the text is just
        /// "Switch Input Method".
        /// </summary>
        private static string GetDescription()
        {
            // find current
            string current = string.Empty;
            foreach (var item in KeyboardLayoutManager.Items)
            {
                if (item.IsDefault)
                {
                    current = item.DisplayName;
                    break;
                }
            }

            // build str
            if (string.IsNullOrWhiteSpace(current))
            {
                current = "Switch Input Method";
            }
            else
            {
                current = "Switch Input Method (" + current + ")";
            }

            return current;
        }
        #endregion
    }
}
