// Stand-in for the DevExpress WinForms editors, written from the program's callers:
// DevExpress.XtraEditors (XtraForm, XtraUserControl, TextEdit, MemoEdit, SpinEdit, ComboBoxEdit,
// LookUpEdit, CheckEdit, ToggleSwitch, LabelControl with <href=...> hyperlinks, SimpleButton,
// GroupControl, ProgressBarControl, CheckedListBoxControl), their repository items (.Repository),
// editor helper types (.Controls), DXErrorProvider and DevExpress.XtraTab. Each editor is the
// matching standard Windows Forms control with the suite's properties and events on top.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    /// <summary>
    /// Imitates the DevExpress editors by deriving each one from the matching Windows Forms
    /// control. Repository items hold the settings and call the owning control back through a
    /// Changed action, which the control sets in its constructor so that it can copy those settings
    /// onto itself.
    /// </summary>
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum ImageLocation { Default, TopCenter, MiddleLeft, MiddleCenter }

    /// <summary>A form painted with the current skin. IsInitializing is true until it loads.</summary>
    public class XtraForm : Form
    {
        public XtraForm() { Skins.SkinManager.Paint(this); }
        public bool IsInitializing { get; private set; } = true;
        protected override void OnLoad(EventArgs e) { IsInitializing = false; base.OnLoad(e); }
    }

    public class XtraUserControl : UserControl
    {
        public XtraUserControl()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor, true);
            Appearance.Changed = () => Appearance.Apply(this);
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }

    public class TextEdit : TextBox
    {
        public TextEdit() : this(new RepositoryItemTextEdit()) { }
        internal TextEdit(RepositoryItemTextEdit properties)
        {
            Properties = properties;
            properties.Changed = () => { ReadOnly = properties.ReadOnly; properties.Appearance.Apply(this); };
        }
        public RepositoryItemTextEdit Properties { get; }
        public object EditValue { get => Text; set => Text = Convert.ToString(value); }
    }

    public class MemoEdit : TextEdit
    {
        public MemoEdit() { Multiline = true; ScrollBars = ScrollBars.Vertical; }
    }

    /// <summary>A NumericUpDown; the mask's digits after the point set the decimal places.</summary>
    public class SpinEdit : NumericUpDown
    {
        public SpinEdit()
        {
            Minimum = -1e15m; Maximum = 1e15m;
            Properties.Mask.Changed = () =>
            {
                string m = Properties.Mask.EditMask ?? "";
                DecimalPlaces = m.Contains(".") ? Math.Min(15, m.Length - m.IndexOf('.') - 1) : 0;
            };
        }
        public RepositoryItemSpinEdit Properties { get; } = new RepositoryItemSpinEdit();
        public object EditValue { get => Value; set => Value = value == null || value is DBNull ? 0m : Convert.ToDecimal(value); }
    }

    public class ComboBoxEdit : ComboBox
    {
        public ComboBoxEdit()
        {
            Properties = new RepositoryItemComboBox(Items);
            Properties.Changed = () => DropDownStyle = Properties.TextEditStyle == TextEditStyles.Standard ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
        }
        public RepositoryItemComboBox Properties { get; }
    }

    /// <summary>
    /// A drop-down list of the data source's rows showing the display member; EditValue is the
    /// value member of the chosen row (matched by its text when set).
    /// </summary>
    public class LookUpEdit : ComboBox
    {
        readonly List<object> rows = new List<object>();
        object editValue;

        public LookUpEdit()
        {
            DropDownStyle = ComboBoxStyle.DropDownList;
            Properties.Changed = Rebind;
        }
        public RepositoryItemLookUpEdit Properties { get; } = new RepositoryItemLookUpEdit();

        static object Field(object row, string member)
        {
            if (string.IsNullOrEmpty(member)) return row;
            var p = TypeDescriptor.GetProperties(row)[member];
            return p == null ? row : p.GetValue(row);
        }

        void Rebind()
        {
            rows.Clear(); Items.Clear();
            object ds = Properties.DataSource;
            IEnumerable list = ds is IListSource ls ? ls.GetList() : ds as IEnumerable;
            if (list == null) return;
            foreach (object r in list) { rows.Add(r); Items.Add(Convert.ToString(Field(r, Properties.DisplayMember))); }
            EditValue = editValue;
        }

        public object EditValue
        {
            get => SelectedIndex >= 0 && SelectedIndex < rows.Count ? Field(rows[SelectedIndex], Properties.ValueMember) : editValue;
            set
            {
                editValue = value;
                string s = Convert.ToString(value);
                SelectedIndex = value == null ? -1 : rows.FindIndex(r => Convert.ToString(Field(r, Properties.ValueMember)) == s);
            }
        }
    }

    /// <summary>A check box; edits sharing a RadioGroupIndex in one parent act as radio buttons.</summary>
    public class CheckEdit : CheckBox
    {
        public CheckEdit()
        {
            Properties.Changed = () =>
            {
                string c = Properties.Caption ?? "";
                bool html = Properties.AllowHtmlDraw == DefaultBoolean.True;
                Text = html ? Regex.Replace(c, "<[^>]+>", "") : c;
                // With AllowHtmlDraw, a <b> anywhere in the caption makes the whole caption bold
                // and every tag is removed. DevExpress instead formats each tagged span on its
                // own.
                if (html && c.Contains("<b>")) Font = new Font(Font, FontStyle.Bold);
                AutoCheck = Properties.RadioGroupIndex < 0;
                Properties.Appearance.Apply(this);
            };
        }
        public RepositoryItemCheckEdit Properties { get; } = new RepositoryItemCheckEdit();
        public object EditValue { get => Checked; set => Checked = value is bool b ? b : value != null && !(value is DBNull) && Convert.ToBoolean(value); }

        protected override void OnClick(EventArgs e)
        {
            if (!AutoCheck) Checked = true;
            base.OnClick(e);
        }

        protected override void OnCheckedChanged(EventArgs e)
        {
            if (Checked && Properties.RadioGroupIndex >= 0 && Parent != null)
                foreach (Control c in Parent.Controls)
                    if (c != this && c is CheckEdit o && o.Properties.RadioGroupIndex == Properties.RadioGroupIndex) o.Checked = false;
            base.OnCheckedChanged(e);
        }
    }

    /// <summary>An on/off switch drawn as a track and knob with the On/Off text beside it.</summary>
    public class ToggleSwitch : Control
    {
        bool isOn;
        public ToggleSwitch()
        {
            SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint, true);
            Size = new Size(98, 24);
            Properties.Appearance.Changed = () => Properties.Appearance.Apply(this);
            Properties.Changed = Invalidate;
        }
        public RepositoryItemToggleSwitch Properties { get; } = new RepositoryItemToggleSwitch();
        public event EventHandler Toggled;

        public bool IsOn
        {
            get => isOn;
            set { if (isOn == value) return; isOn = value; Invalidate(); Toggled?.Invoke(this, EventArgs.Empty); }
        }

        protected override void OnClick(EventArgs e) { Focus(); IsOn = !IsOn; base.OnClick(e); }
        protected override void OnKeyDown(KeyEventArgs e) { if (e.KeyCode == Keys.Space) IsOn = !IsOn; base.OnKeyDown(e); }

        protected override void OnPaint(PaintEventArgs e)
        {
            var g = e.Graphics; g.SmoothingMode = SmoothingMode.AntiAlias;
            int h = Math.Min(Height - 4, 20), w = h * 2 + 4;
            bool far = Properties.GlyphAlignment == HorzAlignment.Far;
            var track = new Rectangle(far ? Width - w - 2 : 2, (Height - h) / 2, w, h);
            using (var p = new GraphicsPath())
            {
                p.AddArc(track.X, track.Y, h, h, 90, 180); p.AddArc(track.Right - h, track.Y, h, h, 270, 180); p.CloseFigure();
                using (var b = new SolidBrush(isOn ? Color.FromArgb(72, 160, 90) : Color.FromArgb(170, 170, 170))) g.FillPath(b, p);
            }
            g.FillEllipse(Brushes.White, isOn ? track.Right - h + 2 : track.X + 2, track.Y + 2, h - 4, h - 4);
            var text = new Rectangle(far ? 2 : track.Right + 4, 0, Width - w - 8, Height);
            TextRenderer.DrawText(g, isOn ? Properties.OnText : Properties.OffText, Font, text, Enabled ? ForeColor : SystemColors.GrayText,
                TextFormatFlags.VerticalCenter | (far ? TextFormatFlags.Right : TextFormatFlags.Left));
            if (Focused) ControlPaint.DrawFocusRectangle(g, track);
        }
        protected override void OnGotFocus(EventArgs e) { Invalidate(); base.OnGotFocus(e); }
        protected override void OnLostFocus(EventArgs e) { Invalidate(); base.OnLostFocus(e); }
    }

    /// <summary>
    /// A label; with AllowHtmlString, &lt;href=URL&gt;text&lt;/href&gt; parts become clickable links
    /// raising HyperlinkClick, &lt;br&gt; breaks the line and other tags are dropped. Text keeps the
    /// original markup.
    /// </summary>
    public class LabelControl : LinkLabel
    {
        string raw = "";
        bool allowHtml;
        LabelAutoSizeMode autoSizeMode;

        public LabelControl()
        {
            UseMnemonic = false; AutoSize = true; LinkBehavior = LinkBehavior.HoverUnderline;
            Appearance.Changed = () => { Appearance.Apply(this); FitHeight(); };
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public event EventHandler<HyperlinkClickEventArgs> HyperlinkClick;

        public new string Text { get => raw; set { if (InvokeRequired) { Invoke(new Action(() => Text = value)); return; } raw = value ?? ""; Render(); } }
        public bool AllowHtmlString { get => allowHtml; set { allowHtml = value; Render(); } }

        public LabelAutoSizeMode AutoSizeMode
        {
            get => autoSizeMode;
            set { autoSizeMode = value; AutoSize = value == LabelAutoSizeMode.Default || value == LabelAutoSizeMode.Horizontal; FitHeight(); }
        }

        void Render()
        {
            Links.Clear();
            // Only href and br take effect here, and tags such as b, i or color are dropped.
            // DevExpress renders those tags as formatting.
            if (!allowHtml) { base.Text = raw; FitHeight(); return; }
            var sb = new StringBuilder(); var links = new List<(int start, int length, string url)>();
            int pos = 0, linkStart = 0; string url = null;
            foreach (Match m in Regex.Matches(raw, @"<(/?)([a-zA-Z]+)\s*(?:=\s*([^>]*))?>"))
            {
                sb.Append(raw, pos, m.Index - pos); pos = m.Index + m.Length;
                string tag = m.Groups[2].Value.ToLowerInvariant();
                if (tag == "br") sb.Append('\n');
                else if (tag == "href" && m.Groups[1].Value == "") { url = m.Groups[3].Value.Trim().Trim('"', '\''); linkStart = sb.Length; }
                else if (tag == "href" && url != null) { links.Add((linkStart, sb.Length - linkStart, url)); url = null; }
            }
            sb.Append(raw, pos, raw.Length - pos);
            base.Text = sb.ToString();
            foreach (var l in links) if (l.length > 0) Links.Add(l.start, l.length, l.url);
            FitHeight();
        }

        void FitHeight()
        {
            if (autoSizeMode != LabelAutoSizeMode.Vertical || Width <= 0) return;
            int h = TextRenderer.MeasureText(base.Text, Font, new Size(Width, 0), TextFormatFlags.WordBreak).Height;
            if (h != Height) Height = h;
        }

        protected override void OnSizeChanged(EventArgs e) { base.OnSizeChanged(e); FitHeight(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); FitHeight(); }

        protected override void OnLinkClicked(LinkLabelLinkClickedEventArgs e)
        {
            base.OnLinkClicked(e);
            var l = e.Link;
            HyperlinkClick?.Invoke(this, new HyperlinkClickEventArgs { Link = l.LinkData as string, Text = base.Text.Substring(l.Start, l.Length) });
        }
    }

    public class SimpleButton : Button
    {
        ToolTip tip;
        ImageLocation imageLocation;
        public SimpleButton() { TextImageRelation = TextImageRelation.ImageBeforeText; }

        public ImageLocation ImageLocation
        {
            get => imageLocation;
            set
            {
                imageLocation = value;
                TextImageRelation = value == ImageLocation.TopCenter ? TextImageRelation.ImageAboveText
                    : value == ImageLocation.MiddleCenter ? TextImageRelation.Overlay : TextImageRelation.ImageBeforeText;
                ImageAlign = value == ImageLocation.TopCenter ? ContentAlignment.TopCenter : ContentAlignment.MiddleCenter;
            }
        }

        public string ToolTip { get => tip?.GetToolTip(this) ?? ""; set => (tip ?? (tip = new ToolTip())).SetToolTip(this, value); }
        protected override void Dispose(bool disposing) { if (disposing) tip?.Dispose(); base.Dispose(disposing); }
    }

    public class GroupControl : GroupBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public class ProgressBarControl : ProgressBar
    {
        public RepositoryItemProgressBar Properties { get; } = new RepositoryItemProgressBar();
        public object EditValue
        {
            get => Value;
            set => Value = Math.Max(Minimum, Math.Min(Maximum, value == null || value is DBNull ? 0 : Convert.ToInt32(value)));
        }
    }

    /// <summary>A CheckedListBox bound to a data source; CheckedItems holds the checked DataRowViews.</summary>
    public class CheckedListBoxControl : CheckedListBox, ISupportInitialize
    {
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace DevExpress.XtraEditors.Controls
{
    public enum ButtonPredefines { Glyph, Combo, Ellipsis, Close }
    public enum TextEditStyles { Standard, DisableTextEditor, HideTextEditor }
    public enum CheckStyles { Standard, Radio, Style5 }

    public class EditorButton
    {
        public EditorButton(ButtonPredefines kind) { Kind = kind; }
        public ButtonPredefines Kind { get; }
    }

    public class LookUpColumnInfo
    {
        public LookUpColumnInfo(string fieldName, string caption) { FieldName = fieldName; Caption = caption; }
        public string FieldName { get; }
        public string Caption { get; }
    }

    /// <summary>A list with AddRange, the collection type of the suite's designers.</summary>
    public class ItemList<T> : Collection<T>
    {
        internal Action<T> Added;
        internal Action Changed;
        public void AddRange(T[] items) { foreach (var i in items) Add(i); }
        protected override void InsertItem(int index, T item) { base.InsertItem(index, item); Added?.Invoke(item); Changed?.Invoke(); }
        protected override void SetItem(int index, T item) { base.SetItem(index, item); Added?.Invoke(item); Changed?.Invoke(); }
        protected override void RemoveItem(int index) { base.RemoveItem(index); Changed?.Invoke(); }
        protected override void ClearItems() { base.ClearItems(); Changed?.Invoke(); }
    }
}

namespace DevExpress.XtraEditors.Repository
{
    public class MaskProperties
    {
        internal Action Changed;
        string editMask;
        public string EditMask { get => editMask; set { editMask = value; Changed?.Invoke(); } }
    }

    /// <summary>Editor settings; the owning editor applies them through Changed.</summary>
    public class RepositoryItem : Component, ISupportInitialize
    {
        internal Action Changed;
        public RepositoryItem() { Appearance.Changed = () => Changed?.Invoke(); }
        public string Name { get; set; }
        public bool AutoHeight { get; set; } = true;
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        protected void Set<T>(ref T field, T value) { field = value; Changed?.Invoke(); }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public class RepositoryItemTextEdit : RepositoryItem
    {
        bool readOnly;
        public bool ReadOnly { get => readOnly; set => Set(ref readOnly, value); }
        /// <summary>
        /// This setting is stored only and nothing here reads it, so it has none of the effect on
        /// null input that it has in DevExpress.
        /// </summary>
        public DefaultBoolean AllowNullInput { get; set; }
        public MaskProperties Mask { get; } = new MaskProperties();
    }

    public class RepositoryItemButtonEdit : RepositoryItemTextEdit
    {
        TextEditStyles textEditStyle;
        /// <summary>
        /// The buttons are kept in this list but never drawn, unlike DevExpress, which shows each
        /// one inside the editor.
        /// </summary>
        public ItemList<EditorButton> Buttons { get; } = new ItemList<EditorButton>();
        public TextEditStyles TextEditStyle { get => textEditStyle; set => Set(ref textEditStyle, value); }
    }

    public class RepositoryItemSpinEdit : RepositoryItemButtonEdit { }
    public class RepositoryItemColorEdit : RepositoryItemButtonEdit { }
    public class RepositoryItemColorPickEdit : RepositoryItemColorEdit { }

    public class RepositoryItemComboBox : RepositoryItemButtonEdit
    {
        internal RepositoryItemComboBox(ComboBox.ObjectCollection target) { Items = new ComboBoxItemCollection(target); }
        public ComboBoxItemCollection Items { get; }
        public bool AutoComplete { get; set; } = true;
    }

    /// <summary>The item list of a combo box, kept in step with the owning ComboBox.</summary>
    public class ComboBoxItemCollection : ItemList<object>
    {
        readonly ComboBox.ObjectCollection target;
        internal ComboBoxItemCollection(ComboBox.ObjectCollection target) { this.target = target; }
        protected override void InsertItem(int index, object item) { base.InsertItem(index, item); target?.Insert(index, item); }
        protected override void SetItem(int index, object item) { base.SetItem(index, item); if (target != null) target[index] = item; }
        protected override void RemoveItem(int index) { base.RemoveItem(index); target?.RemoveAt(index); }
        protected override void ClearItems() { base.ClearItems(); target?.Clear(); }
    }

    public class RepositoryItemLookUpEdit : RepositoryItemButtonEdit
    {
        object dataSource; string displayMember, valueMember;
        /// <summary>
        /// Columns, NullText, PopupSizeable, ShowFooter, ShowHeader and ShowLines are stored only.
        /// The LookUpEdit lists just the DisplayMember text, while DevExpress shows a popup grid of
        /// these columns.
        /// </summary>
        public ItemList<LookUpColumnInfo> Columns { get; } = new ItemList<LookUpColumnInfo>();
        public object DataSource { get => dataSource; set => Set(ref dataSource, value); }
        public string DisplayMember { get => displayMember; set => Set(ref displayMember, value); }
        public string ValueMember { get => valueMember; set => Set(ref valueMember, value); }
        public string NullText { get; set; }
        public bool PopupSizeable { get; set; }
        public bool ShowFooter { get; set; }
        public bool ShowHeader { get; set; }
        public bool ShowLines { get; set; }
    }

    public class RepositoryItemCheckEdit : RepositoryItem
    {
        string caption; DefaultBoolean allowHtmlDraw = DefaultBoolean.Default; int radioGroupIndex = -1;
        public string Caption { get => caption; set => Set(ref caption, value); }
        public DefaultBoolean AllowHtmlDraw { get => allowHtmlDraw; set => Set(ref allowHtmlDraw, value); }
        public int RadioGroupIndex { get => radioGroupIndex; set => Set(ref radioGroupIndex, value); }
        public CheckStyles CheckStyle { get; set; }
    }

    public class RepositoryItemToggleSwitch : RepositoryItem
    {
        string onText = "On", offText = "Off"; HorzAlignment glyphAlignment;
        public string OnText { get => onText; set => Set(ref onText, value); }
        public string OffText { get => offText; set => Set(ref offText, value); }
        public HorzAlignment GlyphAlignment { get => glyphAlignment; set => Set(ref glyphAlignment, value); }
    }

    public class RepositoryItemProgressBar : RepositoryItem { }

    /// <summary>A marquee bar editor; Stopped freezes the animation of the bars showing it.</summary>
    public class RepositoryItemMarqueeProgressBar : RepositoryItem
    {
        bool stopped;
        /// <summary>
        /// Stopped is stored and raises Changed, but no bar in these files reads it, so setting it
        /// does not freeze any animation as it does in DevExpress.
        /// </summary>
        public bool Stopped { get => stopped; set => Set(ref stopped, value); }
    }
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public enum ErrorType { Default, Information, Warning, Critical }

    /// <summary>An ErrorProvider that remembers which controls have errors so ClearErrors can clear them.</summary>
    public class DXErrorProvider : ErrorProvider, ISupportInitialize
    {
        readonly HashSet<Control> errors = new HashSet<Control>();
        public DXErrorProvider(IContainer container) : base(container) { }

        public new void SetError(Control control, string text)
        {
            if (string.IsNullOrEmpty(text)) errors.Remove(control); else errors.Add(control);
            base.SetError(control, text);
        }
        /// <summary>The standard ErrorProvider shows one icon for every kind of error.</summary>
        public void SetErrorType(Control control, ErrorType errorType) { }

        public void ClearErrors()
        {
            foreach (var c in new List<Control>(errors)) SetError(c, "");
        }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace DevExpress.XtraTab
{
    public class XtraTabControl : TabControl, ISupportInitialize
    {
        public XtraTabPage SelectedTabPage { get => SelectedTab as XtraTabPage; set => SelectedTab = value; }
        public int SelectedTabPageIndex { get => SelectedIndex; set => SelectedIndex = value; }

        internal void ShowImage(XtraTabPage page)
        {
            if (page.Image == null) return;
            if (ImageList == null) ImageList = new ImageList { ImageSize = new Size(16, 16), ColorDepth = ColorDepth.Depth32Bit };
            ImageList.Images.Add(page.Image);
            page.ImageIndex = ImageList.Images.Count - 1;
        }
        protected override void OnControlAdded(ControlEventArgs e) { base.OnControlAdded(e); if (e.Control is XtraTabPage p) ShowImage(p); }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }

    public class XtraTabPage : TabPage
    {
        Image image;
        public Image Image { get => image; set { image = value; (Parent as XtraTabControl)?.ShowImage(this); } }
    }
}
