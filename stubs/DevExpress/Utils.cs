// Stand-in for the DevExpress WinForms suite's common parts, written from the program's callers:
// DevExpress.Utils (appearance objects, enums, ToolTipController hints, hyperlink event args),
// DevExpress.Utils.Drawing, skins and look-and-feel (DevExpress.Skins, .UserSkins, .LookAndFeel:
// a skin name tints the open forms and ribbons), splash and wait forms (DevExpress.XtraSplashScreen,
// DevExpress.XtraWaitForm), all built on standard Windows Forms.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    /// <summary>
    /// Imitates the DevExpress common types with standard Windows Forms. Appearance objects pass
    /// their changes to the owning control through a Changed action, and hints show in a borderless
    /// top-most form. A skin is reduced to a background tint copied onto forms, and splash forms
    /// are shown and closed as ordinary forms on the calling thread.
    /// </summary>
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum ToolTipType { Default, Standard, SuperTip }
    public enum ToolTipIconType { None, Information, Warning, Error }

    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseTextOptions { get; set; }
    }

    public class TextOptions
    {
        internal Action Changed;
        WordWrap wordWrap;
        public WordWrap WordWrap { get => wordWrap; set { wordWrap = value; Changed?.Invoke(); } }
    }

    /// <summary>Appearance settings; the owning control applies them when they change.</summary>
    public class AppearanceObject
    {
        internal Action Changed;
        Color backColor;
        public AppearanceObject() { TextOptions.Changed = () => Changed?.Invoke(); }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();
        Font font;
        public Color BackColor { get => backColor; set { backColor = value; Changed?.Invoke(); } }
        public Font Font { get => font; set { font = value; Changed?.Invoke(); } }
        /// <summary>
        /// Only BackColor and Font are copied; Options and TextOptions.WordWrap are ignored.
        /// DevExpress honours the Use flags and wraps text as WordWrap says.
        /// </summary>
        internal void Apply(Control c)
        {
            if (!backColor.IsEmpty) c.BackColor = backColor;
            if (font != null) c.Font = font;
        }
    }

    public class HyperlinkClickEventArgs : EventArgs
    {
        public string Text { get; set; }
        public string Link { get; set; }
    }

    public class ToolTipControllerShowEventArgs : EventArgs
    {
        public string Title { get; set; }
        public string ToolTip { get; set; }
        public Image ToolTipImage { get; set; }
        public ToolTipIconType IconType { get; set; }
    }

    /// <summary>Shows hints (title, text, image or icon) in a small borderless top-most window.</summary>
    public class ToolTipController : Component
    {
        HintWindow window;
        public ToolTipController(IContainer container) { container.Add(this); }
        public bool Rounded { get; set; }
        /// <summary>
        /// Rounded clips the hint window. ShowBeak and ToolTipType are stored only, so no beak or
        /// SuperTip layout is drawn as it is in DevExpress.
        /// </summary>
        public bool ShowBeak { get; set; }
        public ToolTipType ToolTipType { get; set; }
        static readonly Image InformationIcon = SystemIcons.Information.ToBitmap(), WarningIcon = SystemIcons.Warning.ToBitmap(), ErrorIcon = SystemIcons.Error.ToBitmap();
        public ToolTipControllerShowEventArgs CreateShowArgs() => new ToolTipControllerShowEventArgs();

        public void ShowHint(ToolTipControllerShowEventArgs args, Point screenPoint)
        {
            if (window == null || window.IsDisposed) window = new HintWindow();
            Image img = args.ToolTipImage;
            if (img == null && args.IconType != ToolTipIconType.None)
                img = args.IconType == ToolTipIconType.Information ? InformationIcon
                    : args.IconType == ToolTipIconType.Warning ? WarningIcon : ErrorIcon;
            window.SetContent(args.Title, args.ToolTip, img, Rounded);
            var area = Screen.FromPoint(screenPoint).WorkingArea;
            int x = Math.Min(screenPoint.X + 12, area.Right - window.Width), y = screenPoint.Y + 16;
            if (y + window.Height > area.Bottom) y = screenPoint.Y - window.Height - 8;
            window.Location = new Point(Math.Max(area.Left, x), Math.Max(area.Top, y));
            if (!window.Visible) window.Show();
            window.Invalidate();
        }

        public void HideHint() { if (window != null && !window.IsDisposed) window.Hide(); }

        protected override void Dispose(bool disposing)
        {
            if (disposing && window != null) window.Dispose();
            base.Dispose(disposing);
        }

        class HintWindow : Form
        {
            string title, text; Image image;
            public HintWindow()
            {
                FormBorderStyle = FormBorderStyle.None; ShowInTaskbar = false; TopMost = true;
                StartPosition = FormStartPosition.Manual; BackColor = Color.FromArgb(255, 255, 231);
                DoubleBuffered = true;
            }
            protected override bool ShowWithoutActivation => true;

            public void SetContent(string title, string text, Image image, bool rounded)
            {
                this.title = title ?? ""; this.text = text ?? ""; this.image = image;
                int imgW = image == null ? 0 : Math.Min(48, image.Width) + 8;
                using (var bold = new Font(Font, FontStyle.Bold))
                {
                    var t = TextRenderer.MeasureText(this.title, bold);
                    var b = TextRenderer.MeasureText(this.text, Font, new Size(360, 0), TextFormatFlags.WordBreak);
                    int h = Math.Max(t.Height + b.Height + 6, image == null ? 0 : Math.Min(48, image.Height));
                    Size = new Size(imgW + Math.Max(t.Width, b.Width) + 16, h + 14);
                }
                if (rounded)
                    using (var p = RoundRect(new Rectangle(Point.Empty, Size), 8)) Region = new Region(p);
            }

            internal static System.Drawing.Drawing2D.GraphicsPath RoundRect(Rectangle r, int d)
            {
                var p = new System.Drawing.Drawing2D.GraphicsPath();
                p.AddArc(r.X, r.Y, d, d, 180, 90); p.AddArc(r.Right - d - 1, r.Y, d, d, 270, 90);
                p.AddArc(r.Right - d - 1, r.Bottom - d - 1, d, d, 0, 90); p.AddArc(r.X, r.Bottom - d - 1, d, d, 90, 90);
                p.CloseFigure(); return p;
            }

            protected override void OnPaint(PaintEventArgs e)
            {
                var g = e.Graphics;
                g.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1);
                int x = 8;
                if (image != null)
                {
                    int s = Math.Min(48, Math.Max(image.Width, image.Height));
                    g.DrawImage(image, new Rectangle(8, 7, s, s)); x += s + 8;
                }
                using (var bold = new Font(Font, FontStyle.Bold))
                {
                    TextRenderer.DrawText(g, title, bold, new Point(x, 7), Color.Black);
                    int th = TextRenderer.MeasureText(title, bold).Height;
                    TextRenderer.DrawText(g, text, Font, new Rectangle(x, 10 + th, Width - x - 6, Height - th - 12),
                        Color.Black, TextFormatFlags.WordBreak);
                }
            }
        }
    }
}

namespace DevExpress.Utils.Drawing
{
    public enum ImageLayoutMode { Default, TopLeft, TopCenter, MiddleCenter }
}

namespace DevExpress.Skins
{
    /// <summary>A skin: its name and the tint it gives to forms and ribbons.</summary>
    public class Skin
    {
        internal Skin(string name, Color tint, bool bonus) { Name = name; Tint = tint; Bonus = bonus; }
        internal string Name { get; }
        internal Color Tint { get; }
        internal bool Bonus { get; }
    }

    public static class SkinManager
    {
        internal static readonly List<Skin> Skins = new List<Skin>
        {
            new Skin("DevExpress Style", Color.FromArgb(240, 240, 240), false),
            new Skin("Office 2013", Color.FromArgb(250, 250, 250), false),
            new Skin("Seven Classic", Color.FromArgb(226, 234, 246), false),
            new Skin("Blue", Color.FromArgb(210, 225, 246), false),
            new Skin("Black", Color.FromArgb(196, 198, 204), false),
            new Skin("Lilian", Color.FromArgb(234, 226, 244), false),
        };
        internal static bool FormSkins;
        public static void EnableFormSkins() { FormSkins = true; }
        public static void EnableMdiFormSkins() { FormSkins = true; }
        /// <summary>
        /// Here a skin changes only a form's BackColor, taken from the table by exact name, and a
        /// name missing from the table gives SystemColors.Control. DevExpress skins repaint every
        /// element of a skinned control.
        /// </summary>
        internal static Color CurrentTint =>
            Skins.FirstOrDefault(s => s.Name == LookAndFeel.UserLookAndFeel.Default.SkinName)?.Tint ?? SystemColors.Control;
        /// <summary>Tints a form of the suite with the current skin.</summary>
        internal static void Paint(Form f) { if (FormSkins) f.BackColor = CurrentTint; }
    }
}

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static void Register()
        {
            var list = DevExpress.Skins.SkinManager.Skins;
            if (list.Any(s => s.Bonus)) return;
            foreach (var (n, r, g, b) in new[] { ("Caramel", 238, 224, 198), ("Coffee", 226, 211, 190), ("Xmas 2008 Blue", 204, 222, 246),
                ("Pumpkin", 250, 216, 176), ("Valentine", 250, 214, 226), ("Summer 2008", 250, 240, 186), ("Springtime", 214, 240, 204) })
                list.Add(new DevExpress.Skins.Skin(n, Color.FromArgb(r, g, b), true));
        }
    }
}

namespace DevExpress.LookAndFeel
{
    public class UserLookAndFeel
    {
        string skinName = "DevExpress Style";
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        public event EventHandler StyleChanged;

        /// <summary>Setting a new skin repaints the open forms of the suite in its tint.</summary>
        public string SkinName
        {
            get => skinName;
            set
            {
                if (value == skinName || value == null) return;
                skinName = value;
                foreach (Form f in Application.OpenForms.Cast<Form>().ToList())
                    if (f is XtraEditors.XtraForm || f is XtraBars.Ribbon.RibbonForm) Skins.SkinManager.Paint(f);
                StyleChanged?.Invoke(this, EventArgs.Empty);
            }
        }
    }
}

namespace DevExpress.XtraSplashScreen
{
    public enum ParentFormState { Unlocked, Locked }

    /// <summary>Base of splash forms: a borderless top-most form in the middle of the screen.</summary>
    public class SplashScreen : Form
    {
        public SplashScreen()
        {
            FormBorderStyle = FormBorderStyle.None; StartPosition = FormStartPosition.CenterScreen;
            ShowInTaskbar = false; TopMost = true;
        }
        protected override bool ShowWithoutActivation => true;
    }

    /// <summary>
    /// Shows splash and wait forms on the UI thread as top-most forms. A manager made for a starting
    /// form shows its splash at once and closes it when that form has been shown.
    /// </summary>
    public class SplashScreenManager : Component
    {
        Form splash, lockedParent;

        public static SplashScreenManager Default { get; private set; }

        /// <summary>
        /// useFadeIn and useFadeOut are ignored, so the splash appears and closes without fading.
        /// The splash is shown on the calling thread, so its content repaints only while that
        /// thread handles messages. DevExpress runs splash forms on a thread of their own.
        /// </summary>
        public SplashScreenManager(Form parentForm, Type splashFormType, bool useFadeIn, bool useFadeOut)
        {
            Open(splashFormType, null, false);
            EventHandler idle = null, shown = null;
            void Done() { Application.Idle -= idle; parentForm.Shown -= shown; Close(); }
            shown = (s, e) => Done();
            idle = (s, e) => { if (parentForm.IsDisposed || parentForm.Visible && (parentForm.TopLevelControl?.Visible ?? false)) Done(); };
            parentForm.Shown += shown;
            Application.Idle += idle;
        }

        SplashScreenManager() { }

        public bool IsSplashFormVisible => splash != null && !splash.IsDisposed && splash.Visible;

        void Open(Type formType, Form parent, bool lockParent)
        {
            splash = (Form)Activator.CreateInstance(formType, true);
            if (parent != null && !(parent is SplashScreen) && parent.Visible)
            {
                splash.StartPosition = FormStartPosition.Manual;
                splash.Location = new Point(parent.Left + (parent.Width - splash.Width) / 2, parent.Top + (parent.Height - splash.Height) / 2);
                if (lockParent) { lockedParent = parent; parent.Enabled = false; }
            }
            splash.Show();
            splash.Refresh();
        }

        void Close()
        {
            if (lockedParent != null && !lockedParent.IsDisposed) lockedParent.Enabled = true;
            lockedParent = null;
            if (splash != null && !splash.IsDisposed) splash.Close();
            splash = null;
        }

        public static void ShowForm(Form parentForm, Type formType, bool useFadeIn, bool useFadeOut, bool throwExceptionIfAlreadyOpened, ParentFormState parentFormState)
        {
            if (Default != null && Default.IsSplashFormVisible)
            {
                if (throwExceptionIfAlreadyOpened) throw new InvalidOperationException("The splash form has already been opened.");
                return;
            }
            Default = new SplashScreenManager();
            Default.Open(formType, parentForm, parentFormState == ParentFormState.Locked);
        }

        public static void CloseForm(bool throwExceptionIfAlreadyClosed, int closingDelay, Form parentForm)
        {
            if (Default == null || !Default.IsSplashFormVisible)
            {
                if (throwExceptionIfAlreadyClosed) throw new InvalidOperationException("The splash form has already been closed.");
                Default = null; return;
            }
            if (closingDelay > 0) System.Threading.Thread.Sleep(closingDelay);
            Default.Close();
            Default = null;
        }

        public void SetWaitFormCaption(string caption) { (splash as XtraWaitForm.DemoWaitForm)?.SetTexts(caption, null); }
        public void SetWaitFormDescription(string description) { (splash as XtraWaitForm.DemoWaitForm)?.SetTexts(null, description); }
    }
}

namespace DevExpress.XtraWaitForm
{
    /// <summary>A small wait form: caption, description and a marquee bar.</summary>
    public class DemoWaitForm : XtraSplashScreen.SplashScreen
    {
        readonly Label caption = new Label { Location = new Point(16, 12), AutoSize = true, Text = "Please Wait" };
        readonly Label description = new Label { Location = new Point(16, 34), AutoSize = true, Text = "Loading ..." };

        public DemoWaitForm()
        {
            ClientSize = new Size(260, 86);
            BackColor = Color.White;
            caption.Font = new Font(Font.FontFamily, 10f, FontStyle.Bold);
            var bar = new ProgressBar { Style = ProgressBarStyle.Marquee, Bounds = new Rectangle(16, 58, 228, 14), Anchor = AnchorStyles.Left | AnchorStyles.Right | AnchorStyles.Top };
            Controls.AddRange(new Control[] { caption, description, bar });
        }

        protected override void OnPaint(PaintEventArgs e) { e.Graphics.DrawRectangle(Pens.Gray, 0, 0, Width - 1, Height - 1); }

        internal void SetTexts(string captionText, string descriptionText)
        {
            if (captionText != null) caption.Text = captionText;
            if (descriptionText != null) description.Text = descriptionText;
            Width = Math.Max(260, Math.Max(caption.Right, description.Right) + 16);
            Refresh();
        }
    }
}
