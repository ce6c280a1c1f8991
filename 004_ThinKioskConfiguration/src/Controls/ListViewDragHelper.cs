using System;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// Helper class for <see cref="ListView"/> drag and drop behavior.
    /// </summary>
    internal sealed class ListViewDragHelper : IDisposable
    {
        private ListView control;
        private ListViewItem dragTarget;
        /// <summary>
        /// Set only while items are removed and reinserted during a swap, so the drag handlers
        /// ignore any events raised in that window.
        /// </summary>
        private bool isSwappingFlag;

        /// <summary>
        /// Constructs a new <see cref="ListViewDragHelper"/> for the
        /// specified <see cref="ListView"/>.
        /// </summary>
        /// <param name="listView">The control to apply the behavior on.
        /// </param>
        public ListViewDragHelper(ListView listView)
        {
            control = listView;
            control.AllowDrop = true;
            control.ItemDrag += OnListViewItemDrag;
            control.DragEnter += OnListViewDragEnter;
            control.DragOver += OnListViewDragOver;
        }

        /// <summary>
        /// Destructor
        /// </summary>
        ~ListViewDragHelper()
        {
            Dispose();
        }

        /// <summary>
        /// Disposes of the helper resources.
        /// </summary>
        public void Dispose()
        {
            // Repeat calls do nothing once the control reference has been cleared.
            if (control != null)
            {
                control.ItemDrag -= OnListViewItemDrag;
                control.DragEnter -= OnListViewDragEnter;
                control.DragOver -= OnListViewDragOver;
                control = null;
            }
        }

        #region Event Handling
        /// <summary>
        /// Handles the drag start event.
        /// </summary>
        private void OnListViewItemDrag(object sender, ItemDragEventArgs e)
        {
            if (!isSwappingFlag)
            {
                // The dragged item is remembered so DragEnter and DragOver can check that the drag
                // started in this same list.
                dragTarget = (ListViewItem)e.Item;
                control.DoDragDrop(e.Item, DragDropEffects.Move);
                dragTarget = null;
            }
        }

        /// <summary>
        /// Handles the drag enter event.
        /// </summary>
        private void OnListViewDragEnter(object sender, DragEventArgs e)
        {
            // Drags that did not start from an item of this list are not handled here, and their
            // Effect is left as it was.
            if (!isSwappingFlag && dragTarget != null
                && ReferenceEquals(dragTarget.ListView, control))
            {
                if (e.Data.GetDataPresent(dragTarget.GetType()))
                {
                    e.Effect = DragDropEffects.Move;
                }
                else
                {
                    e.Effect = DragDropEffects.None;
                }
            }
        }

        /// <summary>
        /// Handles the drag over event.
        /// </summary>
        private void OnListViewDragOver(object sender, DragEventArgs e)
        {
            if (!isSwappingFlag && dragTarget != null
                && ReferenceEquals(dragTarget.ListView, control))
            {
                var hit = control.HitTest(control.PointToClient(new System.Drawing.Point(e.X, e.Y)));

                // If an item is under the drop point, swap it with the
                // dragged item; otherwise no drop is allowed
                if (hit.Item != null)
                {
                    if (!ReferenceEquals(hit.Item, dragTarget))
                    {
                        // Sort the two indexes: dragging the item at index 4 over index 1 gives i
                        // = 1 and j = 4.
                        int i = Math.Min(hit.Item.Index, dragTarget.Index);
                        int j = Math.Max(hit.Item.Index, dragTarget.Index);
                        if (i != j)
                        {
                            isSwappingFlag = true;
                            var lviFirst = control.Items[i];
                            var lviSecond = control.Items[j];
                            // Remove the higher index first so i still points at the same item.
                            // Example with A B C D E, i = 1, j = 3: A B C E, then A C E, then A D
                            // C E, then A D C B E.
                            control.Items.RemoveAt(j);
                            control.Items.RemoveAt(i);
                            control.Items.Insert(i, lviSecond);
                            control.Items.Insert(j, lviFirst);
                            isSwappingFlag = false;
                        }
                    }

                    // Items swap live while the pointer moves, so there is no DragDrop handler.
                    // Move is allowed over any item, including the dragged one.
                    e.Effect = DragDropEffects.Move;
                }
                else
                {
                    e.Effect = DragDropEffects.None;
                }
            }
        }
        #endregion
    }
}
