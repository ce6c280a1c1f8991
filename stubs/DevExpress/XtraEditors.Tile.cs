// Stands in for DevExpress (XtraEditors tiles): a tile panel whose items are shown and raise ItemClick, written from the parts' calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraEditors
{
    public enum TileItemSize { Default, Small, Medium, Wide, Large }
    public enum TileItemContentAlignment { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight, Manual }
    public enum TileHorizontalAlignment { Default, Left, Center, Right }
    public enum TileControlScrollMode { Default, None, ScrollBar, ScrollButtons, Touch }

    public class TileItemEventArgs : EventArgs
    {
        public TileItemEventArgs(TileItem item) { Item = item; }
        public TileItem Item { get; }
    }
    public delegate void TileItemClickEventHandler(object sender, TileItemEventArgs e);

    public class TileItemAppearances : StateAppearances { }

    public class TileItemElement
    {
        internal TileItem Owner;
        string text = "";
        Image image;
        public TileItemElement() { Appearance.Normal.Changed += (s, e) => Owner?.Changed(); }
        public string Text { get => text; set { text = value ?? ""; Owner?.Changed(); } }
        public Image Image { get => image; set { image = value; Owner?.Changed(); } }
        public TileItemContentAlignment TextAlignment { get; set; }
        public TileItemContentAlignment ImageAlignment { get; set; }
        public Point TextLocation { get; set; }
        public Point ImageLocation { get; set; }
        public Size ImageSize { get; set; }
        public TileItemAppearances Appearance { get; } = new TileItemAppearances();
    }

    public class TileItemElementCollection : Controls.Collection<TileItemElement>
    {
        readonly TileItem owner;
        internal TileItemElementCollection(TileItem owner) { this.owner = owner; CollectionChanged += (s, e) => { foreach (var el in this) el.Owner = owner; owner.Changed(); }; }
        public void AddRange(TileItemElement[] items) => base.AddRange(items);
    }

    /// <summary>A tile: text (its elements), image, colours; a click raises ItemClick here and on the TileControl.</summary>
    public class TileItem : Component
    {
        internal TileGroup Group;
        bool visible = true, enabled = true, isChecked;
        Image image, backgroundImage;
        TileItemSize itemSize;
        public TileItem() { Elements = new TileItemElementCollection(this); AppearanceItem.Normal.Changed += (s, e) => Changed(); }
        public TileItemElementCollection Elements { get; }
        public TileItemAppearances AppearanceItem { get; } = new TileItemAppearances();
        public string Text { get => Elements.Count > 0 ? Elements[0].Text : ""; set { if (Elements.Count == 0) Elements.Add(new TileItemElement()); Elements[0].Text = value; } }
        public Image Image { get => image; set { image = value; Changed(); } }
        public Image BackgroundImage { get => backgroundImage; set { backgroundImage = value; Changed(); } }
        public TileItemContentAlignment ImageAlignment { get; set; }
        public TileItemContentAlignment BackgroundImageAlignment { get; set; }
        public TileItemContentAlignment TextAlignment { get; set; }
        public TileItemSize ItemSize { get => itemSize; set { itemSize = value; Changed(); } }
        public bool Visible { get => visible; set { visible = value; Changed(); } }
        public bool Enabled { get => enabled; set { enabled = value; Changed(); } }
        public bool Checked { get => isChecked; set { isChecked = value; Changed(); } }
        public bool AllowAnimation { get; set; }
        public bool AllowSelectAnimation { get; set; }
        public bool AllowHtmlText { get; set; }
        public int Id { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public SuperToolTip SuperTip { get; set; }
        public TileControl Control => Group?.Control;
        public event TileItemClickEventHandler ItemClick;
        public event TileItemClickEventHandler RightItemClick;

        public void PerformItemClick()
        {
            if (!enabled) return;
            var e = new TileItemEventArgs(this);
            ItemClick?.Invoke(this, e);
            Control?.RaiseItemClick(e);
        }

        internal void PerformRightItemClick()
        {
            var e = new TileItemEventArgs(this);
            RightItemClick?.Invoke(this, e);
            Control?.RaiseRightItemClick(e);
        }

        internal void Changed() => Control?.ItemChanged(this);
    }

    public class TileItemCollection : Controls.Collection<TileItem>
    {
        public void AddRange(TileItem[] items) => base.AddRange(items);
    }

    public class TileGroup : Component
    {
        internal TileControl Control;
        string text = "";
        bool visible = true;
        public TileGroup() { Items.CollectionChanged += (s, e) => { foreach (var i in Items) i.Group = this; Control?.Rebuild(); }; }
        public TileItemCollection Items { get; } = new TileItemCollection();
        public string Text { get => text; set { text = value ?? ""; Control?.Rebuild(); } }
        public bool Visible { get => visible; set { visible = value; Control?.Rebuild(); } }
        public string Name { get; set; }
        public object Tag { get; set; }
    }

    public class TileGroupCollection : Controls.Collection<TileGroup>
    {
        public void AddRange(TileGroup[] groups) => base.AddRange(groups);
    }

    public interface ITileControl
    {
        TileControlViewInfo ViewInfo { get; }
    }

    /// <summary>Where each shown tile lies, group by group, in the order of the model.</summary>
    public class TileControlViewInfo
    {
        public List<TileGroupViewInfo> Groups { get; } = new List<TileGroupViewInfo>();
    }
    public class TileGroupViewInfo
    {
        public TileGroup Group { get; set; }
        public List<TileItemViewInfo> Items { get; } = new List<TileItemViewInfo>();
    }
    public class TileItemViewInfo
    {
        public TileItem Item { get; set; }
        public Rectangle OuterBounds { get; set; }
        public Rectangle Bounds => OuterBounds;
    }

    /// <summary>Tiles laid out group after group, flowing in rows; clicking one raises ItemClick.</summary>
    public class TileControl : FlowLayoutPanel, ITileControl, ISupportInitialize
    {
        readonly Dictionary<TileItem, TileButton> buttons = new Dictionary<TileItem, TileButton>();
        int update;
        TileItem selected;

        public TileControl()
        {
            AutoScroll = true;
            FlowDirection = FlowDirection.LeftToRight;
            WrapContents = true;
            Groups.CollectionChanged += (s, e) => { foreach (var g in Groups) g.Control = this; Rebuild(); };
        }

        public TileGroupCollection Groups { get; } = new TileGroupCollection();
        public TileItemAppearances AppearanceItem { get; } = new TileItemAppearances();
        public AppearanceObject AppearanceGroupText { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public int ItemSize { get; set; } = 120;
        public Padding ItemPadding { get; set; } = new Padding(8);
        public int IndentBetweenGroups { get; set; } = 56;
        public int IndentBetweenItems { get; set; } = 8;
        public int RowCount { get; set; } = 3;
        public int MaxId { get; set; }
        public bool ShowGroupText { get; set; }
        public bool AllowDrag { get; set; }
        public bool AllowDragTilesBetweenGroups { get; set; }
        public TileControlScrollMode ScrollMode { get; set; }
        public VertAlignment VerticalContentAlignment { get; set; }
        public object Images { get; set; }
        public int Position { get => -AutoScrollPosition.X; set => AutoScrollPosition = new Point(value, -AutoScrollPosition.Y); }

        public event TileItemClickEventHandler ItemClick;
        public event TileItemClickEventHandler RightItemClick;

        public TileItem SelectedItem
        {
            get => selected;
            set
            {
                selected = value;
                foreach (var b in buttons.Values) b.Invalidate();
                if (value != null && buttons.TryGetValue(value, out var btn)) { ScrollControlIntoView(btn); btn.Focus(); }
            }
        }

        internal void RaiseItemClick(TileItemEventArgs e) => ItemClick?.Invoke(this, e);
        internal void RaiseRightItemClick(TileItemEventArgs e) => RightItemClick?.Invoke(this, e);

        public void BeginUpdate() => update++;
        public void EndUpdate() { if (--update <= 0) { update = 0; Rebuild(); } }
        public void BeginInit() => update++;
        public void EndInit() => EndUpdate();

        internal void ItemChanged(TileItem item)
        {
            if (update > 0) return;
            if (buttons.TryGetValue(item, out var b)) { b.Visible = item.Visible; b.Enabled = item.Enabled; b.Size = TileSize(item); b.Invalidate(); }
            else Rebuild();
        }

        Size TileSize(TileItem i)
        {
            var s = ItemSize;
            switch (i.ItemSize)
            {
                case TileItemSize.Small: return new Size(s / 2, s / 2);
                case TileItemSize.Wide: return new Size(s * 2 + IndentBetweenItems, s);
                case TileItemSize.Large: return new Size(s * 2 + IndentBetweenItems, s * 2 + IndentBetweenItems);
                default: return new Size(s, s);
            }
        }

        /// <summary>Builds one button a tile, in group order.</summary>
        internal void Rebuild()
        {
            if (update > 0) return;
            SuspendLayout();
            foreach (Control c in Controls.Cast<Control>().ToList()) { Controls.Remove(c); c.Dispose(); }
            buttons.Clear();
            foreach (var g in Groups)
            {
                g.Control = this;
                if (!g.Visible || g.Items.Count == 0) continue;
                if (Controls.Count > 0) Controls.Add(new Label { Width = IndentBetweenGroups, Height = 1, Margin = Padding.Empty });
                if (ShowGroupText && g.Text != "")
                {
                    var l = new Label { Text = g.Text, AutoSize = true, BackColor = Color.Transparent };
                    AppearanceGroupText.ApplyTo(l);
                    Controls.Add(l);
                    SetFlowBreak(l, true);
                }
                foreach (var i in g.Items)
                {
                    i.Group = g;
                    var b = new TileButton(this, i) { Size = TileSize(i), Margin = new Padding(ItemPadding.Left, ItemPadding.Top, IndentBetweenItems, ItemPadding.Bottom), Visible = i.Visible, Enabled = i.Enabled };
                    buttons[i] = b;
                    Controls.Add(b);
                }
            }
            ResumeLayout();
        }

        TileControlViewInfo ITileControl.ViewInfo
        {
            get
            {
                var v = new TileControlViewInfo();
                foreach (var g in Groups)
                {
                    var gv = new TileGroupViewInfo { Group = g };
                    foreach (var i in g.Items)
                        gv.Items.Add(new TileItemViewInfo { Item = i, OuterBounds = buttons.TryGetValue(i, out var b) ? new Rectangle(b.Left - AutoScrollPosition.X, b.Top - AutoScrollPosition.Y, b.Width, b.Height) : Rectangle.Empty });
                    v.Groups.Add(gv);
                }
                return v;
            }
        }

        class TileButton : Control
        {
            readonly TileControl owner;
            readonly TileItem item;
            bool hot;
            public TileButton(TileControl owner, TileItem item)
            {
                this.owner = owner; this.item = item;
                SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw | ControlStyles.Selectable, true);
                BackColor = Color.Transparent;
                Cursor = owner.Cursor;
                Text = item.Text;
            }
            protected override void OnMouseEnter(EventArgs e) { base.OnMouseEnter(e); hot = true; Invalidate(); }
            protected override void OnMouseLeave(EventArgs e) { base.OnMouseLeave(e); hot = false; Invalidate(); }
            protected override void OnMouseClick(MouseEventArgs e)
            {
                base.OnMouseClick(e);
                Focus();
                if (e.Button == MouseButtons.Right) item.PerformRightItemClick();
                else if (e.Button == MouseButtons.Left) item.PerformItemClick();
            }
            protected override void OnKeyDown(KeyEventArgs e) { base.OnKeyDown(e); if (e.KeyCode == Keys.Enter || e.KeyCode == Keys.Space) item.PerformItemClick(); }
            protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); Invalidate(); }
            protected override void OnLostFocus(EventArgs e) { base.OnLostFocus(e); Invalidate(); }

            static Rectangle Place(Size s, Rectangle r, TileItemContentAlignment a)
            {
                int x = r.X + (r.Width - s.Width) / 2, y = r.Y + (r.Height - s.Height) / 2;
                switch (a)
                {
                    case TileItemContentAlignment.TopLeft: case TileItemContentAlignment.MiddleLeft: case TileItemContentAlignment.BottomLeft: x = r.X; break;
                    case TileItemContentAlignment.TopRight: case TileItemContentAlignment.MiddleRight: case TileItemContentAlignment.BottomRight: x = r.Right - s.Width; break;
                }
                switch (a)
                {
                    case TileItemContentAlignment.TopLeft: case TileItemContentAlignment.TopCenter: case TileItemContentAlignment.TopRight: y = r.Y; break;
                    case TileItemContentAlignment.BottomLeft: case TileItemContentAlignment.BottomCenter: case TileItemContentAlignment.BottomRight: y = r.Bottom - s.Height; break;
                }
                return new Rectangle(new Point(x, y), s);
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                var g = e.Graphics;
                var n = item.AppearanceItem.Normal;
                var back = owner.SelectedItem == item || Focused ? owner.AppearanceItem.Selected.BackColor : n.BackColor;
                if (back.IsEmpty) back = SystemColors.Highlight;
                if (hot && back.A == 0) back = Color.FromArgb(40, SystemColors.Highlight);
                using (var b = new SolidBrush(back)) g.FillRectangle(b, ClientRectangle);
                if (item.BackgroundImage != null) g.DrawImage(item.BackgroundImage, Place(item.BackgroundImage.Size, ClientRectangle, item.BackgroundImageAlignment));
                var img = item.Image ?? item.Elements.Select(el => el.Image).FirstOrDefault(i => i != null);
                if (img != null) g.DrawImage(img, Place(img.Size, new Rectangle(0, 0, Width, Height - 20), item.ImageAlignment));
                if (!n.BorderColor.IsEmpty && n.BorderColor.A > 0) using (var p = new Pen(n.BorderColor)) g.DrawRectangle(p, 0, 0, Width - 1, Height - 1);
                foreach (var el in item.Elements)
                {
                    if (el.Text == "") continue;
                    var fore = !n.ForeColor.IsEmpty ? n.ForeColor : !el.Appearance.Normal.ForeColor.IsEmpty ? el.Appearance.Normal.ForeColor : ForeColor;
                    var top = el.TextLocation.Y > 0 && el.TextLocation.Y < Height - 10 ? el.TextLocation.Y : Height - 22;
                    TextRenderer.DrawText(g, el.Text, el.Appearance.Normal.GetFont(Font), new Rectangle(2, top, Width - 4, Height - top), Enabled ? fore : SystemColors.GrayText,
                        TextFormatFlags.HorizontalCenter | TextFormatFlags.WordBreak | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
                }
                if (Focused) ControlPaint.DrawFocusRectangle(g, new Rectangle(1, 1, Width - 2, Height - 2));
            }
        }
    }
}

