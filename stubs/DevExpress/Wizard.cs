// Stand-in for the DevExpress wizard control (DevExpress.XtraWizard), written from the program's
// callers: a WizardControl that shows one page at a time (welcome and completion pages with a
// banner and their texts, interior pages under a header with their title and description) and
// Back / Next / Finish / Cancel buttons; page changes raise SelectedPageChanging (cancellable) and
// SelectedPageChanged, Finish closes the form with OK and Cancel with Cancel.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.XtraWizard
{
    public enum Direction { Forward, Backward }

    public class WizardPageChangingEventArgs : CancelEventArgs
    {
        internal WizardPageChangingEventArgs(BaseWizardPage prev, BaseWizardPage page, Direction direction)
        { PrevPage = prev; Page = page; Direction = direction; }
        public BaseWizardPage PrevPage { get; }
        public BaseWizardPage Page { get; }
        public Direction Direction { get; }
    }

    public abstract class BaseWizardPage : Panel
    {
        bool allowBack = true, allowCancel = true;
        protected BaseWizardPage() { Visible = false; BackColor = Color.Transparent; }
        public bool AllowBack { get => allowBack; set { allowBack = value; (Parent as WizardControl)?.UpdateButtons(); } }
        public bool AllowCancel { get => allowCancel; set { allowCancel = value; (Parent as WizardControl)?.UpdateButtons(); } }
        internal virtual bool Exterior => false;
        public override string Text { get => base.Text; set { base.Text = value; Parent?.Invalidate(); } }

        /// <summary>Draws a page text block at the top of the page and returns the height used.</summary>
        protected int DrawBlock(Graphics g, string text, int y)
        {
            if (string.IsNullOrEmpty(text)) return y;
            var r = new Rectangle(0, y, Width, Height - y);
            TextRenderer.DrawText(g, text, Font, r, ForeColor, TextFormatFlags.WordBreak);
            return y + TextRenderer.MeasureText(text, Font, new Size(Width, 0), TextFormatFlags.WordBreak).Height + 12;
        }
    }

    public class WizardPage : BaseWizardPage
    {
        string descriptionText = "";
        public WizardPage() { base.Text = "Wizard Page"; }
        public string DescriptionText { get => descriptionText; set { descriptionText = value ?? ""; Parent?.Invalidate(); } }
    }

    public class WelcomeWizardPage : BaseWizardPage
    {
        string introductionText = "";
        public WelcomeWizardPage() { base.Text = "Welcome to the Wizard"; }
        internal override bool Exterior => true;
        public string IntroductionText { get => introductionText; set { introductionText = value ?? ""; Invalidate(); } }
        protected override void OnPaint(PaintEventArgs e) { DrawBlock(e.Graphics, "To continue, click Next.", DrawBlock(e.Graphics, IntroductionText, 0)); }
    }

    public class CompletionWizardPage : BaseWizardPage
    {
        string finishText = "", proceedText = "To close this wizard, click Finish.";
        public CompletionWizardPage() { base.Text = "Completing the Wizard"; }
        internal override bool Exterior => true;
        public string FinishText { get => finishText; set { finishText = value ?? ""; Invalidate(); } }
        public string ProceedText { get => proceedText; set { proceedText = value ?? ""; Invalidate(); } }
        protected override void OnPaint(PaintEventArgs e) { DrawBlock(e.Graphics, ProceedText, DrawBlock(e.Graphics, FinishText, 0)); }
    }

    public class WizardControl : Control, ISupportInitialize
    {
        const int ButtonBar = 48, Header = 64, Banner = 164;
        readonly Button back = new Button { Text = "< Back" }, next = new Button { Text = "Next >" }, cancel = new Button { Text = "Cancel" };
        BaseWizardPage selected;

        public WizardControl()
        {
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
            BackColor = Color.White;
            foreach (var b in new[] { back, next, cancel }) { b.Size = new Size(80, 25); b.BackColor = SystemColors.Control; Controls.Add(b); }
            back.Click += (s, e) => Step(-1);
            next.Click += (s, e) => { if (IsLast) Finish(); else Step(1); };
            cancel.Click += (s, e) => Close(DialogResult.Cancel);
        }

        public DevExpress.XtraEditors.Controls.ItemList<BaseWizardPage> Pages { get; } = new DevExpress.XtraEditors.Controls.ItemList<BaseWizardPage>();
        public event EventHandler<WizardPageChangingEventArgs> SelectedPageChanging;

        bool IsLast => selected is CompletionWizardPage || Pages.IndexOf(selected) == Pages.Count - 1;

        /// <summary>Setting the page raises SelectedPageChanging first; a handler may cancel it.</summary>
        public BaseWizardPage SelectedPage
        {
            get => selected ?? Pages.FirstOrDefault();
            set
            {
                var prev = SelectedPage;
                if (value == null || value == prev) return;
                var dir = Pages.IndexOf(value) < Pages.IndexOf(prev) ? Direction.Backward : Direction.Forward;
                var e = new WizardPageChangingEventArgs(prev, value, dir);
                SelectedPageChanging?.Invoke(this, e);
                if (!e.Cancel && SelectedPage == prev) Show(value);
            }
        }

        void Step(int step)
        {
            int i = Pages.IndexOf(SelectedPage) + step;
            if (i >= 0 && i < Pages.Count) SelectedPage = Pages[i];
        }

        void Finish() => Close(DialogResult.OK);

        void Close(DialogResult result)
        {
            var f = FindForm();
            if (f == null) return;
            f.DialogResult = result;
            if (!f.Modal) f.Close();
        }

        void Show(BaseWizardPage page)
        {
            selected = page;
            foreach (var p in Pages) if (p != page) p.Visible = false;
            if (page.Parent != this) Controls.Add(page);
            LayoutPage();
            page.Visible = true;
            UpdateButtons();
            Invalidate();
        }

        internal void UpdateButtons()
        {
            var p = SelectedPage;
            if (p == null) return;
            back.Enabled = p.AllowBack && Pages.IndexOf(p) > 0;
            cancel.Enabled = p.AllowCancel;
            next.Text = IsLast ? "Finish" : "Next >";
        }

        void LayoutPage()
        {
            int y = Height - ButtonBar + 12;
            cancel.Location = new Point(Width - cancel.Width - 12, y);
            next.Location = new Point(cancel.Left - next.Width - 10, y);
            back.Location = new Point(next.Left - back.Width - 2, y);
            var p = SelectedPage;
            if (p == null) return;
            p.Bounds = p.Exterior ? new Rectangle(Banner + 16, 72, Width - Banner - 32, Height - ButtonBar - 80)
                : new Rectangle(16, Header + 8, Width - 32, Height - ButtonBar - Header - 16);
        }

        protected override void OnLayout(LayoutEventArgs e) { base.OnLayout(e); LayoutPage(); }

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
            if (selected == null && SelectedPage != null) Show(SelectedPage);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics; var p = SelectedPage;
            int bottom = Height - ButtonBar;
            g.DrawLine(SystemPens.ControlDark, 0, bottom, Width, bottom);
            using (var bar = new SolidBrush(SystemColors.Control)) g.FillRectangle(bar, 0, bottom + 1, Width, ButtonBar);
            if (p == null) return;
            using (var title = new Font(Font.FontFamily, p.Exterior ? 14f : 9.5f, FontStyle.Bold))
            {
                if (p.Exterior)
                {
                    using (var b = new System.Drawing.Drawing2D.LinearGradientBrush(new Rectangle(0, 0, Banner, bottom), Color.FromArgb(60, 110, 180), Color.FromArgb(150, 190, 235), 90f))
                        g.FillRectangle(b, 0, 0, Banner, bottom);
                    TextRenderer.DrawText(g, p.Text, title, new Rectangle(Banner + 16, 14, Width - Banner - 32, 56), Color.Black, TextFormatFlags.WordBreak);
                }
                else
                {
                    g.DrawLine(SystemPens.ControlDark, 0, Header, Width, Header);
                    TextRenderer.DrawText(g, p.Text, title, new Point(16, 10), Color.Black);
                    TextRenderer.DrawText(g, ((WizardPage)p).DescriptionText, Font, new Rectangle(32, 30, Width - 48, Header - 30), Color.Black, TextFormatFlags.WordBreak);
                }
            }
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
