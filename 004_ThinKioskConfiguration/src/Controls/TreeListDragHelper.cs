using System;
using DevExpress.XtraTreeList;
using DevExpress.XtraTreeList.Nodes;

namespace ThinKiosk.Configuration.Controls
{
    /// <summary>
    /// Helper class for <see cref="TreeList"/> drag and drop behavior.
    /// </summary>
    internal sealed class TreeListDragHelper : IDisposable
    {
        private TreeList control;

        /// <summary>
        /// Constructs a new <see cref="TreeListDragHelper"/> for the
        /// specified <see cref="TreeList"/>.
        /// </summary>
        /// <param name="treeList">The control to apply the behavior on.
        /// </param>
        public TreeListDragHelper(TreeList treeList)
        {
            control = treeList;
            // Only single nodes are dragged, which matches BeforeDrag receiving just the first
            // node.
            control.OptionsDragAndDrop.DragNodesMode = DragNodesMode.Single;
            control.OptionsDragAndDrop.DropNodesMode = DropNodesMode.Standard;
            control.OptionsDragAndDrop.ExpandNodeOnDrag = false;
            control.ViewStyle = TreeListViewStyle.TreeView;
            control.BeforeDragNode += OnBeforeDragNode;
            control.BeforeDropNode += OnBeforeDropNode;
        }

        /// <summary>
        /// Destructor.
        /// </summary>
        ~TreeListDragHelper()
        {
            Dispose();
        }

        /// <summary>
        /// Dispose method.
        /// </summary>
        public void Dispose()
        {
            if (control != null)
            {
                control.BeforeDragNode -= OnBeforeDragNode;
                control.BeforeDropNode -= OnBeforeDropNode;
                control = null;
            }
            // The callbacks are cleared so the helper keeps no references after disposal.
            BeforeDrag = null;
            AfterDrag = null;
        }

        /// <summary>
        /// Action invoked with the dragged <see cref="TreeListNode"/> before
        /// the drag operation starts.
        /// </summary>
        public Action<TreeListNode> BeforeDrag { get; set; }

        /// <summary>
        /// Action invoked with the dragged <see cref="TreeListNode"/> after
        /// the drag operation completes.
        /// </summary>
        public Action<TreeListNode> AfterDrag { get; set; }

        #region Event Handling
        private void OnBeforeDragNode(object sender, BeforeDragNodeEventArgs e)
        {
            // BeforeDrag is not called when the drag carries no nodes.
            if (e.Nodes.Count > 0)
            {
                BeforeDrag?.Invoke(e.Nodes[0]);
            }
        }

        private void OnBeforeDropNode(object sender, BeforeDropNodeEventArgs e)
        {
            // The control's own drop is always cancelled. The move is done only by giving the
            // source node the destination node's index.
            e.Cancel = true;
            if ((object)e.SourceNode != null && (object)e.DestinationNode != null)
            {
                int destinationIndex = control.GetNodeIndex(e.DestinationNode);
                control.SetNodeIndex(e.SourceNode, destinationIndex);
            }
            // AfterDrag runs even when nothing moved, and the node it gets may be null.
            AfterDrag?.Invoke(e.SourceNode);
        }
        #endregion
    }
}
