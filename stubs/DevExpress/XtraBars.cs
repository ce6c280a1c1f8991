// Stands in for DevExpress (XtraBars): bars, menus and their items shown as WinForms tool strips, written from the parts' calls.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never, OnlyInCustomizing, OnlyInRuntime }
    public enum BarItemLinkAlignment { Default, Left, Right }
    public enum BarItemPaintStyle { Standard, Caption, CaptionInMenu, CaptionGlyph }
    public enum BarLinkUserDefines { None = 0, Caption = 1, Glyph = 2, PaintStyle = 4, Width = 8, KeyTip = 16 }
    public enum BarDockStyle { None, Left, Top, Right, Bottom, Standalone }
    public enum BarCanDockStyle { Floating = 1, Left = 2, Top = 4, Right = 8, Bottom = 16, Standalone = 32, All = 63 }
    public enum BarButtonStyle { Default, Check, DropDown, CheckDropDown }
    public enum BarAutoPopupMode { Default, All, OnlyMenu, None }
    public enum MenuDrawMode { Default, SmallImagesText, LargeImagesText, LargeImagesTextDescription }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }
    public delegate void ItemClickEventHandler(object sender, ItemClickEventArgs e);

    public class LinkEventArgs : EventArgs
    {
        public LinkEventArgs(BarItemLink link) { Link = link; }
        public BarItemLink Link { get; }
    }
    public delegate void LinkEventHandler(object sender, LinkEventArgs e);

    public class BarItemAppearance : StateAppearances { }

    public class BarAndDockingAppearance
    {
        public AppearanceObject MenuBar { get; } = new AppearanceObject();
    }

    public class BarItemImageOptions : ImageCollectionImageOptions
    {
        Image largeImage;
        int largeImageIndex = -1;
        internal BarItem Owner;
        public Image LargeImage { get => largeImage; set { largeImage = value; Owner?.Refresh(); } }
        public int LargeImageIndex { get => largeImageIndex; set { largeImageIndex = value; Owner?.Refresh(); } }
    }

    /// <summary>A command shown by its links in bars, menus and ribbon groups; a click raises ItemClick.</summary>
    public class BarItem : Component
    {
        string caption = "";
        bool enabled = true;
        BarItemVisibility visibility;
        internal readonly List<BarItemLink> links = new List<BarItemLink>();
        BarManager manager;

        public BarItem() { ImageOptions.Owner = this; ImageOptions.Changed = Refresh; }
        public string Caption { get => caption; set { caption = value ?? ""; Refresh(); } }
        public string Name { get; set; } = "";
        public int Id { get; set; } = -1;
        public object Tag { get; set; }
        public string Hint { get => hint; set { hint = value ?? ""; Refresh(); } }
        string hint = "";
        public string Description { get; set; } = "";
        public SuperToolTip SuperTip { get; set; }
        public bool Enabled { get => enabled; set { enabled = value; Refresh(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Refresh(); } }
        public BarItemLinkAlignment Alignment { get; set; }
        public BarItemPaintStyle PaintStyle { get; set; }
        public BarItemImageOptions ImageOptions { get; } = new BarItemImageOptions();
        public Image Glyph { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public int ImageIndex { get => ImageOptions.ImageIndex; set => ImageOptions.ImageIndex = value; }
        public int LargeImageIndex { get => ImageOptions.LargeImageIndex; set => ImageOptions.LargeImageIndex = value; }
        public BarItemAppearance ItemAppearance { get; } = new BarItemAppearance();
        public BarItemAppearance ItemInMenuAppearance { get; } = new BarItemAppearance();
        public AppearanceObject Appearance => ItemAppearance.Normal;
        public Ribbon.RibbonItemStyles RibbonStyle { get; set; }
        public bool CausesValidation { get; set; }
        public bool AllowRightClickInMenu { get; set; } = true;
        public BorderStyles Border { get; set; }
        public bool AllowHtmlText { get; set; }
        public int Width { get; set; }
        public BarManager Manager { get => manager; set { manager = value; if (value != null && !value.Items.Contains(this)) value.Items.Add(this); } }
        public BarItemLinkCollection Links => new BarItemLinkCollection(null, links);
        public event ItemClickEventHandler ItemClick;

        /// <summary>Clicks the item: ItemClick here, then on its manager (or ribbon).</summary>
        public void PerformClick() => PerformClick(links.FirstOrDefault());
        internal virtual void PerformClick(BarItemLink link)
        {
            if (!enabled) return;
            var e = new ItemClickEventArgs(this, link);
            ItemClick?.Invoke(this, e);
            (manager ?? link?.Manager)?.RaiseItemClick(e);
        }

        internal void SetManagerQuiet(BarManager m) { if (manager == null) manager = m; }

        internal virtual BarItemLink CreateLink(BarItemLinkCollection owner) => new BarItemLink(this, owner);

        /// <summary>Brings every shown link up to date with the item.</summary>
        public void Refresh() { foreach (var l in links.ToList()) l.Update(); }

        internal Image SmallImage(BarManager m)
        {
            if (ImageOptions.Image != null) return ImageOptions.Image;
            if (ImageOptions.ImageIndex >= 0) return ImageCollection.GetImageListImage(ImageOptions.Images ?? m?.Images, ImageOptions.ImageIndex);
            return null;
        }

        internal Image BigImage(BarManager m)
        {
            if (ImageOptions.LargeImage != null) return ImageOptions.LargeImage;
            if (ImageOptions.LargeImageIndex >= 0) return ImageCollection.GetImageListImage(m?.LargeImages, ImageOptions.LargeImageIndex);
            return null;
        }

        /// <summary>Placeholder art (no pixel drawn) is no face: the item shows its caption beside it.</summary>
        static bool Blank(Image img) => img is Bitmap b && Enumerable.Range(0, b.Width * b.Height).All(i => b.GetPixel(i % b.Width, i / b.Width).A == 0);

        /// <summary>Opens a bar item's drop-down above the item where it does not fit below it on the screen, and left of its right edge.</summary>
        internal static void OpenWhereItFits(ToolStripDropDownItem d) => d.DropDown.Opened += (s, e) =>
        {
            if (d.IsOnDropDown || d.Owner == null) return;
            var item = d.Owner.RectangleToScreen(d.Bounds);
            var area = Screen.FromControl(d.Owner).WorkingArea;
            if (item.Bottom + d.DropDown.Height > area.Bottom) d.DropDown.Top = item.Top - d.DropDown.Height;
            if (d.DropDown.Right > area.Right) d.DropDown.Left = area.Right - d.DropDown.Width;
        };

        internal virtual ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            ToolStripItem t = inMenu ? (ToolStripItem)new ToolStripMenuItem() : new ToolStripButton();
            t.Click += (s, e) => { CloseMenus(t); PerformClick(link); };
            return t;
        }

        /// <summary>Closes the menus (or overflow) that a clicked item shows in before the item runs.</summary>
        internal static void CloseMenus(ToolStripItem t)
        {
            var menu = t.GetCurrentParent() as ToolStripDropDown;
            if (menu == null) return;
            for (var d = menu; d != null; d = d.OwnerItem?.GetCurrentParent() as ToolStripDropDown) if (d.Visible) d.Close(ToolStripDropDownCloseReason.ItemClicked);
            // the shown windows are drawn again before the item runs (a screenshot, a dialog): Mono has hidden a clicked
            // item's menu already, but X asks the windows under it to draw only later
            foreach (var f in Application.OpenForms.Cast<Form>().Where(f => f.Visible).ToList()) f.Refresh();
            Application.DoEvents();
        }

        internal virtual void UpdateView(ToolStripItem t, BarItemLink link, bool inMenu, bool large)
        {
            var m = link.Manager;
            t.Text = link.Caption;
            t.ToolTipText = Hint != "" ? Hint : SuperTip?.ToString() ?? "";
            t.Enabled = Enabled;
            var img = large ? BigImage(m) ?? SmallImage(m) : SmallImage(m);
            t.Image = img;
            var style = link.userStyle ?? PaintStyle;
            t.DisplayStyle = img == null || inMenu || Blank(img) ? ToolStripItemDisplayStyle.ImageAndText
                : style == BarItemPaintStyle.Caption ? ToolStripItemDisplayStyle.Text
                : style == BarItemPaintStyle.CaptionGlyph || large || link.Caption != "" && (RibbonStyle & Ribbon.RibbonItemStyles.SmallWithText) != 0 ? ToolStripItemDisplayStyle.ImageAndText
                : link.OwnerIsRibbon ? ToolStripItemDisplayStyle.ImageAndText : ToolStripItemDisplayStyle.Image;
            if (large) { t.TextImageRelation = TextImageRelation.ImageAboveText; t.ImageScaling = ToolStripItemImageScaling.None; }
            t.Alignment = Alignment == BarItemLinkAlignment.Right && !inMenu ? ToolStripItemAlignment.Right : ToolStripItemAlignment.Left;
            var n = ItemAppearance.Normal;
            if (!n.ForeColor.IsEmpty) t.ForeColor = n.ForeColor;
            if (n.Font != null) t.Font = n.Font;
        }
    }

    public class BarShortcut
    {
        public BarShortcut() { }
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
    }

    public class BarButtonItem : BarItem
    {
        bool down;
        public BarButtonItem() { }
        public BarButtonItem(BarManager manager, string caption) { Caption = caption; Manager = manager; }
        public BarButtonItem(BarManager manager, string caption, int imageIndex) : this(manager, caption) { ImageIndex = imageIndex; }
        public BarButtonStyle ButtonStyle { get; set; }
        public bool Down { get => down; set { down = value; Refresh(); } }
        public int GroupIndex { get; set; }
        public bool AllowAllUp { get; set; }
        public bool ActAsDropDown { get; set; }
        public PopupMenu DropDownControl { get; set; }
        internal override BarItemLink CreateLink(BarItemLinkCollection owner) => new BarButtonItemLink(this, owner);

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            if (ButtonStyle == BarButtonStyle.DropDown && DropDownControl != null && !inMenu)
            {
                var d = new ToolStripSplitButton();
                d.ButtonClick += (s, e) => { if (ActAsDropDown) d.ShowDropDown(); else PerformClick(link); };
                d.DropDownOpening += (s, e) => DropDownControl.Fill(d.DropDownItems);
                d.DropDownItems.Add(new ToolStripSeparator());
                d.Disposed += (s, e) => d.DropDown.Dispose();
                OpenWhereItFits(d);
                return d;
            }
            var t = base.CreateView(link, inMenu);
            return t;
        }

        internal override void PerformClick(BarItemLink link)
        {
            if ((ButtonStyle == BarButtonStyle.Check || ButtonStyle == BarButtonStyle.CheckDropDown) && Enabled) Down = !Down || (GroupIndex != 0 && !AllowAllUp);
            base.PerformClick(link);
        }

        internal override void UpdateView(ToolStripItem t, BarItemLink link, bool inMenu, bool large)
        {
            base.UpdateView(t, link, inMenu, large);
            if (t is ToolStripButton b) b.Checked = down;
            if (t is ToolStripMenuItem m) m.Checked = down;
        }
    }


    public class BarCheckItem : BarItem
    {
        bool isChecked;
        public BarCheckItem() { }
        public BarCheckItem(BarManager manager, bool isChecked) { Manager = manager; this.isChecked = isChecked; }
        public bool Checked { get => isChecked; set { if (isChecked == value) return; isChecked = value; Refresh(); CheckedChanged?.Invoke(this, new ItemClickEventArgs(this, null)); } }
        public int GroupIndex { get; set; }
        public event ItemClickEventHandler CheckedChanged;
        internal override BarItemLink CreateLink(BarItemLinkCollection owner) => new BarCheckItemLink(this, owner);
        internal override void PerformClick(BarItemLink link) { if (Enabled) Checked = !Checked; base.PerformClick(link); }
        internal override void UpdateView(ToolStripItem t, BarItemLink link, bool inMenu, bool large)
        {
            base.UpdateView(t, link, inMenu, large);
            if (t is ToolStripButton b) b.Checked = isChecked;
            if (t is ToolStripMenuItem m) m.Checked = isChecked;
        }
    }


    public class BarStaticItem : BarItem
    {
        public StringAlignment TextAlignment { get; set; }
        public bool AutoSize { get; set; } = true;
        internal override BarItemLink CreateLink(BarItemLinkCollection owner) => new BarStaticItemLink(this, owner);
        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            var l = new ToolStripLabel();
            l.Click += (s, e) => { CloseMenus(l); PerformClick(link); };
            return l;
        }
    }


    /// <summary>An item with a sub-menu of its ItemLinks.</summary>
    public class BarSubItem : BarItem
    {
        public BarSubItem() { ItemLinks = new BarItemLinkCollection(this, null); }
        public BarSubItem(BarManager manager, string caption) : this() { Caption = caption; Manager = manager; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo => new LinksInfo(ItemLinks);
        public MenuDrawMode MenuDrawMode { get; set; }
        public bool ShowNavigationHeader { get; set; }
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        internal override BarItemLink CreateLink(BarItemLinkCollection owner) => new BarSubItemLink(this, owner);
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }
        public List<BarItemLink> GetVisibleLinks() => ItemLinks.Where(l => l.Visible && l.Item.Visibility != BarItemVisibility.Never).ToList();
        internal override void PerformClick(BarItemLink link) => base.PerformClick(link);

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            ToolStripDropDownItem d = inMenu ? (ToolStripDropDownItem)new ToolStripMenuItem() : new ToolStripDropDownButton { AutoToolTip = false };
            d.DropDownItems.Add(new ToolStripSeparator());
            d.DropDownOpening += (s, e) => { Popup?.Invoke(this, EventArgs.Empty); ItemLinks.Fill(d.DropDownItems); };
            d.DropDownClosed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty);
            d.Click += (s, e) => base.PerformClick(link);
            d.Disposed += (s, e) => d.DropDown.Dispose();
            OpenWhereItFits(d);
            return d;
        }
    }

    public class SkinBarSubItem : BarSubItem { }

    /// <summary>An item holding an editor (Edit); EditValue is kept in step with what the user picks.</summary>
    public class BarEditItem : BarItem
    {
        object editValue;
        public RepositoryItem Edit { get; set; }
        public int EditWidth { get; set; } = 100;
        public int EditHeight { get; set; }
        public HorzAlignment CaptionAlignment { get; set; }
        public event EventHandler EditValueChanged;
        public object EditValue
        {
            get => editValue;
            set
            {
                if (Equals(editValue, value)) return;
                editValue = value;
                foreach (var l in links) l.Update();
                EditValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }
        internal override BarItemLink CreateLink(BarItemLinkCollection owner) => new BarEditItemLink(this, owner);

        internal override ToolStripItem CreateView(BarItemLink link, bool inMenu)
        {
            var editor = Edit?.CreateEditor() ?? new TextEdit();
            CopySettings(Edit, editor);
            editor.EditValue = editValue;
            editor.Width = Width > 0 ? Width : EditWidth;
            editor.Height = EditHeight > 0 ? EditHeight : editor is TrackBarControl ? 26 : 22;
            editor.EditValueChanged += (s, e) =>
            {
                if (Equals(editValue, editor.EditValue)) return;
                editValue = editor.EditValue;
                EditValueChanged?.Invoke(this, EventArgs.Empty);
                Edit?.RaiseEditValueChanged(editor, EventArgs.Empty);
            };
            Control face = editor;
            if (inMenu && Caption != "")
            {
                // in a menu: the caption, then the editor, in one row that sizes itself to both
                face = new FlowLayoutPanel { AutoSize = true, WrapContents = false, Margin = Padding.Empty };
                face.Controls.Add(new Label { Text = Caption, AutoSize = true, Anchor = AnchorStyles.Left, Font = SystemFonts.MenuFont });
                editor.Margin = Padding.Empty;
                face.Controls.Add(editor);
            }
            var host = new ToolStripControlHost(face);
            // disposed with its strip or menu; from the finalizer Mono's host would dispose the editor and lay the strip out after the display has closed
            GC.SuppressFinalize(host);
            if (face == editor) { host.AutoSize = false; host.Size = editor.Size; }
            return host;
        }

        static void CopySettings(RepositoryItem from, BaseEdit to)
        {
            switch (from)
            {
                case RepositoryItemTrackBar t when to is TrackBarControl tb:
                    tb.Properties.Minimum = t.Minimum; tb.Properties.Maximum = t.Maximum; tb.Properties.TickFrequency = t.TickFrequency;
                    tb.Properties.SmallChange = t.SmallChange; tb.Properties.LargeChange = t.LargeChange; tb.Properties.TickStyle = t.TickStyle; break;
                case RepositoryItemComboBox c when to is ComboBoxEdit cb:
                    cb.Properties.TextEditStyle = c.TextEditStyle; cb.Properties.Items.AddRange(c.Items.ToArray());
                    c.Items.CollectionChanged += (s, e) => { cb.Properties.Items.Clear(); cb.Properties.Items.AddRange(c.Items.ToArray()); };
                    break;
                case RepositoryItemTextEdit te when to is TextEdit t2:
                    t2.Properties.ReadOnly = te.ReadOnly; break;
            }
        }

        internal static BaseEdit EditorOf(ToolStripItem t) => (t as ToolStripControlHost)?.Control is Control c ? c as BaseEdit ?? c.Controls.OfType<BaseEdit>().FirstOrDefault() : null;

        internal override void UpdateView(ToolStripItem t, BarItemLink link, bool inMenu, bool large)
        {
            t.Enabled = Enabled;
            t.ToolTipText = Hint;
            t.Alignment = Alignment == BarItemLinkAlignment.Right && !inMenu ? ToolStripItemAlignment.Right : ToolStripItemAlignment.Left;
            if (EditorOf(t) is BaseEdit e && !Equals(e.EditValue, editValue)) e.EditValue = editValue;
        }
    }


    public class RibbonGalleryBarItem : BarItem
    {
        public Ribbon.Gallery.GalleryControlGallery Gallery { get; } = new Ribbon.Gallery.GalleryControlGallery();
    }

    /// <summary>One appearance of an item in a bar, menu or ribbon group.</summary>
    public class BarItemLink
    {
        internal readonly List<ToolStripItem> views = new List<ToolStripItem>();
        internal BarItemLinkCollection OwnerCollection;
        bool visible = true, beginGroup;
        string caption;
        internal BarItemPaintStyle? userStyle;

        public BarItemLink(BarItem item, BarItemLinkCollection owner) { Item = item; OwnerCollection = owner; }
        public BarItem Item { get; }
        public bool BeginGroup { get => beginGroup; set { beginGroup = value; OwnerCollection?.Changed(); } }
        public bool Visible { get => visible; set { visible = value; Update(); } }
        public string Caption { get => caption ?? Item.Caption; set { caption = value; Update(); } }
        public BarItemPaintStyle PaintStyle { get => userStyle ?? Item.PaintStyle; set { userStyle = value; Update(); } }
        public BarItemPaintStyle UserPaintStyle { get => PaintStyle; set => PaintStyle = value; }
        public BarItemLinkAlignment Alignment => Item.Alignment;
        public object Data { get; set; }
        public BarManager Manager => OwnerCollection?.Manager ?? Item.Manager;
        internal bool OwnerIsRibbon => OwnerCollection?.Owner is Ribbon.RibbonPageGroup || OwnerCollection?.Owner is Ribbon.RibbonStatusBar;
        public Rectangle Bounds { get { var v = views.FirstOrDefault(x => x.Owner != null && x.Available); return v?.Bounds ?? Rectangle.Empty; } }

        /// <summary>Where the link is on the screen (its first shown view).</summary>
        public Rectangle ScreenBounds
        {
            get
            {
                var v = views.FirstOrDefault(x => x.Owner != null && x.Owner.IsHandleCreated && x.Available) ?? views.FirstOrDefault(x => x.Owner != null);
                if (v == null) return Rectangle.Empty;
                var p = v.Owner.PointToScreen(v.Bounds.Location);
                return new Rectangle(p, v.Bounds.Size);
            }
        }

        public void Focus() => views.FirstOrDefault()?.Select();
        public void Dispose() => OwnerCollection?.Remove(this);
        public void PerformClick() => Item.PerformClick(this);

        internal ToolStripItem MakeView(bool inMenu, bool large)
        {
            var t = Item.CreateView(this, inMenu);
            t.Tag = (inMenu, large);
            views.Add(t);
            t.Disposed += (s, e) => views.Remove(t);
            if (!Item.links.Contains(this)) Item.links.Add(this);
            Item.UpdateView(t, this, inMenu, large);
            t.Visible = Shown;
            return t;
        }

        internal bool Shown => visible && Item.Visibility != BarItemVisibility.Never && Item.Visibility != BarItemVisibility.OnlyInCustomizing;

        internal void Update()
        {
            foreach (var t in views.ToList())
            {
                var (inMenu, large) = ((bool, bool))t.Tag;
                Item.UpdateView(t, this, inMenu, large);
                t.Visible = Shown;
            }
        }
    }

    public class BarButtonItemLink : BarItemLink { public BarButtonItemLink(BarItem item, BarItemLinkCollection owner) : base(item, owner) { } }
    public class BarCheckItemLink : BarItemLink { public BarCheckItemLink(BarItem item, BarItemLinkCollection owner) : base(item, owner) { } }
    public class BarStaticItemLink : BarItemLink { public BarStaticItemLink(BarItem item, BarItemLinkCollection owner) : base(item, owner) { } }
    public class BarEditItemLink : BarItemLink
    {
        public BarEditItemLink(BarItem item, BarItemLinkCollection owner) : base(item, owner) { }
        public BaseEdit ActiveEditor => views.Select(BarEditItem.EditorOf).FirstOrDefault(e => e != null);
    }
    public class BarSubItemLink : BarItemLink
    {
        public BarSubItemLink(BarItem item, BarItemLinkCollection owner) : base(item, owner) { }
    }

    /// <summary>The links of a bar, menu, sub-item or ribbon group.</summary>
    public class BarItemLinkCollection : IEnumerable<BarItemLink>
    {
        readonly List<BarItemLink> list;
        internal readonly object Owner;
        internal event EventHandler CollectionChanged;
        internal BarItemLinkCollection(object owner, List<BarItemLink> list = null) { Owner = owner; this.list = list ?? new List<BarItemLink>(); }
        internal BarManager Manager => Owner is Bar b ? b.Manager : Owner is PopupMenu p ? p.Manager : Owner is BarItem i ? i.Manager : Owner is Ribbon.RibbonPageGroup g ? g.Ribbon?.Manager : Owner is Ribbon.RibbonStatusBar s ? s.Ribbon?.Manager : Owner is Ribbon.RibbonControl r ? r.Manager : null;
        public int Count => list.Count;
        public BarItemLink this[int index] => list[index];
        public BarItemLink Add(BarItem item) => Add(item, false);
        public BarItemLink Add(BarItem item, bool beginGroup)
        {
            var l = item.CreateLink(this);
            l.BeginGroup = beginGroup;
            l.OwnerCollection = this;
            list.Add(l);
            if (!item.links.Contains(l)) item.links.Add(l);
            var m = Manager;
            if (m != null) item.SetManagerQuiet(m);
            Changed();
            return l;
        }
        public BarItemLink Add(BarItem item, bool beginGroup, string keyTip) => Add(item, beginGroup);
        public BarItemLink Add(BarItem item, string keyTip) => Add(item);
        public void AddRange(BarItem[] items) { foreach (var i in items) Add(i); }
        public BarItemLink Insert(int index, BarItem item) { var l = Add(item); list.Remove(l); list.Insert(index, l); Changed(); return l; }
        public void Remove(BarItemLink link) { if (list.Remove(link)) { link.Item.links.Remove(link); foreach (var v in link.views.ToList()) v.Dispose(); Changed(); } }
        public void Remove(BarItem item) { foreach (var l in list.Where(x => x.Item == item).ToList()) Remove(l); }
        public void RemoveAt(int index) => Remove(list[index]);
        public void Clear() { foreach (var l in list.ToList()) { l.Item.links.Remove(l); foreach (var v in l.views.ToList()) v.Dispose(); } list.Clear(); Changed(); }
        public bool Contains(BarItem item) => list.Any(l => l.Item == item);
        public int IndexOf(BarItemLink link) => list.IndexOf(link);
        internal void Changed() => CollectionChanged?.Invoke(this, EventArgs.Empty);
        public IEnumerator<BarItemLink> GetEnumerator() => list.ToList().GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        /// <summary>Puts a view of each link into a tool strip or menu.</summary>
        internal void Fill(ToolStripItemCollection into, bool inMenu = true, bool large = false)
        {
            foreach (ToolStripItem old in into.Cast<ToolStripItem>().ToList()) { into.Remove(old); old.Dispose(); }
            var right = new List<ToolStripItem>();
            foreach (var l in list)
            {
                var v = l.MakeView(inMenu, large);
                var group = l.BeginGroup && (into.Count > 0 || right.Count > 0) ? new ToolStripSeparator { Alignment = v.Alignment } : null;
                // a tool strip stacks right-aligned items from the right edge: keep them in link order by adding them last, reversed
                if (v.Alignment == ToolStripItemAlignment.Right) { right.Insert(0, v); if (group != null) right.Insert(1, group); }
                else { if (group != null) into.Add(group); into.Add(v); }
            }
            foreach (var v in right) into.Add(v);
        }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) { Item = item; }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, BarItemPaintStyle paintStyle) { Item = item; UserDefine = userDefines; PaintStyle = paintStyle; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, bool beginGroup, BarItemPaintStyle paintStyle) : this(userDefines, item, paintStyle) { BeginGroup = beginGroup; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width, Image glyph, BarItemPaintStyle paintStyle)
            : this(userDefines, item, paintStyle) { Caption = caption; BeginGroup = beginGroup; Visible = visible; }
        public LinkPersistInfo(BarLinkUserDefines userDefines, BarItem item, string caption, bool beginGroup, bool mostRecentlyUsed, bool visible, int width, Image glyph, BarItemPaintStyle paintStyle, string keyTip, string dropDownKeyTip)
            : this(userDefines, item, caption, beginGroup, mostRecentlyUsed, visible, width, glyph, paintStyle) { }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
        public bool Visible { get; } = true;
        public string Caption { get; } = "";
        public BarLinkUserDefines UserDefine { get; }
        public BarItemPaintStyle PaintStyle { get; }
    }

    /// <summary>Designer list of links: each one added becomes a link at once.</summary>
    public class LinksInfo
    {
        readonly BarItemLinkCollection links;
        internal LinksInfo(BarItemLinkCollection links) { this.links = links; }
        public void Add(LinkPersistInfo info)
        {
            var l = links.Add(info.Item, info.BeginGroup);
            l.Visible = info.Visible;
            if ((info.UserDefine & BarLinkUserDefines.PaintStyle) != 0) l.PaintStyle = info.PaintStyle;
            if ((info.UserDefine & BarLinkUserDefines.Caption) != 0 && info.Caption != "") l.Caption = info.Caption;
        }
        public void AddRange(LinkPersistInfo[] infos) { foreach (var i in infos) Add(i); }
    }

    public class BarOptions
    {
        public bool AllowQuickCustomization { get; set; } = true;
        public bool DisableClose { get; set; }
        public bool DisableCustomization { get; set; }
        public bool DrawDragBorder { get; set; } = true;
        public bool UseWholeRow { get; set; }
        public bool DrawBorder { get; set; } = true;
        public BarAutoPopupMode AutoPopupMode { get; set; }
        public bool Hidden { get; set; }
    }

    /// <summary>A tool bar of links, shown as a ToolStrip in its manager's dock control.</summary>
    public class Bar
    {
        internal ToolStrip Strip;
        bool visible = true;
        public Bar() { ItemLinks = new BarItemLinkCollection(this, null); ItemLinks.CollectionChanged += (s, e) => Manager?.BuildBar(this); }
        public Bar(BarManager manager) : this() { manager?.Bars.Add(this); }
        public Bar(BarManager manager, string name) : this(manager) { BarName = name; Text = name; }
        public BarManager Manager { get; internal set; }
        public string BarName { get; set; } = "";
        public string Text { get; set; } = "";
        public int DockCol { get; set; }
        public int DockRow { get; set; }
        public BarDockStyle DockStyle { get; set; } = BarDockStyle.Top;
        public BarCanDockStyle CanDockStyle { get; set; } = BarCanDockStyle.All;
        public bool Visible { get => visible; set { visible = value; if (Strip != null) Strip.Visible = value; } }
        public BarOptions OptionsBar { get; } = new BarOptions();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo => new LinksInfo(ItemLinks);
        public event LinkEventHandler LinkAdded;
        internal void RaiseLinkAdded(BarItemLink l) => LinkAdded?.Invoke(this, new LinkEventArgs(l));
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }
        public Rectangle Bounds => Strip?.Bounds ?? Rectangle.Empty;
    }

    public class BarsCollection : XtraEditors.Controls.Collection<Bar>
    {
        internal BarManager Owner;
        protected override void InsertItem(int index, Bar item) { item.Manager = Owner; base.InsertItem(index, item); Owner.BuildBar(item); }
        public void AddRange(Bar[] bars) => base.AddRange(bars);
        public Bar this[string name] => this.FirstOrDefault(b => b.BarName == name);
    }

    public class BarItems : XtraEditors.Controls.Collection<BarItem>
    {
        internal BarManager Owner;
        protected override void InsertItem(int index, BarItem item) { base.InsertItem(index, item); item.SetManagerQuiet(Owner); }
        public void AddRange(BarItem[] items) => base.AddRange(items);
        public BarItem this[string name] => this.FirstOrDefault(i => i.Name == name);
    }

    /// <summary>The place at a form's edge where bars dock.</summary>
    public class BarDockControl : Panel
    {
        public BarDockControl() { AutoSize = false; }
        public BarManager Manager { get; set; }
        public BarDockStyle DockStyle => Dock == System.Windows.Forms.DockStyle.Top ? BarDockStyle.Top : Dock == System.Windows.Forms.DockStyle.Bottom ? BarDockStyle.Bottom : Dock == System.Windows.Forms.DockStyle.Left ? BarDockStyle.Left : Dock == System.Windows.Forms.DockStyle.Right ? BarDockStyle.Right : BarDockStyle.None;
    }

    public class BarDockControls : List<BarDockControl>
    {
        internal BarManager Owner;
        public new void Add(BarDockControl c) { base.Add(c); c.Manager = Owner; Owner.BuildBars(); }
    }

    /// <summary>A tool strip whose right-aligned items stay clear of its overflow button (Mono lays both out from the right edge).</summary>
    internal class BarStrip : ToolStrip
    {
        protected override void OnLayout(LayoutEventArgs e)
        {
            base.OnLayout(e);
            // Mono sizes an item when its face changes, not when it joins this strip (whose image scaling the item then takes): size those laid out at another width again
            var stale = Items.Cast<ToolStripItem>().Where(i => i.AutoSize && !(i is ToolStripControlHost) && i.Placement == ToolStripItemPlacement.Main && i.Width != i.GetPreferredSize(Size.Empty).Width).ToList();
            foreach (var i in stale) i.Size = i.Size;
            if (stale.Count > 0) base.OnLayout(e);
            var right = DefaultPadding.Right + (OverflowButton.Visible ? OverflowButton.Width : 0);
            if (Padding.Right != right) Padding = new Padding(Padding.Left, Padding.Top, right, Padding.Bottom);
        }
    }

    /// <summary>Owns bars and items of a form: shows each bar in the matching dock control and raises ItemClick for every item.</summary>
    public class BarManager : Component, ISupportInitialize
    {
        int init;
        public BarManager() { Bars = new BarsCollection { Owner = this }; Items = new BarItems { Owner = this }; DockControls = new BarDockControls { Owner = this }; }
        public BarManager(IContainer container) : this() { container?.Add(this); }
        public BarsCollection Bars { get; }
        public BarItems Items { get; }
        public BarDockControls DockControls { get; }
        public RepositoryItemCollection RepositoryItems { get; } = new RepositoryItemCollection();
        public Control Form { get; set; }
        public object Images { get; set; }
        public object LargeImages { get; set; }
        public int MaxItemId { get; set; }
        public Bar StatusBar { get; set; }
        public bool AllowCustomization { get; set; } = true;
        public bool AllowQuickCustomization { get; set; } = true;
        public bool AllowMoveBarOnToolbar { get; set; } = true;
        public bool AllowShowToolbarsPopup { get; set; } = true;
        public bool AllowHtmlText { get; set; }
        public bool CloseButtonAffectAllTabs { get; set; } = true;
        public bool UseAltKeyForMenu { get; set; } = true;
        public bool UseF10KeyForMenu { get; set; } = true;
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public event ItemClickEventHandler ItemClick;
        internal virtual void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);

        public void BeginInit() => init++;
        public void EndInit() { if (--init <= 0) { init = 0; BuildBars(); } }
        public void BeginUpdate() => init++;
        public void EndUpdate() => EndInit();

        internal void BuildBars() { if (init == 0) foreach (var b in Bars) BuildBar(b); }

        internal void BuildBar(Bar bar)
        {
            if (init > 0) return;
            var dock = DockControls.FirstOrDefault(d => d.DockStyle == bar.DockStyle);
            if (dock == null) return;
            if (bar.Strip == null)
            {
                bar.Strip = new BarStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = System.Windows.Forms.DockStyle.Fill, Stretch = true, CanOverflow = true, RenderMode = ToolStripRenderMode.System, ImageScalingSize = new Size(16, 16) };
                bar.Strip.Visible = bar.Visible;
                dock.Controls.Add(bar.Strip);
            }
            var count = bar.Strip.Items.Count;
            bar.ItemLinks.Fill(bar.Strip.Items, inMenu: false);
            foreach (var l in bar.ItemLinks.Skip(count > 0 ? bar.ItemLinks.Count : 0)) bar.RaiseLinkAdded(l);
            if (bar.DockStyle == BarDockStyle.Top || bar.DockStyle == BarDockStyle.Bottom) dock.Height = Bars.Where(b => b.Strip?.Parent == dock).Max(b => b.Strip.PreferredSize.Height);
        }
    }

    /// <summary>A context menu of links, shown where asked.</summary>
    public class PopupMenu : Component, ISupportInitialize
    {
        readonly ContextMenuStrip strip = new ContextMenuStrip();
        public PopupMenu() { ItemLinks = new BarItemLinkCollection(this, null); strip.Closed += (s, e) => CloseUp?.Invoke(this, EventArgs.Empty); }
        public PopupMenu(IContainer container) : this() { container?.Add(this); }
        public PopupMenu(BarManager manager) : this() { Manager = manager; }
        public BarManager Manager { get; set; }
        public Ribbon.RibbonControl Ribbon { get; set; }
        public BarItemLinkCollection ItemLinks { get; }
        public LinksInfo LinksPersistInfo => new LinksInfo(ItemLinks);
        public MenuDrawMode MenuDrawMode { get; set; }
        public string Name { get; set; } = "";
        public object Tag { get; set; }
        public DefaultBoolean ShowNavigationHeader { get; set; }
        public bool AllowRibbonQATMenu { get; set; } = true;
        public BarAndDockingAppearance MenuAppearance { get; } = new BarAndDockingAppearance();
        public bool Visible => strip.Visible;
        public event CancelEventHandler BeforePopup;
        public event EventHandler Popup;
        public event EventHandler CloseUp;
        public BarItemLink AddItem(BarItem item) => ItemLinks.Add(item);
        public void AddItems(BarItem[] items) { foreach (var i in items) ItemLinks.Add(i); }
        internal void Fill(ToolStripItemCollection into) => ItemLinks.Fill(into);

        public void ShowPopup(Point screenPoint)
        {
            var c = new CancelEventArgs();
            BeforePopup?.Invoke(this, c);
            if (c.Cancel) return;
            Popup?.Invoke(this, EventArgs.Empty);
            ItemLinks.Fill(strip.Items);
            strip.Show(screenPoint);
        }
        public void ShowPopup(BarManager manager, Point screenPoint) { if (Manager == null) Manager = manager; ShowPopup(screenPoint); }
        public void HidePopup() => strip.Close();
        public void BeginInit() { }
        public void EndInit() { }
        protected override void Dispose(bool disposing) { if (disposing) strip.Dispose(); base.Dispose(disposing); }
    }
}
