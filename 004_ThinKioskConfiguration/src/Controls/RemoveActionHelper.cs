using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// Helper for application of removal functionality for child controls.
    /// </summary>
    internal sealed class RemoveActionHelper : IDisposable
    {
        private ContextMenuStrip hostMenu;
        private ToolStripMenuItem removeMenu;
        private Control keyEventControl;

        /// <summary>
        /// Constructs a new <see cref="RemoveActionHelper"/>.
        /// </summary>
        /// <param name="removeControl">The menu item that will perform
        /// the removal functionality.</param>
        /// <param name="keyControl">The control that will perform the
        /// <see cref="Keys.Delete"/> keystroke handling.</param>
        public RemoveActionHelper(ToolStripMenuItem removeControl, Control keyControl)
        {
            // The Opening hook is only attached when the item sits in a ContextMenuStrip.
            // Otherwise the item's Enabled state is not updated, though a click still checks the
            // query.
            if (removeControl.Owner is ContextMenuStrip host)
            {
                hostMenu = host;
                hostMenu.Opening += OnHostMenuOpening;
            }

            removeMenu = removeControl;
            removeMenu.Click += OnRemoveMenuClick;

            keyEventControl = keyControl;
            keyEventControl.KeyDown += OnControlKeyDown;
        }

        /// <summary>
        /// Destructor.
        /// </summary>
        ~RemoveActionHelper()
        {
            Dispose();
        }

        /// <summary>
        /// Dispose method.
        /// </summary>
        public void Dispose()
        {
            // Each unsubscribe has its own try, and each field is cleared in finally. A failure in
            // one step does not skip the others, and a later call from the finalizer finds nothing
            // left to do.
            try
            {
                if (keyEventControl != null) { keyEventControl.KeyDown -= OnControlKeyDown; }
            }
            catch { }
            finally
            {
                keyEventControl = null;
            }

            try
            {
                if (removeMenu != null) { removeMenu.Click -= OnRemoveMenuClick; }
            }
            catch { }
            finally
            {
                removeMenu = null;
            }

            try
            {
                if (hostMenu != null) { hostMenu.Opening -= OnHostMenuOpening; }
            }
            catch { }
            finally
            {
                hostMenu = null;
            }
        }

        /// <summary>
        /// Gets or sets the handler for the query if the control should be
        /// removed.
        /// </summary>
        public Func<bool> QueryRemoveHandler { get; set; }

        /// <summary>
        /// Gets or sets the handler for the remove action.
        /// </summary>
        public Action RemoveActionHandler { get; set; }

        #region Event Handling
        /// <summary>
        /// Enables or disables the remove menu item.
        /// </summary>
        private void OnHostMenuOpening(object sender, CancelEventArgs e)
        {
            if (removeMenu != null)
            {
                // With no QueryRemoveHandler, the null result is not true, so the item is
                // disabled.
                removeMenu.Enabled = QueryRemoveHandler?.Invoke() == true;
            }
        }

        /// <summary>
        /// Handles the <see cref="Keys.Delete"/> key press in the event
        /// control.
        /// </summary>
        private void OnControlKeyDown(object sender, KeyEventArgs e)
        {
            if (e.KeyCode == Keys.Delete)
            {
                // The Delete key goes through the same query as the menu item.
                if (QueryRemoveHandler?.Invoke() == true)
                {
                    RemoveActionHandler?.Invoke();
                }
                // Delete is marked handled even when nothing was removed, so the key control does
                // not process it further.
                e.Handled = true;
            }
        }

        /// <summary>
        /// Handles the remove menu item click.
        /// </summary>
        private void OnRemoveMenuClick(object sender, EventArgs e)
        {
            // The query is checked again on click, so removal runs only when QueryRemoveHandler
            // returns true.
            if (QueryRemoveHandler?.Invoke() == true)
            {
                RemoveActionHandler?.Invoke();
            }
        }
        #endregion
    }
}
