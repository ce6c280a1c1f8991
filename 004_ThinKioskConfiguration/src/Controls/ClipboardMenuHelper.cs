/*
 * Adds a separator plus Copy and Paste entries to a context menu and routes them, together with
 * Ctrl+C and Ctrl+V on a given control, to registered ClipboardHandler objects, one per data Type.
 * Copy asks the handlers in order whether they can copy and stores the first willing handler's
 * data on the clipboard, wrapped by ContentHelper with a signature and the type. Paste reads that
 * content back, picks the handler registered for the embedded type and hands it the decoded
 * object. Menu enabled state is refreshed when the menu opens and when the control's Enabled
 * changes, and Dispose detaches all of it.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Controls
{
    internal sealed class ClipboardMenuHelper : IDisposable
    {
        #region private readonly objects

        /// <summary>
        /// Passed to ContentHelper on both copy and paste, so content this helper wrote can be told
        /// apart from other clipboard data.
        /// </summary>
        private const string ClipboardSignature = "TSData";

        /// <summary>
        /// Holds at most one handler per Type, enforced by AddHandler; registration order decides
        /// which handler is asked to copy first.
        /// </summary>
        private readonly List<ClipboardHandler> handlersList;

        #endregion private readonly objects

        #region private objects

        private ContextMenuStrip hostMenu;
        private ToolStripSeparator emptyMenu;
        private ToolStripMenuItem copyMenu, pasteMenu;

        private Control keyEventControl;

        #endregion private objects

        #region public interface

        /// <summary>
        /// keyEventControl must be set before CreateMenuItems, which reads its Enabled state; with
        /// a null menu nothing is added and hostMenu stays null.
        /// </summary>
        public ClipboardMenuHelper(ContextMenuStrip menuControl, Control keyControl)
        {
            this.handlersList = new List<ClipboardHandler>();

            this.keyEventControl = keyControl;

            this.keyEventControl.EnabledChanged += this.OnControlEnabledChanged;
            this.keyEventControl.KeyDown += this.OnControlKeyDown;

            this.CreateMenuItems(menuControl);
        }

        public void Dispose()
        {
            //  methodology

            void fnSafeDispose(ToolStripItem item, Action<ToolStripItem> action)
            {
                if (item != null)
                {
                    // Each step has its own try so that a failure in one still lets the item be
                    // detached and disposed.
                    try { this.hostMenu.Items.Remove(item); } catch { }
                    try { action?.Invoke(item); } catch { }
                    try { if (!item.IsDisposed) item.Dispose(); } catch { }
                }
            }

            //  main body

            if (this.hostMenu != null)
            {
                // Teardown runs only when CreateMenuItems attached to a menu; the fields are
                // nulled at the end, so a second Dispose does nothing.
                this.handlersList.Clear();

                try
                {
                    if (this.keyEventControl != null)
                    {
                        this.keyEventControl.EnabledChanged -= this.OnControlEnabledChanged;
                        this.keyEventControl.KeyDown -= this.OnControlKeyDown;
                    }
                }
                catch { }

                this.keyEventControl = null;
                this.hostMenu.Opening -= this.OnHostMenuOpening;

                fnSafeDispose(this.emptyMenu, null);
                fnSafeDispose(this.copyMenu, (item) => item.Click -= this.OnCopyMenuClick);
                fnSafeDispose(this.pasteMenu, (item) => item.Click -= this.OnPasteMenuClick);

                this.emptyMenu = null;
                this.copyMenu = null;
                this.pasteMenu = null;

                this.hostMenu = null;
            }
        }

        public ClipboardHandler AddHandler
        {
            set
            {
                if (value != null)
                {
                    // A second handler for the same Type throws rather than replacing the first,
                    // because CanPaste picks the handler by Type; null values are ignored.
                    if (this.handlersList.FirstOrDefault((item) => item.Type == value.Type) == null)
                    {
                        this.handlersList.Add(value);
                    }
                    else
                    {
                        throw new ApplicationException("Handler for " + value.Type.Name + " already registered.");
                    }
                }
            }
        }

        /// <summary>
        /// Overloads that fix the item type for ListView items and for tree list nodes.
        /// </summary>
        public static string FindNextName(string name, ListView.ListViewItemCollection items,
            Func<int, string> nameQuery, Func<ListViewItem, string, bool> comparitor) => FindNextName<ListViewItem>(name, items, nameQuery, comparitor);

        public static string FindNextName(string name, DevExpress.XtraTreeList.Nodes.TreeListNodes items,
            Func<int, string> nameQuery, Func<DevExpress.XtraTreeList.Nodes.TreeListNode, string, bool> comparitor) => FindNextName<DevExpress.XtraTreeList.Nodes.TreeListNode>(name, items, nameQuery, comparitor);

        /// <summary>
        /// Returns name when no item matches it; otherwise tries name plus nameQuery(1), then
        /// nameQuery(2) and so on, and returns the first candidate no item matches. Example: if
        /// nameQuery returns the index as text and the items hold "Item" and "Item1", the result is
        /// "Item2". An exception from nameQuery or comparitor ends the search and name comes back
        /// unchanged.
        /// </summary>
        public static string FindNextName<TUnknownItemType>(string name, System.Collections.IEnumerable items,
            Func<int, string> nameQuery, Func<TUnknownItemType, string, bool> comparitor)
        {
            //  method body

            try
            {
                if (NameExists(0, out string nameValue))
                {
                    for (int p = 1; p <= int.MaxValue; ++p)
                    {
                        if (!NameExists(p, out string nameValue2))
                        {
                            return nameValue2;
                        }
                    }
                }
            }
            catch { }

            return name;
            
            //  method methodology

            bool NameExists(int index, out string nameValue)
            {
                nameValue = index > 0 ? (name + nameQuery(index)) : name;

                foreach (var obj in items)
                {
                    // Items of any other type are skipped, so in a mixed collection only items of
                    // the given type are compared.
                    if (obj is TUnknownItemType)
                    {
                        TUnknownItemType item = (TUnknownItemType)obj;

                        if (comparitor(item, nameValue))
                        {
                            return true;
                        }
                    }
                }

                return false;
            }
        }

        #endregion public interface

        #region non-interface methods

        private void CreateMenuItems(ContextMenuStrip parent)
        {
            // Runs once: a helper already attached to a menu, or a null parent, adds nothing.
            if (this.hostMenu == null && parent != null)
            {
                this.emptyMenu = new ToolStripSeparator();
                this.emptyMenu.Name = parent.Name + "_ClipboardSeparator";
                this.emptyMenu.Size = new Size(114, 6);
                // The separator shows only when the menu already has items to set Copy and Paste
                // apart from.
                this.emptyMenu.Visible = (parent.Items.Count > 0);

                this.copyMenu = new ToolStripMenuItem();
                this.copyMenu.Enabled = false;
                this.copyMenu.Name = parent.Name + "_ClipboardCopy";
                this.copyMenu.Size = new Size(117, 22);
                this.copyMenu.Text = "&Copy";

                this.copyMenu.Click += this.OnCopyMenuClick;
                // The initial state follows the control; the real state is worked out by
                // SyncMenuItemState each time the menu opens.
                this.copyMenu.Enabled = this.keyEventControl.Enabled;

                this.pasteMenu = new ToolStripMenuItem();
                this.pasteMenu.Enabled = false;
                this.pasteMenu.Name = parent.Name + "_ClipboardPaste";
                this.pasteMenu.Size = new Size(117, 22);
                this.pasteMenu.Text = "&Paste";

                this.pasteMenu.Click += this.OnPasteMenuClick;
                this.pasteMenu.Enabled = this.keyEventControl.Enabled;

                this.hostMenu = parent;

                this.hostMenu.Opening += this.OnHostMenuOpening;

                // The three items are appended after any entries the menu already has.
                this.hostMenu.Items.AddRange(new ToolStripItem[] { this.emptyMenu, this.copyMenu, this.pasteMenu });
            }
        }

        private void SyncMenuItemState()
        {
            ClipboardHandler handler;

            // Copy needs a handler that says it can copy; Paste needs matching clipboard content,
            // so each sync reads the clipboard.
            if (this.copyMenu != null) this.copyMenu.Enabled = (this.keyEventControl.Enabled && this.CanCopy(out handler));
            if (this.pasteMenu != null) this.pasteMenu.Enabled = (this.keyEventControl.Enabled && this.CanPaste(out handler));
        }

        private void OnHostMenuOpening(object sender, CancelEventArgs e)
        {
            this.SyncMenuItemState();
        }

        private void OnControlEnabledChanged(object sender, EventArgs e)
        {
            this.SyncMenuItemState();
        }

        private void OnControlKeyDown(object sender, KeyEventArgs e)
        {
            // Modifiers must equal Control exactly, so Ctrl+Shift+C and Ctrl+Shift+V are not
            // handled here.
            if (e.Modifiers == Keys.Control)
            {
                if (e.KeyCode == Keys.C)
                {
                    this.OnCopyMenuClick(null, null);
                    // The key is marked handled whether or not a handler copied anything.
                    e.Handled = true;
                }
                else if (e.KeyCode == Keys.V)
                {
                    this.OnPasteMenuClick(null, null);
                    e.Handled = true;
                }
            }
        }

        private void OnCopyMenuClick(object sender, EventArgs e)
        {
            if (this.CanCopy(out ClipboardHandler handler))
            {
                object obj = handler.GetCopyData();

                // A handler can return null to decline at the last moment; the clipboard then
                // keeps its previous content.
                if (obj != null)
                {
                    Clipboard.SetData(
                        DataFormats.Serializable, 
                        ContentHelper.CreateContent(ClipboardSignature, obj, handler.Type));
                }
            }
        }

        private void OnPasteMenuClick(object sender, EventArgs e)
        {
            if (this.TryPaste(out ClipboardHandler handler, out object data))
            {
                handler.SetPasteData(data);
            }
        }

        private bool CanCopy(out ClipboardHandler handler)
        {
            handler = null;

            foreach (var item in this.handlersList)
            {
                // A handler without QueryCopyHandler never copies; the first handler, in
                // registration order, whose query returns true is used.
                if (item.QueryCopyHandler?.Invoke() ?? false)
                {
                    handler = item;
                    return true;
                }
            }

            return false;
        }

        private bool CanPaste(out ClipboardHandler handler)
        {
            return this.CanPaste(out handler, out _);
        }

        private bool CanPaste(out ClipboardHandler handler, out string data)
        {
            handler = null;
            // Outputs are reset so that callers get a null handler and an empty string when no
            // paste is possible.
            data = string.Empty;

            if (Clipboard.ContainsData(DataFormats.Serializable))
            {
                //  check to see if the clipboard data was ours

                if (Clipboard.GetData(DataFormats.Serializable) is string content)
                {
                    //  check to see if the clipboard data is of a type we're interested in

                    if (ContentHelper.TryGetType(ClipboardSignature, content, out Type type))
                    {
                        //  check our handlers for a registered version

                        foreach (var item in this.handlersList)
                        {
                            // A handler without QueryPasteHandler accepts by default, the opposite
                            // of copy, where a missing query counts as no.
                            if (item.Type == type)
                            {
                                //  check to see if the handler cares about being asked for confirmation on paste

                                if (item.QueryPasteHandler?.Invoke() ?? true)
                                {
                                    handler = item;
                                    data = content;
                                    return true;
                                }
                            }
                        }
                    }
                }
            }

            return false;
        }

        public bool TryPaste(out ClipboardHandler handler, out object data)
        {
            data = null;

            // CanPaste yields the raw string and TryGetData then decodes the object; if decoding
            // fails the result is false even though handler is already set.
            return (this.CanPaste(out handler, out string content) &&
                    ContentHelper.TryGetData(ClipboardSignature, content, out data));
        }

        #endregion non-interface methods 
    }
}
