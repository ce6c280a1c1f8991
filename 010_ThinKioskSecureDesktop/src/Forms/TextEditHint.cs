/*
 * Shows a grey hint label over a DevExpress TextEdit while the edit is enabled, visible and empty.
 * The constructor places the label on the edit's parent and subscribes to the edit's events, which
 * move, recolour, show or hide the label as the edit changes. Each helper that touches the
 * controls first re-runs itself on the UI thread through Invoke when called from another thread.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

using DevExpress.Utils;
using DevExpress.XtraEditors;

namespace ThinKiosk.SecureDesktop.Forms;

internal sealed class TextEditHint
{
    private TextEdit textEditControl;
    private LabelControl labelControl;
    private bool isControlActive = false;


    /// <summary>
    /// Uses the edit's tooltip as the hint text.
    /// </summary>
    public TextEditHint(TextEdit control) : this(control, control.ToolTip) { }

    /// <summary>
    /// control must already have a parent, because the label is added to the parent's controls
    /// rather than to the edit itself.
    /// </summary>
    public TextEditHint(TextEdit control, string text)
    {
        textEditControl = control;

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

    private LabelControl CreateHintLabel(TextEdit control, string text)
    {
        var result = new LabelControl
        {
            Name = $"{control.Name}_HintLabel",
            Visible = false,

            Font = control.Font,
            ForeColor = SystemColors.GrayText,
            BackColor = control.BackColor,
            Cursor = Cursors.IBeam,

            AutoEllipsis = true,
            AutoSizeMode = LabelAutoSizeMode.Vertical,
            AutoSize = true,
            AllowHtmlString = true,
            Text = text.Trim(),
        };

        result.Appearance.TextOptions.HAlignment = HorzAlignment.Near;

        // Being a sibling brought to the front lets the label sit on top of the edit's text area.
        control.Parent.Controls.Add(result);
        result.BringToFront();

        return result;
    }

    /// <summary>
    /// Re-checks enabled, visible and empty text before showing, so calling this while the edit has
    /// text leaves the label hidden.
    /// </summary>
    private void Show()
    {
        if (textEditControl.InvokeRequired)
        {
            textEditControl.Invoke(new Action(Show));
            return;
        }

        SetLabelLocation();
        SetLabelBackColor();

        labelControl.BringToFront();
        labelControl.Visible = textEditControl.Enabled && textEditControl.Visible && string.IsNullOrWhiteSpace(textEditControl.Text);
    }

    private void Hide()
    {
        if (textEditControl.InvokeRequired)
        {
            textEditControl.Invoke(new Action(Hide));
            return;
        }

        if (labelControl.Visible)
            labelControl.Visible = false;
    }

    private void SetLabelLocation()
    {
        if (textEditControl.InvokeRequired)
        {
            textEditControl.Invoke(new Action(SetLabelLocation));
            return;
        }

        // Insets the label equally by half the height difference. For example, a 24-pixel edit
        // with a 14-pixel label gives edge 5, so the label sits 5 pixels in from the left and top
        // and is 10 pixels narrower than the edit.
        int edge = (textEditControl.Height - labelControl.Height) / 2;
        int left = textEditControl.Left + edge;
        int top = textEditControl.Top + edge;
        int width = textEditControl.Width - edge - edge;

        labelControl.Location = new Point(left, top);
        labelControl.Size = new Size(width, labelControl.Size.Height);
    }

    private void SetLabelBackColor()
    {
        if (textEditControl.InvokeRequired)
        {
            textEditControl.Invoke(new Action(SetLabelBackColor));
            return;
        }

        labelControl.BackColor = textEditControl.BackColor;
    }

    private void UpdateLabelProperties()
    {
        if (textEditControl.InvokeRequired)
        {
            textEditControl.Invoke(new Action(UpdateLabelProperties));
            return;
        }

        // Enable, visibility and text changes all come here, so each one re-evaluates whether the
        // label shows or hides.
        if (textEditControl.Enabled && textEditControl.Visible && string.IsNullOrWhiteSpace(textEditControl.Text) && isControlActive == false)
        {
            Show();
        }
        else
        {
            Hide();
        }
    }



    private void OnTextEditControlBackColorChanged(object sender, EventArgs e) => SetLabelBackColor();
    private void OnTextEditControlEnabledChanged(object sender, EventArgs e) => UpdateLabelProperties();
    private void OnTextEditControlVisibleChanged(object sender, EventArgs e) => UpdateLabelProperties();
    private void OnTextEditControlTextChanged(object sender, EventArgs e) => UpdateLabelProperties();
    /// <summary>
    /// Resizing only moves and sizes the label and leaves its visibility as it was.
    /// </summary>
    private void OnTextEditControlResize(object sender, EventArgs e) => SetLabelLocation();

    private void OnTextEditControlGotFocus(object sender, EventArgs e)
    {
    }

    private void OnTextEditControlLostFocus(object sender, EventArgs e)
    {
    }

    /// <summary>
    /// The label covers part of the edit, so a click on it passes focus to the edit.
    /// </summary>
    private void OnHintLabelClick(object sender, EventArgs e) => textEditControl.Focus();
}
