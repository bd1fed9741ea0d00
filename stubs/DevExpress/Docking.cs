// Stand-in for the DevExpress docking suite, written from the program's callers:
// DevExpress.XtraBars.Docking (DockManager placing its DockPanels docked on the form, each panel a
// captioned Panel with a close button, shown or hidden by Visibility / Show / Hide) and
// DevExpress.XtraBars.Docking2010 (DocumentManager with a TabbedView: MDI children shown maximized
// under a strip of document tabs).
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;

namespace DevExpress.XtraBars.Docking
{
    /// <summary>
    /// Imitates the docking and tabbed-document components with plain WinForms controls. A
    /// DockManager adds the panels listed in HiddenPanels to its form, hidden at first, and orders
    /// the form's children so that dock panels come first, then the document tab strip, then the
    /// MDI area innermost. TabbedView.AddDocument makes a form a maximized MDI child and adds a tab
    /// for it that follows the form's caption, tracks which child is active and is removed when the
    /// form closes.
    /// </summary>
    public enum DockingStyle { Float, Top, Bottom, Left, Right, Fill }
    public enum DockVisibility { Visible, Hidden, AutoHide }

    public class ControlContainer : Panel { }

    /// <summary>A docked panel with a caption bar; its close button hides it.</summary>
    public class DockPanel : Panel
    {
        DockingStyle dock; DockVisibility visibility = DockVisibility.Visible;
        const int Caption = 22;

        public DockPanel()
        {
            Padding = new Padding(2, Caption + 2, 2, 2);
            SetStyle(ControlStyles.ResizeRedraw, true);
        }

        public Guid ID { get; set; }
        public DockingStyle SavedDock { get; set; }
        public int SavedIndex { get; set; }
        public Size OriginalSize { get; set; }
        public override string Text { get => base.Text; set { base.Text = value; Invalidate(); } }

        public new DockingStyle Dock
        {
            get => dock;
            set
            {
                dock = value;
                // Float maps to DockStyle.None, so the panel stays on the form; this stub opens no
                // floating window, unlike DevExpress.
                base.Dock = value == DockingStyle.Left ? DockStyle.Left : value == DockingStyle.Right ? DockStyle.Right
                    : value == DockingStyle.Top ? DockStyle.Top : value == DockingStyle.Bottom ? DockStyle.Bottom
                    : value == DockingStyle.Fill ? DockStyle.Fill : DockStyle.None;
            }
        }

        public DockVisibility Visibility
        {
            get => visibility;
            // Any value other than Visible hides the panel here, so AutoHide just hides it, unlike
            // DevExpress, where an auto-hidden panel collapses to a tab at the container edge.
            set { visibility = value; Visible = value == DockVisibility.Visible; }
        }

        public new void Show() { Visibility = DockVisibility.Visible; }
        public new void Hide() { Visibility = DockVisibility.Hidden; }

        Rectangle CloseBox => new Rectangle(Width - Caption - 2, 2, Caption - 2, Caption - 2);

        protected override void OnControlAdded(ControlEventArgs e)
        {
            base.OnControlAdded(e);
            if (e.Control is ControlContainer) e.Control.Dock = DockStyle.Fill;
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics;
            g.FillRectangle(SystemBrushes.ActiveCaption, 0, 0, Width, Caption);
            TextRenderer.DrawText(g, Text, Font, new Rectangle(6, 0, Width - Caption - 8, Caption), SystemColors.ActiveCaptionText, TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            var x = CloseBox;
            using (var pen = new Pen(SystemColors.ActiveCaptionText, 2))
            {
                g.DrawLine(pen, x.Left + 5, x.Top + 5, x.Right - 5, x.Bottom - 5);
                g.DrawLine(pen, x.Right - 5, x.Top + 5, x.Left + 5, x.Bottom - 5);
            }
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
        }

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            if (CloseBox.Contains(e.Location)) Hide();
        }
    }

    /// <summary>Places its panels on the form, inside the ribbon and status bar and beside the MDI area.</summary>
    public class DockManager : Component, ISupportInitialize
    {
        static readonly List<DockManager> all = new List<DockManager>();
        ContainerControl form;

        public DockManager() { all.Add(this); HiddenPanels.Added = Attach; }
        public DockManager(IContainer container) : this() { container.Add(this); }

        public ContainerControl Form { get => form; set { form = value; foreach (var p in HiddenPanels) Attach(p); } }
        public XtraEditors.Controls.ItemList<DockPanel> HiddenPanels { get; } = new XtraEditors.Controls.ItemList<DockPanel>();
        public XtraEditors.Controls.ItemList<string> TopZIndexControls { get; } = new XtraEditors.Controls.ItemList<string>();

        void Attach(DockPanel p)
        {
            if (form == null) return;
            if (p.Parent != form) form.Controls.Add(p);
            p.Visibility = DockVisibility.Hidden;
            FixZOrder(form);
        }

        internal static IEnumerable<DockPanel> PanelsOf(Form f) => all.Where(m => m.form == f).SelectMany(m => m.HiddenPanels);

        /// <summary>Orders docking: ribbon and status bar outermost, then dock panels, the document tabs, the MDI area.</summary>
        internal static void FixZOrder(Control host)
        {
            foreach (var c in host.Controls.OfType<DockPanel>().ToList()) c.BringToFront();
            foreach (var c in host.Controls.OfType<Docking2010.DocumentStrip>().ToList()) c.BringToFront();
            foreach (var c in host.Controls.OfType<MdiClient>().ToList()) c.BringToFront();
        }

        protected override void Dispose(bool disposing) { all.Remove(this); base.Dispose(disposing); }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace DevExpress.XtraBars.Docking2010
{
    using DevExpress.XtraBars.Docking2010.Views;

    public class DocumentManager : Component, ISupportInitialize
    {
        BaseView view;
        public DocumentManager(IContainer container) { container.Add(this); }
        public Form MdiParent { get; set; }
        public object MenuManager { get; set; }
        /// <summary>
        /// Only stored: this stub never shows taskbar thumbnails.
        /// </summary>
        public DefaultBoolean ShowThumbnailsInTaskBar { get; set; }
        public BaseView View { get => view; set { view = value; if (value != null) value.Manager = this; } }
        public XtraEditors.Controls.ItemList<BaseView> ViewCollection { get; } = new XtraEditors.Controls.ItemList<BaseView>();
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    /// <summary>The strip of document tabs over the MDI area; × closes the active document.</summary>
    sealed class DocumentStrip : ToolStrip
    {
        readonly Form parent;
        public DocumentStrip(Form parent)
        {
            this.parent = parent;
            Dock = DockStyle.Top; GripStyle = ToolStripGripStyle.Hidden;
            var close = new ToolStripButton("×") { Alignment = ToolStripItemAlignment.Right, ToolTipText = "Close" };
            close.Click += (s, e) => parent.ActiveMdiChild?.Close();
            Items.Add(close);
            parent.MdiChildActivate += (s, e) => Check();
        }

        internal void Check()
        {
            foreach (var b in Items.OfType<ToolStripButton>())
                if (b.Tag is BaseDocument d) b.Checked = d.Form == parent.ActiveMdiChild;
        }
    }
}

namespace DevExpress.XtraBars.Docking2010.Views
{
    public abstract class BaseView : Component, ISupportInitialize
    {
        internal DocumentManager Manager;
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    /// <summary>A document: its tab shows the caption (following the form's text) and image.</summary>
    public class BaseDocument
    {
        internal readonly ToolStripButton Tab = new ToolStripButton();
        internal BaseDocument(Form form) { Form = form; Tab.Tag = this; Tab.Text = form.Text; }
        internal Form Form { get; }
        public string Caption { get => Tab.Text; set => Tab.Text = value; }
        public Image Image { get => Tab.Image; set => Tab.Image = value; }
    }
}

namespace DevExpress.XtraBars.Docking2010.Views.Tabbed
{
    public class TabbedView : BaseView
    {
        public TabbedView(IContainer container) { container.Add(this); }

        /// <summary>Makes the form a maximized MDI child of the manager's MdiParent with a tab for it.</summary>
        public BaseDocument AddDocument(Form form)
        {
            var parent = Manager?.MdiParent ?? form.MdiParent;
            if (form.MdiParent != parent) form.MdiParent = parent;
            form.WindowState = FormWindowState.Maximized;
            var doc = new BaseDocument(form);
            var strip = parent.Controls.OfType<DocumentStrip>().FirstOrDefault();
            if (strip == null) { strip = new DocumentStrip(parent); parent.Controls.Add(strip); Docking.DockManager.FixZOrder(parent); }
            strip.Items.Insert(strip.Items.Count - 1, doc.Tab);
            doc.Tab.Click += (s, e) => form.Activate();
            form.TextChanged += (s, e) => doc.Caption = form.Text;
            form.Activated += (s, e) => strip.Check();
            form.FormClosed += (s, e) =>
            {
                doc.Tab.Dispose();
                if (parent.IsDisposed) return;
                parent.BeginInvoke((Action)(() => { strip.Check(); (parent as Ribbon.RibbonForm)?.Remerge(); }));
            };
            return doc;
        }
    }
}
