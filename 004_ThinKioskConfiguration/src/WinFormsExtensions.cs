using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using PrileRex.Core.Products;

namespace ThinKiosk.Configuration
{
    // ReSharper disable once InconsistentNaming
    public static class WinFormsExtensions
    {
        /// <summary>
        /// Macro expanding extension
        /// </summary>
        /// <param name="control"></param>
        public static void ExpandMacros(this Control control)
        {
            TransformControl(control, ProductManager.Product, false);
        }

        /// <summary>
        /// Macro expanding extension
        /// </summary>
        /// <param name="control"></param>
        /// <param name="product"></param>
        public static void ExpandMacros(this Control control, ProductType product)
        {
            TransformControl(control, product, false);
        }

        /// <summary>
        /// Macro expanding extension
        /// </summary>
        /// <param name="control"></param>
        /// <param name="product"></param>
        /// <param name="multiPass"></param>
        public static void ExpandMacros(this Control control, ProductType product, bool multiPass)
        {
            TransformControl(control, product, multiPass);
        }

        /// <summary>
        /// Children are transformed before the control itself, so a container's own Text changes
        /// only after every descendant has been handled. An exception anywhere below this point is
        /// swallowed by the catch at this level, which stops this control's remaining children and
        /// its own text from being transformed.
        /// </summary>
        private static void TransformControl(Control control, ProductType product, bool multiPass)
        {
            try
            {
                foreach (Control cntrl in control.Controls) // recursively go through each control
                {
                    TransformControl(cntrl, product, multiPass);
                }

                switch (control) // Now process actual the controls we have
                {
                    case RadioGroup rg:
                        foreach (RadioGroupItem item in rg.Properties.Items)
                        {
                            // Macros.Transform is called only when a '%' is present, so strings
                            // without one are never reassigned. A null Description, ToolTip or
                            // Text throws here and the rest of this control's subtree is skipped
                            // silently.
                            if (item.Description.IndexOf('%') >= 0)
                            {
                                item.Description = Macros.Transform(item.Description, product, multiPass);
                            }
                        }

                        if (rg.ToolTip.IndexOf('%') >= 0)
                        {
                            rg.ToolTip = Macros.Transform(rg.ToolTip, product, multiPass);
                        }

                        break;
                    case ComboBoxEdit cb:
                        // Items are replaced by index with their transformed string, so any
                        // non-string item becomes a string after transformation.
                        for (var i = 0; i < cb.Properties.Items.Count; i++)
                        {
                            if (cb.Properties.Items[i].ToString().IndexOf('%') >= 0)
                            {
                                cb.Properties.Items[i] = Macros.Transform(cb.Properties.Items[i].ToString(), product, multiPass);
                            }
                        }

                        if (cb.ToolTip.IndexOf('%') >= 0)
                        {
                            cb.ToolTip = Macros.Transform(cb.ToolTip, product, multiPass);
                        }

                        break;
                    case CheckEdit checkEdit:
                        TransformDevXControl(checkEdit, product, multiPass);
                        break;
                    case SimpleButton simpleButton:
                        TransformDevXControl(simpleButton, product, multiPass);
                        break;
                    // The derived editors come before their bases (MemoEdit and ColorPickEdit derive
                    // from TextEdit, HyperlinkLabelControl from LabelControl), so each reaches its own case.
                    case MemoEdit memoEdit:
                        TransformDevXControl(memoEdit, product, multiPass);
                        break;
                    case HyperlinkLabelControl hyperlinkLabelControl:
                        TransformDevXControl(hyperlinkLabelControl, product, multiPass);
                        break;
                    // Only the tooltip is transformed here, so the picker's Text is left as it is.
                    case ColorPickEdit colorPickEdit:
                        if (colorPickEdit.ToolTip.IndexOf('%') >= 0)
                        {
                            colorPickEdit.ToolTip = Macros.Transform(colorPickEdit.ToolTip, product, multiPass);
                        }
                        break;
                    case LabelControl labelControl:
                        TransformDevXControl(labelControl, product, multiPass);
                        break;
                    case TextEdit textEdit:
                        TransformDevXControl(textEdit, product, multiPass);
                        break;
                    // Plain WinForms controls and any DevExpress control not listed above get only
                    // their Text transformed and never their tooltip.
                    default:
                    {
                        if (control.Text.IndexOf('%') >= 0)
                        {
                            control.Text = Macros.Transform(control.Text, product, multiPass);
                        }
                        break;
                    }
                } // End control matching
            }
            catch
                // ReSharper disable once EmptyGeneralCatchClause
            {
                //Can't do anystuff about it; just swallow the exception
            }
        }

        /// <summary>
        /// DevExpress has no baseclass we can accept that encapsulates both Text and ToolTip
        /// So I explicitly we make a call for different version of the controls we want to Transform
        /// </summary>
        /// <param name="control"></param>
        /// <param name="product"></param>
        /// <param name="multiPass"></param>
        [MethodImpl(MethodImplOptions.AggressiveInlining)]
        private static void TransformDevXControl(BaseControl control, ProductType product, bool multiPass)
        {
            // Text and ToolTip are checked separately, so a control may contain macros in one,
            // both, or neither.
            if (control.Text.IndexOf('%') >= 0)
            {
                control.Text = Macros.Transform(control.Text, product, multiPass);
            }

            if (control.ToolTip.IndexOf('%') >= 0)
            {
                control.ToolTip = Macros.Transform(control.ToolTip, product, multiPass);
            }
        }

        /// <summary>
        /// Return a recursive list of all child controls
        /// from : https://stackoverflow.com/questions/5778442/traversing-a-net-control-tree-using-linq
        /// </summary>
        /// <param name="root"></param>
        /// <returns></returns>
        public static IEnumerable<Control> GetAllChildren(this Control root)
        {
            // This walk uses an explicit stack instead of recursion, so deep control trees cannot
            // overflow the call stack. The root is yielded first, and children come out in reverse
            // order of the Controls collection because they are pushed in order and popped last-in
            // first-out. Each node's children are read when it is popped, so changes to the tree
            // made during enumeration affect what is yielded later.
            var stack = new Stack<Control>();
            stack.Push(root);
            while (stack.Any())
            {
                var c = stack.Pop();

                foreach (Control control in c.Controls)
                {
                    stack.Push(control);
                }

                yield return c;
            }
        }
    }
}
