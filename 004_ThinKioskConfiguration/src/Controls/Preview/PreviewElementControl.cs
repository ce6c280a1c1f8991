using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;

namespace ThinKiosk.Configuration.Controls.Preview
{
    /// <summary>
    /// A box of the rule preview: a table of cells in columns, on a gradient from Appearance.BackColor to BackColor2,
    /// sized to its cells plus Padding.
    /// </summary>
    internal class PreviewElementControl : PanelControl
    {
        public PreviewElementControl()
        {
            BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Simple;
            Rows = new PreviewElementRowCollection(this);
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
        }

        public PreviewElementColumnCollection Columns { get; } = new PreviewElementColumnCollection();

        public PreviewElementRowCollection Rows { get; }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            if (Rows == null || Columns.Count == 0) return;
            var widths = Columns.Select((c, i) => Rows.Select(r => i < r.Count ? r[i].Size.Width : 0).DefaultIfEmpty(0).Max()).ToArray();
            var y = Padding.Top;
            foreach (var row in Rows)
            {
                var x = Padding.Left;
                var height = row.Select(c => c.Size.Height).DefaultIfEmpty(0).Max();
                for (var i = 0; i < row.Count && i < widths.Length; i++)
                {
                    var free = widths[i] - row[i].Size.Width;
                    var dx = Columns[i].Align == HorzAlignment.Far ? free : Columns[i].Align == HorzAlignment.Center ? free / 2 : 0;
                    row[i].Location = new Point(x + dx, y + (height - row[i].Size.Height) / 2);
                    x += widths[i];
                }
                y += height;
            }
            var size = new Size(widths.Sum() + Padding.Horizontal + 2, y + Padding.Bottom + 2);
            if (Size != size) Size = size;
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            var from = Appearance.BackColor.IsEmpty ? BackColor : Appearance.BackColor;
            var to = Appearance.BackColor2.IsEmpty ? from : Appearance.BackColor2;
            if (ClientRectangle.Width == 0 || ClientRectangle.Height == 0) return;
            using (var brush = new LinearGradientBrush(ClientRectangle, from, to, LinearGradientMode.Vertical))
                e.Graphics.FillRectangle(brush, ClientRectangle);
        }
    }

    /// <summary>
    /// A connector of the rule preview: a line (vertical by default, else horizontal) with an arrow at its end and
    /// a text label in its middle; ShowStartLine and ShowStartArrow draw its first half and an arrow at its start.
    /// </summary>
    internal class PreviewElementLinkControl : Control
    {
        private readonly LabelControl label = new LabelControl { AllowHtmlString = true, BackColor = Color.Transparent };
        private Orientation orientation = Orientation.Vertical;

        public PreviewElementLinkControl()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer | ControlStyles.SupportsTransparentBackColor, true);
            BackColor = Color.Transparent;
            label.Appearance.TextOptions.HAlignment = HorzAlignment.Center;
            Controls.Add(label);
        }

        public bool ShowStartArrow { get; set; } = true;

        public bool ShowStartLine { get; set; } = true;

        public Orientation Orientation
        {
            get => orientation;
            set { orientation = value; PerformLayout(); Invalidate(); }
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            label.Text = Text;
            // The link grows to hold its text, so a title header is as wide and tall as its title.
            Size = new Size(Math.Max(Width, label.Width), Math.Max(Height, label.Height));
            PerformLayout();
        }

        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            label.Location = new Point((Width - label.Width) / 2, (Height - label.Height) / 2);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var vertical = orientation == Orientation.Vertical;
            var mid = vertical ? Width / 2 : Height / 2;
            var length = vertical ? Height : Width;
            var start = ShowStartLine ? 0 : length / 2;
            using (var pen = new Pen(Color.Gray, 2))
            {
                Line(e.Graphics, pen, vertical, mid, start, length - 1);
                Arrow(e.Graphics, vertical, mid, length - 1, -1);
                if (ShowStartArrow && ShowStartLine) Arrow(e.Graphics, vertical, mid, 0, 1);
            }
        }

        private static void Line(Graphics g, Pen pen, bool vertical, int mid, int from, int to)
        {
            if (vertical) g.DrawLine(pen, mid, from, mid, to);
            else g.DrawLine(pen, from, mid, to, mid);
        }

        private static void Arrow(Graphics g, bool vertical, int mid, int tip, int direction)
        {
            var back = tip + direction * 7;
            var points = vertical
                ? new[] { new Point(mid, tip), new Point(mid - 5, back), new Point(mid + 5, back) }
                : new[] { new Point(tip, mid), new Point(back, mid - 5), new Point(back, mid + 5) };
            g.FillPolygon(Brushes.Gray, points);
        }
    }
}
