// Stand-in for the DevExpress bars and ribbon (DevExpress.XtraBars, .Ribbon, .Ribbon.Gallery,
// .Helpers), written from the program's callers. Bar items are shown through standard ToolStrip
// items: a RibbonControl shows its pages as tabs and the selected page's groups as columns of
// buttons (merging the pages of the active MDI child's ribbon), popup menus and the application
// menu are ContextMenuStrips, galleries are drop-downs painting their groups and items, and the
// status bar is a StatusStrip. Clicks raise ItemClick on the ribbon that owns the item.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraBars.Ribbon;
using DevExpress.XtraBars.Ribbon.Gallery;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraBars
{
    public enum BarItemVisibility { Always, Never }
    public enum BarButtonStyle { Default, Check, DropDown }
    public enum BarStaticItemSize { None, Content, Spring }
    internal enum Place { Large, Small, Toolbar, Menu, Status }

    public class BarShortcut
    {
        public BarShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public override string ToString() => new KeysConverter().ConvertToString(Key);
    }

    public class ItemClickEventArgs : EventArgs
    {
        public ItemClickEventArgs(BarItem item, BarItemLink link) { Item = item; Link = link; }
        public BarItem Item { get; }
        public BarItemLink Link { get; }
    }

    public class ListItemClickEventArgs : EventArgs
    {
        public ListItemClickEventArgs(int index) { Index = index; }
        public int Index { get; }
    }

    public class BarItemLink
    {
        internal BarItemLink(BarItem item, bool beginGroup, bool inMenu) { Item = item; BeginGroup = beginGroup; IsLinkInMenu = inMenu; }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
        public bool IsLinkInMenu { get; }
    }

    public class LinkPersistInfo
    {
        public LinkPersistInfo(BarItem item) : this(item, false) { }
        public LinkPersistInfo(BarItem item, bool beginGroup) { Item = item; BeginGroup = beginGroup; }
        public BarItem Item { get; }
        public bool BeginGroup { get; }
    }

    public class BarItemLinkCollection : IEnumerable<BarItemLink>
    {
        readonly List<BarItemLink> links = new List<BarItemLink>();
        readonly bool inMenu;
        internal Action Changed;
        internal BarItemLinkCollection(bool inMenu) { this.inMenu = inMenu; }
        public BarItemLink Add(BarItem item) => Add(item, false);
        public BarItemLink Add(BarItem item, bool beginGroup)
        {
            var l = new BarItemLink(item, beginGroup, inMenu);
            links.Add(l); Changed?.Invoke();
            return l;
        }
        public IEnumerator<BarItemLink> GetEnumerator() => links.GetEnumerator();
        IEnumerator IEnumerable.GetEnumerator() => links.GetEnumerator();
    }

    /// <summary>Builds ToolStrip items for item links; old items are disposed first.</summary>
    static class Menus
    {
        internal static void Clear(ToolStripItemCollection items)
        {
            foreach (var old in items.Cast<ToolStripItem>().ToList()) old.Dispose();
            items.Clear();
        }

        internal static void Fill(ToolStripItemCollection items, IEnumerable<BarItemLink> links, Place place = Place.Menu)
        {
            Clear(items);
            foreach (var l in links)
            {
                if (l.BeginGroup && items.Count > 0) items.Add(new ToolStripSeparator());
                items.Add(l.Item.CreateView(l, place));
            }
        }

        internal static ToolStripDropDownItem DropDownItem(Place place, ToolStripDropDown dropDown) =>
            Own(place == Place.Menu ? new ToolStripMenuItem() : (ToolStripDropDownItem)new ToolStripDropDownButton(), dropDown);

        /// <summary>Gives the item its drop-down, disposed with it (Mono cannot finalize undisposed tool strips).</summary>
        internal static T Own<T>(T item, ToolStripDropDown dropDown) where T : ToolStripDropDownItem
        {
            item.DropDown = dropDown;
            item.Disposed += (s, e) => dropDown.Dispose();
            return item;
        }

        /// <summary>A host for a control; Mono's finalizer of an undisposed host crashes, so it is never finalized.</summary>
        internal static ToolStripControlHost Host(Control c)
        {
            var h = new ToolStripControlHost(c);
            GC.SuppressFinalize(h);
            return h;
        }

        /// <summary>Closes a drop-down and the menus it was opened from.</summary>
        internal static void CloseAll(ToolStripDropDown dd)
        {
            while (dd != null)
            {
                var parent = dd.OwnerItem?.Owner as ToolStripDropDown;
                dd.Close(ToolStripDropDownCloseReason.ItemClicked);
                dd = parent;
            }
        }

        /// <summary>A drop-down menu cleared and filled now and each time it opens.</summary>
        internal static ToolStripDropDownMenu Menu(Action<ToolStripItemCollection> fill)
        {
            var m = new ContextMenuStrip();
            void Refill() { Clear(m.Items); fill(m.Items); }
            Refill();
            m.Opening += (s, e) => Refill();
            return m;
        }

        /// <summary>A drop-down menu filled from links now and each time it opens.</summary>
        internal static ToolStripDropDownMenu Menu(Func<IEnumerable<BarItemLink>> links) => Menu(items => Fill(items, links()));

        internal static Bitmap Swatch(Color c)
        {
            var b = new Bitmap(16, 16);
            using (var g = Graphics.FromImage(b)) { using (var br = new SolidBrush(c)) g.FillRectangle(br, 1, 1, 14, 14); g.DrawRectangle(Pens.Gray, 1, 1, 13, 13); }
            return b;
        }
    }

    sealed class ViewTag
    {
        public ViewTag(BarItemLink link, Place place) { Link = link; Place = place; }
        public BarItemLink Link { get; }
        public Place Place { get; }
    }

    /// <summary>Base of bar items. Each place that shows the item gets its own ToolStripItem (a view).</summary>
    public class BarItem : Component
    {
        string caption = ""; Image glyph, largeGlyph; bool enabled = true; BarItemVisibility visibility;
        internal readonly List<ToolStripItem> Views = new List<ToolStripItem>();
        internal RibbonControl Ribbon;

        public string Caption { get => caption; set { caption = value ?? ""; Update(); } }
        public Image Glyph { get => glyph; set { glyph = value; Update(); } }
        public Image LargeGlyph { get => largeGlyph; set { largeGlyph = value; Update(); } }
        public bool Enabled { get => enabled; set { enabled = value; Update(); } }
        public BarItemVisibility Visibility { get => visibility; set { visibility = value; Update(); } }
        public int Id { get; set; }
        public string Name { get; set; }
        public object Tag { get; set; }
        public Guid CategoryGuid { get; set; }
        public RibbonItemStyles RibbonStyle { get; set; }
        public BarShortcut ItemShortcut { get; set; }
        public string ShortcutKeyDisplayString { get; set; }
        public DefaultBoolean ShowItemShortcut { get; set; }

        internal bool IsLarge(bool tablet) =>
            tablet || (RibbonStyle & RibbonItemStyles.Large) != 0 || RibbonStyle == RibbonItemStyles.Default && largeGlyph != null;

        internal ToolStripItem CreateView(BarItemLink link, Place place)
        {
            var v = MakeView(link, place);
            v.Tag = new ViewTag(link, place);
            Views.Add(v);
            v.Disposed += (s, e) => Views.Remove(v);
            Refresh(v, place);
            return v;
        }

        internal virtual ToolStripItem MakeView(BarItemLink link, Place place)
        {
            var v = place == Place.Menu ? new ToolStripMenuItem() : (ToolStripItem)new ToolStripButton();
            v.Click += (s, e) => OnClick(link);
            return v;
        }

        internal void Update() { foreach (var v in Views.ToArray()) Refresh(v, ((ViewTag)v.Tag).Place); }

        internal virtual void Refresh(ToolStripItem v, Place place)
        {
            bool large = place == Place.Large;
            v.Text = large ? Wrap(caption) : caption;
            v.Image = large ? largeGlyph ?? glyph : glyph ?? largeGlyph;
            v.DisplayStyle = v.Image == null ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.ImageAndText;
            v.TextImageRelation = large ? TextImageRelation.ImageAboveText : TextImageRelation.ImageBeforeText;
            // ShowItemShortcut is not read in this stub: a menu item shows the shortcut whenever
            // ItemShortcut is set, whereas DevExpress can hide it by that property.
            if (v is ToolStripMenuItem m && ItemShortcut != null) m.ShortcutKeyDisplayString = ShortcutText;
            RefreshState(v);
        }

        internal void RefreshState(ToolStripItem v)
        {
            v.Enabled = enabled;
            v.Available = visibility != BarItemVisibility.Never;
            string keys = ShortcutText;
            v.ToolTipText = keys == null ? caption : caption + " (" + keys + ")";
        }

        string ShortcutText => ShortcutKeyDisplayString ?? ItemShortcut?.ToString();

        /// <summary>Splits a long caption of a large button over two lines.</summary>
        static string Wrap(string s)
        {
            if (s.Length < 12) return s;
            int mid = s.Length / 2, best = -1;
            for (int i = 0; i < s.Length; i++) if (s[i] == ' ' && (best < 0 || Math.Abs(i - mid) < Math.Abs(best - mid))) best = i;
            return best < 0 ? s : s.Substring(0, best) + "\n" + s.Substring(best + 1);
        }

        internal virtual void OnClick(BarItemLink link) => Ribbon?.RaiseItemClick(new ItemClickEventArgs(this, link ?? new BarItemLink(this, false, false)));
    }

    public class BarButtonItem : BarItem
    {
        bool down;
        public BarButtonStyle ButtonStyle { get; set; }
        public PopupControl DropDownControl { get; set; }
        public bool ActAsDropDown { get; set; }
        public event EventHandler<ItemClickEventArgs> DownChanged;

        public bool Down
        {
            get => down;
            set
            {
                if (down == value) return;
                down = value; Update();
                DownChanged?.Invoke(this, new ItemClickEventArgs(this, new BarItemLink(this, false, false)));
            }
        }

        internal override ToolStripItem MakeView(BarItemLink link, Place place)
        {
            if (ButtonStyle != BarButtonStyle.DropDown || DropDownControl == null) return base.MakeView(link, place);
            if (place != Place.Menu && !ActAsDropDown)
            {
                var split = Menus.Own(new ToolStripSplitButton(), DropDownControl.CreateDropDown());
                split.ButtonClick += (s, e) => OnClick(link);
                return split;
            }
            var d = Menus.DropDownItem(place, DropDownControl.CreateDropDown());
            if (!ActAsDropDown) d.Click += (s, e) => OnClick(link);
            return d;
        }

        internal override void OnClick(BarItemLink link)
        {
            if (ButtonStyle == BarButtonStyle.Check) Down = !Down;
            base.OnClick(link);
        }

        internal override void Refresh(ToolStripItem v, Place place)
        {
            base.Refresh(v, place);
            if (ButtonStyle != BarButtonStyle.Check) return;
            if (v is ToolStripButton b) b.Checked = down;
            else if (v is ToolStripMenuItem m) m.Checked = down;
        }
    }

    /// <summary>A text (and image) in a bar; ImageIndex picks from the ribbon's Images.</summary>
    public class BarStaticItem : BarItem
    {
        int imageIndex = -1;
        public BarStaticItemSize AutoSize { get; set; } = BarStaticItemSize.Content;
        public StringAlignment TextAlignment { get; set; }
        public int Width { get; set; }
        public int ImageIndex { get => imageIndex; set { imageIndex = value; Update(); } }

        internal override ToolStripItem MakeView(BarItemLink link, Place place) =>
            place == Place.Status ? new ToolStripStatusLabel() : (ToolStripItem)new ToolStripLabel();

        internal override void Refresh(ToolStripItem v, Place place)
        {
            base.Refresh(v, place);
            // Only an ImageList in Images is read in this stub; any other image source gives no
            // image, whereas DevExpress also takes its own image collections there.
            var images = Ribbon?.Images as ImageList;
            v.Image = Glyph ?? (images != null && imageIndex >= 0 && imageIndex < images.Images.Count ? images.Images[imageIndex] : null);
            v.DisplayStyle = v.Image == null ? ToolStripItemDisplayStyle.Text : ToolStripItemDisplayStyle.ImageAndText;
            v.ImageAlign = ContentAlignment.MiddleLeft;
            v.TextAlign = TextAlignment == StringAlignment.Near ? ContentAlignment.MiddleLeft : TextAlignment == StringAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleCenter;
            if (!(v is ToolStripStatusLabel s)) return;
            s.Spring = AutoSize == BarStaticItemSize.Spring;
            s.AutoSize = true; // Width is kept as the least width; longer text widens the label
            if (!s.Spring && Width > s.GetPreferredSize(Size.Empty).Width) { s.AutoSize = false; s.Width = Width; }
        }
    }

    /// <summary>
    /// An editor in a bar, shown by its repository item's kind: a text box with the caption, a colour
    /// picker button or a marquee progress bar.
    /// </summary>
    public class BarEditItem : BarItem
    {
        RepositoryItem edit; object editValue; bool typing;
        public int Width { get; set; }
        public event EventHandler EditValueChanged;
        public RepositoryItem Edit { get => edit; set { edit = value; if (value != null) value.Changed += Update; Update(); } }

        public object EditValue
        {
            get => editValue;
            set { editValue = value; Update(); EditValueChanged?.Invoke(this, EventArgs.Empty); }
        }

        sealed class EditorHost : FlowLayoutPanel
        {
            public readonly Label Label = new Label { AutoSize = true, Margin = new Padding(2, 5, 2, 0) };
            public readonly TextBox Box = new TextBox { Margin = new Padding(0, 1, 0, 0) };
            public EditorHost(int width)
            {
                WrapContents = false; AutoSize = true; BackColor = Color.Transparent;
                Box.Width = width;
                Controls.Add(Label); Controls.Add(Box);
            }
        }

        internal override ToolStripItem MakeView(BarItemLink link, Place place)
        {
            if (edit is RepositoryItemMarqueeProgressBar) return new ToolStripProgressBar { AutoSize = false, Width = Width > 0 ? Width : 100 };
            if (edit is RepositoryItemColorEdit)
            {
                var v = base.MakeView(link, place);
                v.Click += (s, e) => PickColor();
                return v;
            }
            var host = new EditorHost(Width > 0 ? Width : 100);
            host.Box.TextChanged += (s, e) =>
            {
                if (Equals(Convert.ToString(editValue), host.Box.Text)) return;
                typing = true;
                try { EditValue = host.Box.Text; } finally { typing = false; }
            };
            return Menus.Host(host);
        }

        void PickColor()
        {
            using (var d = new ColorDialog { Color = editValue is Color c ? c : Color.Black })
                if (d.ShowDialog() == DialogResult.OK) EditValue = d.Color;
        }

        internal override void Refresh(ToolStripItem v, Place place)
        {
            if (v is ToolStripProgressBar p)
            {
                bool stopped = (edit as RepositoryItemMarqueeProgressBar)?.Stopped ?? true;
                p.Style = stopped ? ProgressBarStyle.Blocks : ProgressBarStyle.Marquee;
                if (stopped) p.Value = 0;
                RefreshState(v);
            }
            else if (v is ToolStripControlHost h && h.Control is EditorHost e)
            {
                e.Label.Text = Caption;
                if (!typing) e.Box.Text = Convert.ToString(editValue);
                RefreshState(v);
            }
            else
            {
                base.Refresh(v, place);
                if (editValue is Color c) { v.Image = Menus.Swatch(c); v.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText; }
            }
        }
    }

    /// <summary>A drop-down list of strings; picking one raises ListItemClick with its index.</summary>
    public class BarListItem : BarItem
    {
        public XtraEditors.Controls.ItemList<string> Strings { get; } = new XtraEditors.Controls.ItemList<string>();
        public int ItemIndex { get; set; } = -1;
        public bool ShowChecks { get; set; }
        public event EventHandler<ListItemClickEventArgs> ListItemClick;

        internal override ToolStripItem MakeView(BarItemLink link, Place place)
        {
            return Menus.DropDownItem(place, Menus.Menu(items =>
            {
                for (int i = 0; i < Strings.Count; i++)
                {
                    int k = i;
                    var mi = new ToolStripMenuItem(Strings[i]) { Checked = ShowChecks && i == ItemIndex };
                    mi.Click += (s, e) => { ItemIndex = k; ListItemClick?.Invoke(this, new ListItemClickEventArgs(k)); };
                    items.Add(mi);
                }
            }));
        }
    }

    /// <summary>A sub-menu of links.</summary>
    public class BarSubItem : BarItem
    {
        public XtraEditors.Controls.ItemList<LinkPersistInfo> LinksPersistInfo { get; } = new XtraEditors.Controls.ItemList<LinkPersistInfo>();

        internal override ToolStripItem MakeView(BarItemLink link, Place place) =>
            Menus.DropDownItem(place, Menus.Menu(() => LinksPersistInfo.Select(p => new BarItemLink(p.Item, p.BeginGroup, true)).ToList()));
    }

    /// <summary>A menu of the form's dock panels (shown or hidden) and its MDI child windows.</summary>
    public class BarDockingMenuItem : BarItem
    {
        internal override ToolStripItem MakeView(BarItemLink link, Place place)
        {
            return Menus.DropDownItem(place, Menus.Menu(items =>
            {
                var form = Ribbon?.FindForm();
                if (form == null) return;
                foreach (var panel in Docking.DockManager.PanelsOf(form))
                {
                    var p = panel;
                    var mi = new ToolStripMenuItem(p.Text) { Checked = p.Visibility == Docking.DockVisibility.Visible };
                    mi.Click += (s, e) => { if (p.Visibility == Docking.DockVisibility.Visible) p.Hide(); else p.Show(); };
                    items.Add(mi);
                }
                if (items.Count > 0 && form.MdiChildren.Length > 0) items.Add(new ToolStripSeparator());
                foreach (var child in form.MdiChildren)
                {
                    var c = child;
                    var mi = new ToolStripMenuItem(c.Text) { Checked = c == form.ActiveMdiChild };
                    mi.Click += (s, e) => c.Activate();
                    items.Add(mi);
                }
                if (items.Count == 0) items.Add(new ToolStripMenuItem("(none)") { Enabled = false });
            }));
        }
    }

    /// <summary>A gallery in a bar, opened as a drop-down; item clicks raise GalleryItemClick.</summary>
    public class RibbonGalleryBarItem : BarItem
    {
        internal Action<GalleryItem> Picked;
        public RibbonGalleryBarItem()
        {
            Gallery.ItemClicked = it => { Picked?.Invoke(it); GalleryItemClick?.Invoke(Gallery, new GalleryItemClickEventArgs(it, Gallery)); };
        }
        internal BaseGallery Gallery { get; } = new BaseGallery();
        public event EventHandler<GalleryItemClickEventArgs> GalleryItemClick;
        internal override ToolStripItem MakeView(BarItemLink link, Place place) => Menus.DropDownItem(place, Gallery.CreateDropDown());
    }

    /// <summary>Base of drop-down controls (popup menus and galleries).</summary>
    public abstract class PopupControl : Component, ISupportInitialize
    {
        public string Name { get; set; }
        public RibbonControl Ribbon { get; set; }
        internal abstract ToolStripDropDown CreateDropDown();
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public class PopupMenu : PopupControl
    {
        ToolStripDropDown menu;
        public PopupMenu(IContainer container) { container.Add(this); }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(true);
        internal override ToolStripDropDown CreateDropDown() => Menus.Menu(() => ItemLinks);

        public void ShowPopup(Point screenPoint)
        {
            if (menu == null || menu.IsDisposed) menu = CreateDropDown();
            menu.Show(screenPoint);
        }

        protected override void Dispose(bool disposing) { if (disposing) menu?.Dispose(); base.Dispose(disposing); }
    }
}

namespace DevExpress.XtraBars.Helpers
{
    /// <summary>Fills a gallery with the registered skins; picking one sets the default skin.</summary>
    public static class SkinHelper
    {
        public static void InitSkinGallery(RibbonGalleryBarItem galleryItem, bool useDefaultCustomization, bool addGroups)
        {
            var g = galleryItem.Gallery;
            g.Groups.Clear();
            g.ImageSize = new Size(16, 16);
            foreach (var bonus in new[] { false, true })
            {
                var group = addGroups || g.Groups.Count == 0 ? new GalleryItemGroup { Caption = bonus ? "Bonus Skins" : "Standard Skins" } : g.Groups[0];
                foreach (var s in Skins.SkinManager.Skins.Where(s => s.Bonus == bonus))
                    group.Items.Add(new GalleryItem { Caption = s.Name, Tag = s.Name, Image = Menus.Swatch(s.Tint), Checked = s.Name == LookAndFeel.UserLookAndFeel.Default.SkinName });
                if (group.Items.Count > 0 && !g.Groups.Contains(group)) g.Groups.Add(group);
            }
            g.ItemCheckMode = ItemCheckMode.SingleRadio;
            g.ShowItemText = true;
            galleryItem.Picked = it => LookAndFeel.UserLookAndFeel.Default.SkinName = it.Tag as string;
        }
    }
}

namespace DevExpress.XtraBars.Ribbon
{
    [Flags] public enum RibbonItemStyles { Default = 0, Large = 1, SmallWithText = 2, SmallWithoutText = 4, All = 7 }
    public enum RibbonControlStyle { Default, Office2007, Office2010, Office2013, TabletOffice }
    public enum RibbonMdiMergeStyle { Default, Always, OnlyWhenMaximized, Never }

    public class GalleryItem
    {
        public string Caption { get; set; }
        public Image Image { get; set; }
        public int ImageIndex { get; set; } = -1;
        public object Tag { get; set; }
        public bool Checked { get; set; }
    }

    public class GalleryItemGroup
    {
        public string Caption { get; set; }
        public object Tag { get; set; }
        public XtraEditors.Controls.ItemList<GalleryItem> Items { get; } = new XtraEditors.Controls.ItemList<GalleryItem>();
    }

    public class GalleryItemClickEventArgs : EventArgs
    {
        public GalleryItemClickEventArgs(GalleryItem item, BaseGallery gallery) { Item = item; Gallery = gallery; }
        public GalleryItem Item { get; }
        public BaseGallery Gallery { get; }
    }

    /// <summary>A drop-down gallery; GalleryItemClick is raised with the gallery as sender.</summary>
    public class GalleryDropDown : PopupControl
    {
        public GalleryDropDown() { Gallery = new InDropDownGallery(this); Gallery.ItemClicked = it => GalleryItemClick?.Invoke(Gallery, new GalleryItemClickEventArgs(it, Gallery)); }
        public GalleryDropDown(IContainer container) : this() { container.Add(this); }
        public InDropDownGallery Gallery { get; }
        public event EventHandler<GalleryItemClickEventArgs> GalleryItemClick;
        internal override ToolStripDropDown CreateDropDown() => Gallery.CreateDropDown();
    }

    public class ApplicationMenu : PopupMenu
    {
        public ApplicationMenu(IContainer container) : base(container) { }
    }

    public class RibbonPage
    {
        string text = "";
        public RibbonPage() { Groups.Added = g => g.Page = this; Groups.Changed = () => Ribbon?.QueueRebuild(); }
        internal RibbonControl Ribbon;
        public XtraEditors.Controls.ItemList<RibbonPageGroup> Groups { get; } = new XtraEditors.Controls.ItemList<RibbonPageGroup>();
        public string Text { get => text; set { text = value ?? ""; Ribbon?.QueueRebuild(); } }
        public string Name { get; set; }
        public Image Image { get; set; }
        public int MergeOrder { get; set; }
    }

    public class RibbonPageGroup
    {
        bool visible = true; string text = "";
        public RibbonPageGroup() { ItemLinks.Changed = () => Page?.Ribbon?.QueueRebuild(); }
        internal RibbonPage Page;
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(false);
        public string Name { get; set; }
        public string Text { get => text; set { text = value ?? ""; Page?.Ribbon?.QueueRebuild(); } }
        public bool Visible { get => visible; set { visible = value; Page?.Ribbon?.QueueRebuild(); } }
    }

    public class RibbonQuickAccessToolbar
    {
        internal RibbonQuickAccessToolbar(Action changed) { ItemLinks.Changed = changed; }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(false);
    }

    /// <summary>Paints tool strips flat in their BackColor.</summary>
    sealed class FlatRenderer : ToolStripProfessionalRenderer
    {
        public static readonly FlatRenderer Instance = new FlatRenderer();
        FlatRenderer() { RoundedEdges = false; }
        protected override void OnRenderToolStripBackground(ToolStripRenderEventArgs e)
        {
            using (var b = new SolidBrush(e.ToolStrip.BackColor)) e.Graphics.FillRectangle(b, e.AffectedBounds);
        }
        protected override void OnRenderToolStripBorder(ToolStripRenderEventArgs e) { }
    }

    /// <summary>
    /// The ribbon: a header strip (application menu button, quick access toolbar, page tabs) over the
    /// selected page's groups. Pages of the active MDI child's ribbon are merged in (MergedPages).
    /// </summary>
    public class RibbonControl : Control, ISupportInitialize
    {
        readonly ToolStrip header = new ToolStrip { Dock = DockStyle.Top, GripStyle = ToolStripGripStyle.Hidden, Renderer = FlatRenderer.Instance, Padding = new Padding(2) };
        readonly Panel body = new BodyPanel { Dock = DockStyle.Fill };
        RibbonPage selected; RibbonControlStyle ribbonStyle; bool queued; Form keyForm; RibbonControl merged; int builtWidth; ToolStripItem appButton;
        internal RibbonControl MergedInto;

        public RibbonControl()
        {
            Controls.Add(body); Controls.Add(header);
            Dock = DockStyle.Top;
            Items.Added = i => { i.Ribbon = this; i.Update(); };
            Pages.Added = p => p.Ribbon = this;
            Pages.Changed = QueueRebuild;
            MergedPages.Changed = QueueRebuild;
            Toolbar = new RibbonQuickAccessToolbar(QueueRebuild);
            BackColor = Skins.SkinManager.CurrentTint;
            LookAndFeel.UserLookAndFeel.Default.StyleChanged += OnSkin;
            Height = 27 + BodyHeight;
        }

        int BodyHeight => ribbonStyle == RibbonControlStyle.TabletOffice ? 120 : 106;

        public PopupControl ApplicationButtonDropDownControl { get; set; }
        public string ApplicationCaption { get; set; }
        public DefaultBoolean ShowApplicationButton { get; set; }
        public BarButtonItem ExpandCollapseItem { get; } = new BarButtonItem();
        public object Images { get; set; }
        public XtraEditors.Controls.ItemList<BarItem> Items { get; } = new XtraEditors.Controls.ItemList<BarItem>();
        public XtraEditors.Controls.ItemList<RibbonPage> Pages { get; } = new XtraEditors.Controls.ItemList<RibbonPage>();
        public XtraEditors.Controls.ItemList<RibbonPage> MergedPages { get; } = new XtraEditors.Controls.ItemList<RibbonPage>();
        public XtraEditors.Controls.ItemList<RepositoryItem> RepositoryItems { get; } = new XtraEditors.Controls.ItemList<RepositoryItem>();
        public RibbonQuickAccessToolbar Toolbar { get; }
        public int MaxItemId { get; set; }
        public RibbonMdiMergeStyle MdiMergeStyle { get; set; }
        public RibbonStatusBar StatusBar { get; set; }
        public RibbonControlStyle RibbonStyle { get => ribbonStyle; set { ribbonStyle = value; QueueRebuild(); } }
        public event EventHandler<ItemClickEventArgs> ItemClick;

        IEnumerable<RibbonPage> AllPages => Pages.Concat(MergedPages);

        /// <summary>The page whose groups are shown; a page of a ribbon merged later is kept until then.</summary>
        public RibbonPage SelectedPage
        {
            get => selected != null && AllPages.Contains(selected) ? selected : AllPages.FirstOrDefault();
            set { selected = value; QueueRebuild(); }
        }

        internal void RaiseItemClick(ItemClickEventArgs e) => ItemClick?.Invoke(this, e);

        internal void Merge(RibbonControl child)
        {
            if (merged == child) return;
            int index = MergedPages.IndexOf(selected);
            if (merged != null) { merged.MergedInto = null; if (!merged.IsDisposed) merged.Visible = true; }
            merged = child;
            MergedPages.Clear();
            if (child != null)
            {
                child.MergedInto = this; child.Visible = false;
                // MergeOrder is not read in this stub: the child's pages follow the parent's own
                // in list order, whereas DevExpress places merged pages by their MergeOrder.
                foreach (var p in child.Pages) MergedPages.Add(p);
                if (index >= 0 && index < MergedPages.Count) selected = MergedPages[index];
            }
        }

        internal void QueueRebuild()
        {
            MergedInto?.QueueRebuild();
            if (!IsHandleCreated || queued) return;
            queued = true;
            BeginInvoke((Action)Rebuild);
        }

        void Rebuild()
        {
            queued = false;
            if (IsDisposed) return;
            foreach (var old in header.Items.Cast<ToolStripItem>().Where(i => i != appButton).ToList()) { header.Items.Remove(old); old.Dispose(); }
            header.BackColor = body.BackColor = BackColor;
            var app = ApplicationButtonDropDownControl;
            if (appButton == null && app != null && ShowApplicationButton != DefaultBoolean.False)
                header.Items.Add(appButton = Menus.Own(new ToolStripDropDownButton("File") { ShowDropDownArrow = false, ForeColor = Color.White, BackColor = Color.FromArgb(43, 87, 154) }, app.CreateDropDown()));
            foreach (var l in Toolbar.ItemLinks.Concat(merged?.Toolbar.ItemLinks ?? Enumerable.Empty<BarItemLink>()))
            {
                if (l.BeginGroup) header.Items.Add(new ToolStripSeparator());
                header.Items.Add(l.Item.CreateView(l, Place.Toolbar));
            }
            header.Items.Add(new ToolStripSeparator());
            var sel = SelectedPage;
            foreach (var p in AllPages)
            {
                var page = p;
                // Tabs show only the page text in this stub; RibbonPage.Image is stored but not
                // drawn, whereas DevExpress can show a page image on its tab.
                var tab = new ToolStripButton(p.Text) { Checked = p == sel, Font = new Font(Font, p == sel ? FontStyle.Bold : FontStyle.Regular) };
                tab.Click += (s, e) => SelectedPage = page;
                header.Items.Add(tab);
            }
            bool tablet = ribbonStyle == RibbonControlStyle.TabletOffice;
            FillBody(sel, tablet, false);
            if (!tablet && body.Controls.Cast<Control>().Sum(c => c.Width + 2) > body.ClientSize.Width) FillBody(sel, false, true);
            Height = header.PreferredSize.Height + BodyHeight;
            builtWidth = Width;
        }

        /// <summary>Shows the page's groups; compact shows every button small when the large ones do not fit.</summary>
        void FillBody(RibbonPage page, bool tablet, bool compact)
        {
            foreach (Control c in body.Controls.Cast<Control>().ToList()) c.Dispose();
            if (page != null)
                foreach (var g in page.Groups.Where(g => g.Visible)) body.Controls.Add(new GroupPanel(g, tablet, compact, BackColor));
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (Math.Abs(Width - builtWidth) > 40) QueueRebuild();
        }

        void OnSkin(object sender, EventArgs e) { Tint(this, Skins.SkinManager.CurrentTint); Invalidate(true); }

        static void Tint(Control c, Color tint)
        {
            if (c is ToolStrip ts) ts.BackColor = tint; else c.BackColor = tint; // Mono's ToolStrip hides BackColor
            foreach (Control child in c.Controls) if (child is ToolStrip || child is Panel) Tint(child, tint);
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); Rebuild(); }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            var f = FindForm();
            if (f == null || f == keyForm) return;
            if (keyForm != null) keyForm.KeyDown -= OnFormKeyDown;
            keyForm = f; f.KeyPreview = true; f.KeyDown += OnFormKeyDown;
        }

        /// <summary>Item shortcuts; keys without modifiers are left to text boxes that have the focus.</summary>
        void OnFormKeyDown(object sender, KeyEventArgs e)
        {
            var item = Items.Concat(merged?.Items ?? Enumerable.Empty<BarItem>()).FirstOrDefault(i => i.ItemShortcut != null && i.ItemShortcut.Key == e.KeyData && i.Enabled && i.Visibility != BarItemVisibility.Never);
            if (item == null) return;
            Control focus = keyForm;
            while (focus is ContainerControl cc && cc.ActiveControl != null) focus = cc.ActiveControl;
            if (focus is TextBoxBase && (e.Modifiers == Keys.None || e.Modifiers == Keys.Shift)) return;
            e.Handled = e.SuppressKeyPress = true;
            item.OnClick(null);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                LookAndFeel.UserLookAndFeel.Default.StyleChanged -= OnSkin;
                if (keyForm != null) keyForm.KeyDown -= OnFormKeyDown;
            }
            base.Dispose(disposing);
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }

        sealed class BodyPanel : Panel
        {
            protected override void OnLayout(LayoutEventArgs e)
            {
                base.OnLayout(e);
                int x = 2;
                foreach (Control c in Controls) { c.Bounds = new Rectangle(x, 1, c.Width, Height - 3); x += c.Width + 2; }
            }
        }

        /// <summary>A ribbon group: columns of buttons (a large one alone, up to three small ones) over its caption.</summary>
        sealed class GroupPanel : Panel
        {
            public GroupPanel(RibbonPageGroup group, bool tablet, bool compact, Color back)
            {
                Text = group.Text; BackColor = back;
                var small = new List<BarItemLink>();
                void Flush() { if (small.Count > 0) AddColumn(small.ToArray(), Place.Small, back); small.Clear(); }
                foreach (var l in group.ItemLinks)
                {
                    bool large = !compact && !(l.Item is BarEditItem) && l.Item.IsLarge(tablet);
                    if (large || l.BeginGroup) Flush();
                    if (large) AddColumn(new[] { l }, Place.Large, back);
                    else { small.Add(l); if (small.Count == 3) Flush(); }
                }
                Flush();
                PerformLayout();
            }

            void AddColumn(BarItemLink[] links, Place place, Color back)
            {
                var s = new ToolStrip
                {
                    GripStyle = ToolStripGripStyle.Hidden, CanOverflow = false, Dock = DockStyle.None, AutoSize = true,
                    Renderer = FlatRenderer.Instance, BackColor = back, Padding = new Padding(0),
                    ImageScalingSize = place == Place.Large ? new Size(32, 32) : new Size(16, 16)
                };
                s.LayoutStyle = ToolStripLayoutStyle.VerticalStackWithOverflow; // after Dock, which resets it on Mono
                foreach (var l in links) s.Items.Add(l.Item.CreateView(l, place));
                Controls.Add(s);
            }

            protected override void OnLayout(LayoutEventArgs e)
            {
                base.OnLayout(e);
                int x = 3;
                foreach (Control c in Controls)
                {
                    c.Visible = ((ToolStrip)c).Items.Cast<ToolStripItem>().Any(i => i.Available);
                    if (c.Visible) { c.Location = new Point(x, 2); x += c.Width + 2; }
                }
                Width = Math.Max(x + 4, TextRenderer.MeasureText(Text, Font).Width + 14);
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                TextRenderer.DrawText(e.Graphics, Text, Font, new Rectangle(0, Height - 17, Width - 2, 16), SystemColors.GrayText, TextFormatFlags.HorizontalCenter);
                e.Graphics.DrawLine(SystemPens.ControlDark, Width - 1, 4, Width - 1, Height - 4);
            }
        }
    }

    /// <summary>The ribbon's status bar: a StatusStrip showing its item links.</summary>
    public class RibbonStatusBar : StatusStrip
    {
        public RibbonStatusBar() { ItemLinks.Changed = () => Menus.Fill(Items, ItemLinks, Place.Status); }
        public BarItemLinkCollection ItemLinks { get; } = new BarItemLinkCollection(false);
        public RibbonControl Ribbon { get; set; }
    }

    /// <summary>A form with a ribbon on top and a status bar at the bottom; an MDI parent merges the active child's ribbon.</summary>
    public class RibbonForm : Form
    {
        public RibbonForm() { Skins.SkinManager.Paint(this); }
        public RibbonControl Ribbon { get; set; }
        public RibbonStatusBar StatusBar { get; set; }

        protected override void OnLoad(EventArgs e) { Docking.DockManager.FixZOrder(this); base.OnLoad(e); }
        protected override void OnMdiChildActivate(EventArgs e) { base.OnMdiChildActivate(e); Remerge(); }

        internal void Remerge()
        {
            // Only Never stops merging in this stub; OnlyWhenMaximized merges just as Always does,
            // whereas DevExpress then merges only while the child is maximized.
            if (Ribbon == null || Ribbon.MdiMergeStyle == RibbonMdiMergeStyle.Never) return;
            var child = ActiveMdiChild;
            Ribbon.Merge(child == null || child.IsDisposed || child.Disposing ? null : child.Controls.OfType<RibbonControl>().FirstOrDefault());
        }
    }
}

namespace DevExpress.XtraBars.Ribbon.Gallery
{
    public enum GallerySizeMode { Default, Vertical, VertBar, None }
    public enum GalleryScrollMode { Default, ScrollButtons, Smooth }
    public enum CheckDrawMode { Default, ImageAndText, OnlyImage }
    public enum ItemCheckMode { None, SingleCheck, SingleRadio, Multiple }

    /// <summary>Groups of items with images and captions, shown in a drop-down.</summary>
    public class BaseGallery
    {
        internal Action<GalleryItem> ItemClicked;
        public XtraEditors.Controls.ItemList<GalleryItemGroup> Groups { get; } = new XtraEditors.Controls.ItemList<GalleryItemGroup>();
        public Size ImageSize { get; set; } = new Size(32, 32);
        internal Size ItemImageSize => ImageSize.IsEmpty ? new Size(32, 32) : ImageSize;
        public bool ShowItemText { get; set; }
        public bool ShowGroupCaption { get; set; } = true;
        /// <summary>
        /// CheckDrawMode, SizeMode and ScrollMode are only stored in this stub: GalleryView always
        /// highlights checked items the same way and scrolls with a plain scroll bar, whereas
        /// DevExpress changes check drawing, sizing and scrolling by these values.
        /// </summary>
        public CheckDrawMode CheckDrawMode { get; set; }
        public ItemCheckMode ItemCheckMode { get; set; }
        public GallerySizeMode SizeMode { get; set; }
        public Utils.Drawing.ImageLayoutMode ItemImageLayout { get; set; }
        public GalleryScrollMode ScrollMode { get; set; }
        public object Images { get; set; }
        /// <summary>
        /// BeginUpdate and EndUpdate do nothing in this stub, whereas in DevExpress they bracket a
        /// batch of changes so the gallery updates once at EndUpdate.
        /// </summary>
        public void BeginUpdate() { }
        public void EndUpdate() { }

        internal Image ImageOf(GalleryItem item) =>
            item.Image ?? (Images is ImageList il && item.ImageIndex >= 0 && item.ImageIndex < il.Images.Count ? il.Images[item.ImageIndex] : null);

        internal void Click(GalleryItem item)
        {
            if (ItemCheckMode == ItemCheckMode.SingleRadio || ItemCheckMode == ItemCheckMode.SingleCheck)
                foreach (var g in Groups) foreach (var i in g.Items) i.Checked = i == item;
            else if (ItemCheckMode == ItemCheckMode.Multiple) item.Checked = !item.Checked;
            ItemClicked?.Invoke(item);
        }

        internal ToolStripDropDown CreateDropDown()
        {
            var view = new GalleryView(this);
            var host = Menus.Host(view);
            host.AutoSize = false; host.Margin = host.Padding = Padding.Empty; host.ControlAlign = ContentAlignment.TopLeft;
            var dd = new ToolStripDropDown { Padding = Padding.Empty };
            dd.Items.Add(host);
            void Fit() { view.Measure(); host.Size = view.Size; }
            Fit();
            dd.Opening += (s, e) => Fit();
            view.ItemClick = it => { Menus.CloseAll(dd); Click(it); };
            return dd;
        }
    }

    public class InDropDownGallery : BaseGallery
    {
        internal InDropDownGallery(GalleryDropDown owner) { GalleryDropDown = owner; }
        public GalleryDropDown GalleryDropDown { get; }
    }

    /// <summary>Paints a gallery's groups (caption bars) and items (image over caption) in a scrolling grid.</summary>
    sealed class GalleryView : Panel
    {
        readonly BaseGallery gallery;
        readonly List<(Rectangle r, GalleryItem item)> cells = new List<(Rectangle, GalleryItem)>();
        readonly List<(Rectangle r, string text)> captions = new List<(Rectangle, string)>();
        GalleryItem hot;
        internal Action<GalleryItem> ItemClick;

        public GalleryView(BaseGallery gallery)
        {
            this.gallery = gallery;
            DoubleBuffered = true; AutoScroll = true; BackColor = SystemColors.Window;
        }

        internal void Measure()
        {
            cells.Clear(); captions.Clear();
            var img = gallery.ItemImageSize;
            var items = gallery.Groups.SelectMany(g => g.Items).ToList();
            int textW = 0, textH = 0;
            if (gallery.ShowItemText)
                foreach (var i in items)
                {
                    var s = TextRenderer.MeasureText(i.Caption ?? "", Font);
                    textW = Math.Max(textW, s.Width); textH = Math.Max(textH, s.Height);
                }
            int cw = Math.Min(160, Math.Max(img.Width, textW) + 12), ch = img.Height + textH + 12;
            int maxInGroup = gallery.Groups.Select(g => g.Items.Count).DefaultIfEmpty(1).Max();
            int cols = Math.Max(1, Math.Min(Math.Min(maxInGroup, 6), 640 / cw));
            int width = cols * cw, y = 0;
            foreach (var g in gallery.Groups)
            {
                if (g.Items.Count == 0) continue;
                if (gallery.ShowGroupCaption && !string.IsNullOrEmpty(g.Caption)) { captions.Add((new Rectangle(0, y, width, 20), g.Caption)); y += 21; }
                for (int i = 0; i < g.Items.Count; i++)
                    cells.Add((new Rectangle(i % cols * cw, y + i / cols * ch, cw, ch), g.Items[i]));
                y += (g.Items.Count + cols - 1) / cols * ch + 2;
            }
            int sb = y > 440 ? SystemInformation.VerticalScrollBarWidth : 0;
            Size = MinimumSize = new Size(Math.Max(width, 120) + sb, Math.Max(Math.Min(y, 440), 24));
            AutoScrollMinSize = new Size(0, y);
            Invalidate();
        }

        public override Size GetPreferredSize(Size proposedSize) => Size;

        GalleryItem At(Point p)
        {
            p.Offset(-AutoScrollPosition.X, -AutoScrollPosition.Y);
            return cells.FirstOrDefault(c => c.r.Contains(p)).item;
        }

        protected override void OnMouseMove(MouseEventArgs e) { var h = At(e.Location); if (h != hot) { hot = h; Invalidate(); } base.OnMouseMove(e); }
        protected override void OnMouseLeave(EventArgs e) { hot = null; Invalidate(); base.OnMouseLeave(e); }
        protected override void OnMouseClick(MouseEventArgs e) { var it = At(e.Location); if (it != null && e.Button == MouseButtons.Left) ItemClick?.Invoke(it); base.OnMouseClick(e); }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
            var img = gallery.ItemImageSize;
            using (var bold = new Font(Font, FontStyle.Bold))
                foreach (var c in captions)
                {
                    g.FillRectangle(SystemBrushes.Control, c.r);
                    TextRenderer.DrawText(g, c.text, bold, new Rectangle(c.r.X + 6, c.r.Y, c.r.Width - 6, c.r.Height), SystemColors.ControlText, TextFormatFlags.VerticalCenter);
                }
            foreach (var (r, item) in cells)
            {
                var cell = Rectangle.Inflate(r, -2, -2);
                if (item == hot || item.Checked)
                {
                    using (var b = new SolidBrush(item == hot ? Color.FromArgb(253, 228, 164) : Color.FromArgb(252, 210, 130))) g.FillRectangle(b, cell);
                    g.DrawRectangle(Pens.DarkOrange, cell);
                }
                var image = gallery.ImageOf(item);
                int ix = gallery.ItemImageLayout == Utils.Drawing.ImageLayoutMode.TopLeft ? cell.X + 4 : cell.X + (cell.Width - img.Width) / 2;
                if (image != null) g.DrawImage(image, new Rectangle(ix, cell.Y + 4, img.Width, img.Height));
                if (gallery.ShowItemText)
                    TextRenderer.DrawText(g, item.Caption ?? "", Font, new Rectangle(cell.X, cell.Y + img.Height + 6, cell.Width, cell.Height - img.Height - 6),
                        SystemColors.ControlText, TextFormatFlags.HorizontalCenter | TextFormatFlags.WordBreak);
            }
        }
    }
}
