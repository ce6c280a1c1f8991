/*
 * Supplies DevExpress controls in place of the base access-policy view's label, progress bar,
 * dialog and buttons through its factory overrides. The progress setters act on a DevExpress
 * progress bar when given one and otherwise defer to the base handling.
 */
using DevExpress.XtraEditors;
using System.Drawing;

namespace ThinKiosk.Common.UI.AccessPolicies
{
    public sealed class APDataViewDevX : ThinKiosk.AccessPolicies.UI.APDataView
    {
        protected override System.Windows.Forms.Control CreateLabel()
        {
            // UseMnemonic false shows an ampersand literally instead of making it an access-key
            // marker, and horizontal auto-size lets the width follow the text.
            DevExpress.XtraEditors.LabelControl label = new DevExpress.XtraEditors.LabelControl()
            {
                Name = "labelTitle",
                UseMnemonic = false,
                AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Horizontal
            };
            // DevExpress applies TextOptions only when UseTextOptions is true, so without this
            // line the vertical centering is ignored.
            label.Appearance.Options.UseTextOptions = true;
            label.Appearance.TextOptions.VAlignment = DevExpress.Utils.VertAlignment.Center;
            return label;
        }


        protected override System.Windows.Forms.Control CreateProgressBar()
        {
            // Turns on the bar's flowing animation with the given delay and duration values.
            DevExpress.XtraEditors.ProgressBarControl progressBar = new DevExpress.XtraEditors.ProgressBarControl()
            {
                Name = "progressBar",
                Properties =
                {
                    FlowAnimationDelay = 3000,
                    FlowAnimationDuration = 2000,
                    FlowAnimationEnabled = true,
                }
            };
            return progressBar;
        }

        protected override void SetProgressBarRange(System.Windows.Forms.Control control, int min, int max)
        {
            // Any other control type falls through to the base implementation, so a control not
            // made by CreateProgressBar still works.
            if (control is DevExpress.XtraEditors.ProgressBarControl productPrgress)
            {
                productPrgress.Properties.Minimum = min;
                productPrgress.Properties.Maximum = max;
            }
            else
            {
                base.SetProgressBarRange(control, min, max);
            }
        }

        protected override void SetProgressBarValue(System.Windows.Forms.Control control, int value)
        {
            if (control is DevExpress.XtraEditors.ProgressBarControl productPrgress)
            {
                // On the DevExpress bar the current value is set through Position rather than a
                // Value property.
                productPrgress.Position = value;
            }
            else
            {
                base.SetProgressBarValue(control, value);
            }
        }

        protected override System.Windows.Forms.Form CreateDialog()
        {
            // Font auto-scaling with a 6 by 13 base size scales the form by the ratio of the
            // current font's size to those dimensions.
            XtraForm form = new XtraForm()
            {
                AutoScaleDimensions = new System.Drawing.SizeF(6F, 13F),
                AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font,
                Name = "APDataViewDetails",
            };
            return form;
        }

        protected override System.Windows.Forms.Control CreateButton(string text)
        {
            SimpleButton button = new SimpleButton()
            {
                Name = "button",
                Text = text
            };
            return button;
        }
    }
}
