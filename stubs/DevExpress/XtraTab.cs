// Stands in for DevExpress (XtraTab): tab pages on a WinForms TabControl, written from the parts' calls.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Drawing;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;

namespace DevExpress.XtraTab
{
    public class TabPageChangedEventArgs : EventArgs
    {
        public TabPageChangedEventArgs(XtraTabPage prevPage, XtraTabPage page) { PrevPage = prevPage; Page = page; }
        public XtraTabPage PrevPage { get; }
        public XtraTabPage Page { get; }
    }
    public delegate void TabPageChangedEventHandler(object sender, TabPageChangedEventArgs e);


    public class PageAppearance
    {
        public AppearanceObject Header { get; } = new AppearanceObject();
        public AppearanceObject PageClient { get; } = new AppearanceObject();
    }

    public class XtraTabPage : TabPage
    {
        bool pageEnabled = true;
        public XtraTabPage() { UseVisualStyleBackColor = true; }
        public bool PageEnabled { get => pageEnabled; set { pageEnabled = value; Enabled = value; } }
        public PageAppearance Appearance { get; } = new PageAppearance();
        public ImageCollectionImageOptions ImageOptions { get; } = new ImageCollectionImageOptions();
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public string Tooltip { get; set; } = "";
        public new void Show() { if (Parent is TabControl t) t.SelectedTab = this; base.Show(); }
    }

    /// <summary>Pages with headers (hidden when ShowTabHeader is False); selecting a page raises SelectedPageChanged.</summary>
    public class XtraTabControl : TabControl, System.ComponentModel.ISupportInitialize
    {
        DefaultBoolean showTabHeader = DefaultBoolean.Default;
        XtraTabPage previous;
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public PageAppearance AppearancePage { get; } = new PageAppearance();
        public new AppearanceObject Appearance { get; } = new AppearanceObject();
        public string PaintStyleName { get; set; } = "";
        public event TabPageChangedEventHandler SelectedPageChanged;

        public DefaultBoolean ShowTabHeader
        {
            get => showTabHeader;
            set
            {
                showTabHeader = value;
                if (value == DefaultBoolean.False) { base.Appearance = TabAppearance.FlatButtons; ItemSize = new Size(0, 1); SizeMode = TabSizeMode.Fixed; }
                else { base.Appearance = TabAppearance.Normal; SizeMode = TabSizeMode.Normal; ItemSize = new Size(0, 18); }
            }
        }

        public new XtraTabPageCollection TabPages => new XtraTabPageCollection(base.TabPages);
        public XtraTabPage SelectedTabPage { get => SelectedTab as XtraTabPage; set => SelectedTab = value; }

        protected override void OnSelecting(TabControlCancelEventArgs e)
        {
            base.OnSelecting(e);
            var page = e.TabPage as XtraTabPage;
            if (page != null && !page.PageEnabled) { e.Cancel = true; return; }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var page = SelectedTab as XtraTabPage;
            var prev = previous;
            previous = page;
            SelectedPageChanged?.Invoke(this, new TabPageChangedEventArgs(prev, page));
        }

        // Mono sizes the pages only once the control has a handle: until then they take its page area here, so a page
        // first shown is laid out at its own size and not at a page's default one.
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (previous == null) previous = SelectedTab as XtraTabPage; if (!IsHandleCreated) e.Control.Bounds = DisplayRectangle; }
        protected override void OnResize(EventArgs e) { base.OnResize(e); if (!IsHandleCreated) foreach (Control page in Controls) page.Bounds = DisplayRectangle; }
        public void BeginInit() { }
        public void EndInit() { previous = SelectedTab as XtraTabPage; }
    }

    /// <summary>The pages of an XtraTabControl, typed.</summary>
    public class XtraTabPageCollection : IEnumerable<XtraTabPage>
    {
        readonly TabControl.TabPageCollection pages;
        internal XtraTabPageCollection(TabControl.TabPageCollection pages) { this.pages = pages; }
        public int Count => pages.Count;
        public XtraTabPage this[int index] => (XtraTabPage)pages[index];
        public void Add(XtraTabPage page) => pages.Add(page);
        public XtraTabPage Add(string text) { var p = new XtraTabPage { Text = text }; pages.Add(p); return p; }
        public void AddRange(XtraTabPage[] pagesToAdd) => pages.AddRange(pagesToAdd);
        public void Insert(int index, XtraTabPage page) => pages.Insert(index, page);
        public void Remove(XtraTabPage page) => pages.Remove(page);
        public void RemoveAt(int index) => pages.RemoveAt(index);
        public void Clear() => pages.Clear();
        public bool Contains(XtraTabPage page) => pages.Contains(page);
        public int IndexOf(XtraTabPage page) => pages.IndexOf(page);
        public IEnumerator<XtraTabPage> GetEnumerator() => pages.OfType<XtraTabPage>().GetEnumerator();
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() => GetEnumerator();
    }

}
