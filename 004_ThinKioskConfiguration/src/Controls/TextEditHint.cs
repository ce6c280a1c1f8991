/*
 * Overlays a gray, HTML-capable label on a DevExpress TextEdit to show placeholder text while the
 * editor is enabled, visible, blank or whitespace-only, and unfocused. The constructor builds the
 * label in the editor's parent, positions it and then subscribes to the editor's events. Each
 * event handler calls UpdateLabelProperties, SetLabelLocation or SetLabelBackColor. Every UI
 * method re-invokes itself through Invoke when called off the editor's thread.
 */
using DevExpress.XtraEditors;
using System;
using System.Windows.Forms;

namespace ThinKiosk.Configuration.Controls {
    /// <summary>
    /// Create a transparent hint that is visible when the control is empty.
    /// </summary>
    internal sealed class TextEditHint {
        #region Fields
        private TextEdit textEditControl;
        private LabelControl labelControl;
        /// <summary>
        /// True between the editor's GotFocus and LostFocus, so the hint stays hidden while the
        /// user is in an empty field.
        /// </summary>
        private bool isControlActive;
        #endregion

        /// <summary>
        /// Create a hint from the tool tip.
        /// </summary>
        public TextEditHint(TextEdit control) : this(control, control.ToolTip) { }

        /// <summary>
        /// Create a transparent hint that is visible when the control is empty.
        /// </summary>
        public TextEditHint(TextEdit control, string text) {
            textEditControl = control;
            // The label must exist before SetLabelLocation runs, because the position is computed
            // from the label's height.
            labelControl = CreateHintLabel(textEditControl, text);

            SetLabelLocation();
            UpdateLabelProperties();

            textEditControl.BackColorChanged += OnTextEditControlBackColorChanged;
            textEditControl.EnabledChanged += OnTextEditControlEnabledChanged;
            textEditControl.VisibleChanged += OnTextEditControlVisibleChanged;
            textEditControl.TextChanged += OnTextEditControlTextChanged;
            textEditControl.Resize += OnTextEditControlResize;
            textEditControl.GotFocus += OnTextEditControlGotFocus;
            textEditControl.LostFocus += OnTextEditControlLostFocus;

            labelControl.Click += OnHintLabelClick;
        }

        #region Label
        /// <summary>
        /// Create the hint
        /// </summary>
        private LabelControl CreateHintLabel(TextEdit control, string text) {
            LabelControl label = new LabelControl {
                Name = control.Name + "_HintLabel",
                Visible = false,

                Font = control.Font,
                ForeColor = System.Drawing.SystemColors.GrayText,
                BackColor = control.BackColor,
                Cursor = Cursors.IBeam,
                AutoEllipsis = true,
                AutoSizeMode = DevExpress.XtraEditors.LabelAutoSizeMode.Vertical,
                AutoSize = true,
                AllowHtmlString = true,
                Text = text.Trim()
            };
            label.Appearance.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center;
            // The label goes into the editor's parent, not the editor, so the editor needs a
            // parent by now; this is also why SetLabelLocation uses the editor's parent-relative
            // Left and Top.
            control.Parent.Controls.Add(label);
            // Brings the label to the front so it draws above the editor, which shares the same
            // parent.
            label.BringToFront();
            return label;
        }

        /// <summary>
        /// Turn on the hint
        /// </summary>
        private void Show() {
            if (textEditControl.InvokeRequired) {
                textEditControl.Invoke(new Action(Show));
                return;
            }

            SetLabelLocation();
            SetLabelBackColor();
            labelControl.BringToFront();
            // Show repeats the enabled, visible and blank checks but not the focus check, which
            // only UpdateLabelProperties applies.
            labelControl.Visible = textEditControl.Enabled && textEditControl.Visible && String.IsNullOrWhiteSpace(textEditControl.Text);
        }

        /// <summary>
        /// Turn off the hint
        /// </summary>
        private void Hide() {
            if (textEditControl.InvokeRequired) {
                textEditControl.Invoke(new Action(Hide));
                return;
            }
            if (labelControl.Visible) {
                labelControl.Visible = false;
            }
        }

        /// <summary>
        /// Position the hint
        /// </summary>
        private void SetLabelLocation() {
            if (textEditControl.InvokeRequired) {
                textEditControl.Invoke(new Action(SetLabelLocation));
                return;
            }
            // Half the vertical gap between editor and label, used as an inset on every side; for
            // example, a 20-pixel editor and a 14-pixel label give 3, so an editor at Left 10 and
            // width 200 gets a label at x 13 with width 194. If the label is taller than the
            // editor, the value is negative and the label spills outside it.
            int shrinkSize = (textEditControl.Height - labelControl.Height) / 2;

            int x = textEditControl.Left + shrinkSize;
            int y = textEditControl.Top + shrinkSize;

            int width = textEditControl.Width - shrinkSize - shrinkSize;

            labelControl.Location = new System.Drawing.Point(x, y);
            labelControl.Size = new System.Drawing.Size(width, labelControl.Size.Height);
        }

        private void SetLabelBackColor() {
            if (textEditControl.InvokeRequired) {
                textEditControl.Invoke(new Action(SetLabelBackColor));
                return;
            }
            labelControl.BackColor = textEditControl.BackColor;
        }

        private void UpdateLabelProperties() {
            if (textEditControl.InvokeRequired) {
                textEditControl.Invoke(new Action(UpdateLabelProperties));
                return;
            }
            // The hint is shown only when all four conditions hold, so focus, disabling, hiding or
            // any non-blank text hides it.
            if (textEditControl.Enabled && textEditControl.Visible && String.IsNullOrWhiteSpace(textEditControl.Text) && !isControlActive) {
                Show();
            } else {
                Hide();
            }
        }
        #endregion

        #region Event Handlers
        private void OnTextEditControlBackColorChanged(object sender, EventArgs e) {
            SetLabelBackColor();
        }

        private void OnTextEditControlEnabledChanged(object sender, EventArgs e) {
            UpdateLabelProperties();
        }

        private void OnTextEditControlVisibleChanged(object sender, EventArgs e) {
            UpdateLabelProperties();
        }

        private void OnTextEditControlTextChanged(object sender, EventArgs e) {
            UpdateLabelProperties();
        }

        private void OnTextEditControlResize(object sender, EventArgs e) {
            // A resize only moves the label; its visibility is unchanged.
            SetLabelLocation();
        }

        private void OnTextEditControlGotFocus(object sender, EventArgs e) {
            // The flag is set before the update so the hint hides as soon as the editor takes
            // focus.
            isControlActive = true;
            UpdateLabelProperties();
        }

        private void OnTextEditControlLostFocus(object sender, EventArgs e) {
            isControlActive = false;
            UpdateLabelProperties();
        }

        private void OnHintLabelClick(object sender, EventArgs e) {
            // Focusing the editor raises GotFocus, which hides the hint, so a click on the label
            // acts like a click into the field.
            textEditControl.Focus();
        }
        #endregion
    }
}
