// Stands in for DevExpress (XtraBars.Ribbon): ribbon pages, groups and status bar shown as WinForms tool strips, written from the parts' calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars.Ribbon
{
    [Flags] public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
    public enum RibbonControlStyle { Default, Office2007, Office2010, Office2013, MacOffice, TabletOffice, Office2019, OfficeUniversal }
    public enum ShowPageHeadersMode { Default, Show, Hide, ShowOnMultiplePages }
    public enum RibbonQuickAccessToolbarLocation { Default, Above, Below, Hidden }
    public enum RibbonPageGroupState { Auto, Expanded, Collapsed }

    public class RibbonPageGroup : Component
    {
        string text = "";
        bool visible = true;
        public RibbonPageGroup() { ItemLinks = new BarItemLinkCollection(this, null); ItemLinks.CollectionChanged += (s, e) => Ribbon?.Rebuild(); }
        public RibbonPageGroup(string text) : this() { this.text = text; }
        internal RibbonPage Page;
        public RibbonControl Ribbon => Page?.Ribbon;
        public BarItemLinkCollection ItemLinks { get; }
        public string Text { get => text; set { text = value ?? ""; Ribbon?.Rebuild(); } }
        public string Name { get; set; } = "";
        public bool Visible { get => visible; set { visible = value; Ribbon?.Rebuild(); } }
        public object Tag { get; set; }
        public bool AllowTextClipping { get; set; } = true;
        public DefaultBoolean CaptionButtonVisible { get; set; }
        public RibbonPageGroupState State { get; set; }
        public ImageCollectionImageOptions ImageOptions { get; } = new ImageCollectionImageOptions();
    }

    public class RibbonPageGroupCollection : XtraEditors.Controls.Collection<RibbonPageGroup>
    {
        internal RibbonPage Owner;
        protected override void InsertItem(int index, RibbonPageGroup item) { item.Page = Owner; base.InsertItem(index, item); }
        public void AddRange(RibbonPageGroup[] groups) => base.AddRange(groups);
    }

    public class RibbonPage : Component
    {
        string text = "";
        bool visible = true;
        public RibbonPage() { Groups = new RibbonPageGroupCollection { Owner = this }; Groups.CollectionChanged += (s, e) => Ribbon?.Rebuild(); }
        public RibbonPage(string text) : this() { this.text = text; }
        public RibbonControl Ribbon { get; internal set; }
        public RibbonPageGroupCollection Groups { get; }
        public string Text { get => text; set { text = value ?? ""; Ribbon?.Rebuild(); } }
        public string Name { get; set; } = "";
        public bool Visible { get => visible; set { visible = value; Ribbon?.Rebuild(); } }
        public object Tag { get; set; }
        public ImageCollectionImageOptions ImageOptions { get; } = new ImageCollectionImageOptions();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class RibbonPageCollection : XtraEditors.Controls.Collection<RibbonPage>
    {
        internal RibbonControl Owner;
        protected override void InsertItem(int index, RibbonPage item) { item.Ribbon = Owner; base.InsertItem(index, item); }
        public void AddRange(RibbonPage[] pages) => base.AddRange(pages);
        public RibbonPage this[string text] => this.FirstOrDefault(p => p.Text == text);
    }

    public class RibbonQuickAccessToolbar
    {
        public RibbonQuickAccessToolbar(RibbonControl ribbon) { ItemLinks = new BarItemLinkCollection(ribbon, null); }
        public bool ShowCustomizeItem { get; set; } = true;
        public BarItemLinkCollection ItemLinks { get; }
    }

    /// <summary>The bar manager of a ribbon: a click on any item raises the ribbon's ItemClick.</summary>
    public class RibbonBarManager : BarManager
    {
        public RibbonBarManager(RibbonControl ribbon) { Ribbon = ribbon; }
        public RibbonControl Ribbon { get; }
        internal override void RaiseItemClick(ItemClickEventArgs e) { base.RaiseItemClick(e); Ribbon.RaiseItemClick(e); }
    }

    /// <summary>Page headers, then the selected page's groups of items, at the top of the form.</summary>
    public class RibbonControl : Control, ISupportInitialize
    {
        readonly ToolStrip headers = new ToolStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, RenderMode = ToolStripRenderMode.System };
        readonly ToolStrip body = new BarStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Top, RenderMode = ToolStripRenderMode.System, ImageScalingSize = new Size(32, 32) };
        RibbonPage selected;
        bool minimized;
        int init;
        object images, largeImages;

        public RibbonControl()
        {
            Dock = DockStyle.Top;
            Manager = new RibbonBarManager(this);
            Pages = new RibbonPageCollection { Owner = this };
            Pages.CollectionChanged += (s, e) => Rebuild();
            PageHeaderItemLinks = new BarItemLinkCollection(this, null);
            PageHeaderItemLinks.CollectionChanged += (s, e) => Rebuild();
            Toolbar = new RibbonQuickAccessToolbar(this);
            ExpandCollapseItem = new BarButtonItem { Caption = "" };
            ExpandCollapseItem.ItemClick += (s, e) => Minimized = !Minimized;
            SearchEditItem = new BarEditItem();
            Controls.Add(body);
            Controls.Add(headers);
        }

        public RibbonBarManager Manager { get; }
        public RibbonPageCollection Pages { get; }
        public BarItems Items => Manager.Items;
        public RepositoryItemCollection RepositoryItems => Manager.RepositoryItems;
        public BarItemLinkCollection PageHeaderItemLinks { get; }
        public RibbonQuickAccessToolbar Toolbar { get; }
        public BarButtonItem ExpandCollapseItem { get; }
        public BarEditItem SearchEditItem { get; }
        public List<RibbonMiniToolbar> MiniToolbars { get; } = new List<RibbonMiniToolbar>();
        public object Images { get => images; set { images = value; Manager.Images = value; Rebuild(); } }
        public object LargeImages { get => largeImages; set { largeImages = value; Manager.LargeImages = value; Rebuild(); } }
        public int MaxItemId { get; set; }
        public RibbonControlStyle RibbonStyle { get; set; }
        public DefaultBoolean ShowApplicationButton { get; set; }
        public DefaultBoolean ShowDisplayOptionsMenuButton { get; set; }
        public DefaultBoolean ShowExpandCollapseButton { get; set; }
        public DefaultBoolean ShowPageHeadersInFormCaption { get; set; }
        public ShowPageHeadersMode ShowPageHeadersMode { get => showHeaders; set { showHeaders = value; Rebuild(); } }
        ShowPageHeadersMode showHeaders;
        public bool ShowToolbarCustomizeItem { get; set; } = true;
        public bool AllowRibbonQATMenu { get; set; } = true;
        public bool AllowCustomization { get; set; }
        public RibbonQuickAccessToolbarLocation ToolbarLocation { get; set; }
        RibbonStatusBar statusBar;
        public RibbonStatusBar StatusBar { get => statusBar; set { statusBar = value; if (value != null && value.Ribbon != this) value.Ribbon = this; } }
        public Control ApplicationButtonDropDownControl { get; set; }
        public LookAndFeel.UserLookAndFeel LookAndFeel { get; } = new LookAndFeel.UserLookAndFeel();
        public event ItemClickEventHandler ItemClick;
        public event EventHandler SelectedPageChanged;
        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);

        public bool Minimized { get => minimized; set { minimized = value; body.Visible = !value; FitHeight(); } }

        public RibbonPage SelectedPage
        {
            get => selected != null && selected.Visible && Pages.Contains(selected) ? selected : Pages.FirstOrDefault(p => p.Visible);
            set { if (selected == value) return; selected = value; Rebuild(); SelectedPageChanged?.Invoke(this, EventArgs.Empty); }
        }

        public void BeginInit() => init++;
        public void EndInit() { if (--init <= 0) { init = 0; Rebuild(); } }

        /// <summary>Shows the page headers and the selected page's groups.</summary>
        internal void Rebuild()
        {
            if (init > 0) return;
            headers.SuspendLayout(); body.SuspendLayout();
            foreach (ToolStripItem i in headers.Items.Cast<ToolStripItem>().ToList()) { headers.Items.Remove(i); i.Dispose(); }
            var page = SelectedPage;
            foreach (var p in Pages.Where(p => p.Visible))
            {
                var b = new ToolStripButton(p.Text) { Checked = p == page, Tag = p };
                b.Click += (s, e) => { SelectedPage = (RibbonPage)((ToolStripItem)s).Tag; if (Minimized) body.Visible = true; };
                headers.Items.Add(b);
            }
            var right = new List<ToolStripItem>();
            foreach (var l in PageHeaderItemLinks) { var v = l.MakeView(false, false); v.Alignment = ToolStripItemAlignment.Right; headers.Items.Add(v); }
            headers.Visible = HeadersShown;

            foreach (ToolStripItem i in body.Items.Cast<ToolStripItem>().ToList()) { body.Items.Remove(i); i.Dispose(); }
            if (page != null)
                foreach (var g in page.Groups.Where(g => g.Visible))
                {
                    if (body.Items.Count > 0) body.Items.Add(new ToolStripSeparator());
                    foreach (var l in g.ItemLinks)
                    {
                        if (l.BeginGroup && body.Items.Count > 0 && !(body.Items[body.Items.Count - 1] is ToolStripSeparator)) body.Items.Add(new ToolStripSeparator());
                        var large = (l.Item.RibbonStyle == RibbonItemStyles.Default || (l.Item.RibbonStyle & RibbonItemStyles.Large) != 0) && l.Item.BigImage(Manager) != null;
                        body.Items.Add(l.MakeView(false, large));
                    }
                }
            body.Visible = !minimized;
            headers.ResumeLayout(); body.ResumeLayout();
            FitHeight();
        }

        bool HeadersShown => showHeaders != ShowPageHeadersMode.Hide && (showHeaders != ShowPageHeadersMode.ShowOnMultiplePages || Pages.Count(p => p.Visible) > 1);
        void FitHeight() => Height = (HeadersShown ? headers.PreferredSize.Height : 0) + (!minimized ? Math.Max(body.PreferredSize.Height, 40) : 0);

        protected override void OnParentChanged(EventArgs e) { base.OnParentChanged(e); if (Parent is RibbonForm f) f.SetRibbon(this); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }
    }

    /// <summary>A status bar of item links at the bottom of a ribbon form.</summary>
    public class RibbonStatusBar : Control, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() => Rebuild();
        readonly ToolStrip strip = new BarStrip { GripStyle = ToolStripGripStyle.Hidden, Dock = DockStyle.Fill, RenderMode = ToolStripRenderMode.System };
        RibbonControl ribbon;
        public RibbonStatusBar()
        {
            Dock = DockStyle.Bottom;
            Height = 27;
            ItemLinks = new BarItemLinkCollection(this, null);
            ItemLinks.CollectionChanged += (s, e) => Rebuild();
            Controls.Add(strip);
        }
        public RibbonControl Ribbon { get => ribbon; set { if (ribbon == value) return; ribbon = value; if (value != null) value.StatusBar = this; Rebuild(); } }
        public BarItemLinkCollection ItemLinks { get; }
        public bool ShowSizeGrip { get; set; } = true;
        internal void Rebuild()
        {
            ItemLinks.Fill(strip.Items, inMenu: false);
            Height = Math.Max(strip.PreferredSize.Height, 24);
        }
    }

    /// <summary>A form with a ribbon at the top.</summary>
    public class RibbonForm : XtraForm
    {
        RibbonControl ribbon;
        public RibbonControl Ribbon { get => ribbon; set { ribbon = value; if (value != null && value.Parent != this) Controls.Add(value); } }
        public RibbonStatusBar StatusBar { get; set; }
        public DefaultBoolean AllowFormGlass { get; set; }
        internal void SetRibbon(RibbonControl r) => ribbon = r;
    }

    public class RibbonMiniToolbar : Component
    {
        public RibbonMiniToolbar() { ItemLinks = new BarItemLinkCollection(this, null); }
        public RibbonMiniToolbar(IContainer container) : this() { container?.Add(this); }
        public BarItemLinkCollection ItemLinks { get; }
        public Control ParentControl { get; set; }
    }

    public class BackstageViewItemBase : Component
    {
        public string Caption { get; set; } = "";
        public string Name { get; set; } = "";
        public bool Visible { get; set; } = true;
        public ImageCollectionImageOptions ImageOptions { get; } = new ImageCollectionImageOptions();
    }

    public class BackstageViewTabItem : BackstageViewItemBase
    {
        public BackstageViewClientControl ContentControl { get; set; }
        public bool Selected { get; set; }
    }

    public class BackstageViewClientControl : Panel { }

    /// <summary>The application menu page of a ribbon: tab items with their content.</summary>
    public class BackstageViewControl : Panel, ISupportInitialize
    {
        public BackstageViewControl() { Visible = false; }
        public List<BackstageViewItemBase> Items { get; } = new List<BackstageViewItemBase>();
        public RibbonControl Ribbon { get; set; }
        public Control OwnerControl { get; set; }
        public BackstageViewTabItem SelectedTab { get; set; }
        public RibbonControlStyle Style { get; set; }
        public bool VisibleInDesignTime { get; set; }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum ItemImageLocation { Default, Left, Top, Right, Bottom }

    public class GalleryAppearances
    {
        public StateAppearances ItemCaptionAppearance { get; } = new StateAppearances();
    }

    public class GalleryControlGallery
    {
        public GalleryAppearances Appearance { get; } = new GalleryAppearances();
        public int RowCount { get; set; }
        public int ColumnCount { get; set; }
        public Size ImageSize { get; set; }
        public Locations ItemImageLocation { get; set; }
        public bool FixedHoverImageSize { get; set; }
        public bool AllowHoverImages { get; set; }
    }
}
