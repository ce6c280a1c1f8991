// Stands in for DevExpress (XtraEditors): editors and containers built on WinForms controls, written from the parts' calls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Reflection;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using DevExpress.LookAndFeel;
using DevExpress.Utils;
using DevExpress.XtraEditors.Controls;
using DevExpress.XtraEditors.Repository;

namespace DevExpress.XtraEditors
{
    public enum LabelAutoSizeMode { Default, None, Horizontal, Vertical }
    public enum ImageAlignToText { None, LeftTop, LeftCenter, LeftBottom, RightTop, RightCenter, RightBottom, TopLeft, TopCenter, TopRight, BottomLeft, BottomCenter, BottomRight }
    public enum LineLocation { Default, Top, Bottom, Left, Right, Center }
    public enum FormBorderEffect { Default, None, Shadow, Glow }
    public enum ShowTabs { All, RGBModel, HSBModel, ColorWheelMode }
    public enum ImageLocation { Default, TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }

    /// <summary>Base of the editors and styled controls: a WinForms control with a tooltip and looks.</summary>
    public class BaseControl : Control, ISupportInitialize
    {
        string toolTip = "";
        SuperToolTip superTip;
        public BaseControl() { SetStyle(ControlStyles.SupportsTransparentBackColor | ControlStyles.OptimizedDoubleBuffer | ControlStyles.ResizeRedraw, true); }
        public string ToolTip { get => toolTip; set { toolTip = value ?? ""; ApplyToolTip(); } }
        public SuperToolTip SuperTip { get => superTip; set { superTip = value; ApplyToolTip(); } }
        public string ToolTipTitle { get; set; } = "";
        public ToolTipIconType ToolTipIconType { get; set; }
        public ToolTipAnchor ToolTipAnchor { get; set; }
        public DefaultBoolean AllowHtmlTextInToolTip { get; set; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public virtual AppearanceObject Appearance { get; } = new AppearanceObject();
        public virtual BorderStyles BorderStyle { get; set; }
        protected virtual void ApplyToolTip()
        {
            var text = toolTip != "" ? toolTip : superTip?.ToString() ?? "";
            ToolTipHelper.Set(this, text);
            foreach (Control c in Controls) ToolTipHelper.Set(c, text);
        }
        public virtual void BeginInit() { }
        public virtual void EndInit() { }

        // A control draws its own face, not a transparent colour that it, its parent or its Appearance gives (Mono draws a transparent
        // button with black edges, a disabled caption darker): the WinForms controls it is built on take the first opaque colour
        // from it up, again whenever it or any container above changes colour (a container with a colour of its own passes no change
        // of its parent on), and their own colour again once it is opaque. A text box keeps its own colour (BaseEdit); a button draws its own face (SimpleButton).
        Color face;
        readonly List<Control> above = new List<Control>();
        protected override void OnBackColorChanged(EventArgs e) { base.OnBackColorChanged(e); HandOnFace(); }
        void WatchAbove()
        {
            foreach (var c in above) { c.BackColorChanged -= AboveColourChanged; c.ParentChanged -= AboveMoved; }
            above.Clear();
            for (var p = Parent; p != null; p = p.Parent) { above.Add(p); p.BackColorChanged += AboveColourChanged; p.ParentChanged += AboveMoved; }
        }
        void AboveColourChanged(object sender, EventArgs e) => HandOnFace();
        void AboveMoved(object sender, EventArgs e) { WatchAbove(); HandOnFace(); }
        protected virtual void HandOnFace()
        {
            var given = face;
            face = SystemColors.Control;
            for (Control p = this; p != null; p = p.Parent) if (p.BackColor.A == 255) { face = p.BackColor; break; }
            foreach (Control c in Controls)
            {
                if (c is TextBoxBase) continue;
                if (c.BackColor == given && given != face) c.ResetBackColor();
                if (c.BackColor.A == 0) c.BackColor = face;
            }
        }

        // A control held at its parent's left ends at the parent's right edge (a page can be narrower than the designer's) as it is shown
        // and as its parent is resized, and takes its own width again where the parent has room.
        Control resizedParent;
        int widthBeforeNarrowed = -1;
        bool narrowing;
        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);
            if (resizedParent != null) resizedParent.Resize -= ParentResized;
            resizedParent = Parent;
            if (resizedParent != null) resizedParent.Resize += ParentResized;
            AboveMoved(this, e);
        }
        void ParentResized(object sender, EventArgs e) { if (IsHandleCreated) FitToParent(); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); FitToParent(); }
        protected override void OnResize(EventArgs e) { base.OnResize(e); if (!narrowing) widthBeforeNarrowed = -1; }
        internal virtual void FitToParent()
        {
            var width = widthBeforeNarrowed >= 0 ? widthBeforeNarrowed : Width;
            var room = Math.Max(1, ParentRoom(width));
            narrowing = true;
            try { Width = room; } finally { narrowing = false; }
            widthBeforeNarrowed = room < width ? width : -1;
        }

        /// <summary>The room from the left of a control held at its parent's left to the parent's edge (where the parent does not scroll and is no bar, whose editor keeps its item's width), at most width.</summary>
        internal int ParentRoom(int width) =>
            Parent == null || Parent is ToolStrip || Dock != DockStyle.None || (Anchor & AnchorStyles.Left) == 0 || Parent is ScrollableControl s && s.AutoScroll ? width : Math.Min(width, Parent.ClientSize.Width - Left);

        /// <summary>The room from the left of a control held at its parent's left to the next control in its row (a label with no text takes none), at most width.</summary>
        internal int RowRoom(int width, int height) =>
            Parent == null || (Anchor & AnchorStyles.Left) == 0 ? width : Parent.Controls.Cast<Control>().Where(c => c != this && !(c is LabelControl l && l.Text == "") && c.Left > Left && c.Left < Left + width && c.Top < Top + height && c.Bottom > Top).Select(c => c.Left - Left).DefaultIfEmpty(width).Min();

        /// <summary>The font for text that must fit in room pixels: Mono's sans font runs wider than the designers' one, so where
        /// the text overruns, its size steps down (to three quarters at most).</summary>
        internal static Font FitFont(Font font, string text, int room, TextFormatFlags flags = TextFormatFlags.Default)
        {
            var f = font;
            for (var size = font.Size - 0.25f; room > 0 && size >= font.Size * 0.75f && TextRenderer.MeasureText(text, f, Size.Empty, flags).Width > room; size -= 0.25f)
            {
                if (f != font) f.Dispose();
                f = new Font(font.FontFamily, size, font.Style);
            }
            return f;
        }
    }

    /// <summary>An editor: a BaseControl holding a plain WinForms editor, with EditValue kept in step with it.</summary>
    public class BaseEdit : BaseControl
    {
        object editValue;
        bool syncing;
        protected Control Editor;
        readonly RepositoryItem properties;

        public BaseEdit()
        {
            properties = CreateRepositoryItem();
            properties.OwnerEdit = this;
            properties.Appearance.Changed += (s, e) => ApplyAppearance();
            SetEditor(CreateEditor());
        }

        protected virtual RepositoryItem CreateRepositoryItem() => new RepositoryItem();
        protected virtual Control CreateEditor() => null;
        public RepositoryItem Properties => properties;
        public virtual string EditorTypeName => GetType().Name;

        protected void SetEditor(Control editor)
        {
            if (Editor != null) { Controls.Remove(Editor); Editor.Dispose(); }
            Editor = editor;
            if (editor == null) return;
            editor.Dock = DockStyle.Fill;
            editor.TextChanged += (s, e) => { if (!syncing) EditorChanged(); };
            editor.KeyDown += (s, e) => OnKeyDown(e);
            editor.KeyUp += (s, e) => OnKeyUp(e);
            editor.KeyPress += (s, e) => OnKeyPress(e);
            editor.Click += (s, e) => OnClick(e);
            editor.DoubleClick += (s, e) => OnDoubleClick(e);
            editor.MouseDown += (s, e) => OnMouseDown(e);
            editor.MouseUp += (s, e) => OnMouseUp(e);
            editor.MouseEnter += (s, e) => OnMouseEnter(e);
            editor.MouseLeave += (s, e) => OnMouseLeave(e);
            editor.GotFocus += (s, e) => InnerGotFocus(e);
            editor.LostFocus += (s, e) => InnerLostFocus(e);
            Controls.Add(editor);
            ApplyToolTip();
            ApplyAppearance();
        }

        /// <summary>The value: set it and the editor shows it; edit it and the value follows.</summary>
        [Bindable(true)]
        public virtual object EditValue { get => editValue; set => SetEditValue(value, true); }

        public event EventHandler EditValueChanged;
        public event ChangingEventHandler EditValueChanging;
        public event ConvertEditValueEventHandler ParseEditValue;
        public event ConvertEditValueEventHandler FormatEditValue;

        protected bool SetEditValue(object value, bool showInEditor)
        {
            if (Equals(value, editValue) || (value is string s && s == "" && editValue == null && !showInEditor)) { if (showInEditor) ShowValue(); return true; }
            var args = new ChangingEventArgs(editValue, value);
            OnEditValueChanging(args);
            if (args.Cancel) { ShowValue(); return false; }
            editValue = args.NewValue;
            if (showInEditor || !Equals(args.NewValue, value)) ShowValue();
            OnEditValueChanged();
            return true;
        }

        protected virtual void OnEditValueChanging(ChangingEventArgs e)
        {
            EditValueChanging?.Invoke(this, e);
            properties.RaiseEditValueChanging(this, e);
        }

        protected virtual void OnEditValueChanged()
        {
            EditValueChanged?.Invoke(this, EventArgs.Empty);
            properties.RaiseEditValueChanged(this, EventArgs.Empty);
            base.OnTextChanged(EventArgs.Empty);
        }

        /// <summary>Puts the value into the editor without raising a change back.</summary>
        protected void ShowValue()
        {
            syncing = true;
            try { ShowValueInEditor(editValue); } finally { syncing = false; }
        }

        protected virtual void ShowValueInEditor(object value) { if (Editor != null) Editor.Text = FormatValue(value); }
        protected virtual void EditorChanged() => SetEditValue(ParseText(Editor.Text), false);
        protected bool Syncing { get => syncing; set => syncing = value; }

        protected virtual string FormatValue(object value)
        {
            if (FormatEditValue != null) { var a = new ConvertEditValueEventArgs { Value = value }; FormatEditValue(this, a); if (a.Handled) return a.Value?.ToString() ?? ""; }
            return properties.DisplayFormat.Format(value);
        }

        protected virtual object ParseText(string text)
        {
            if (ParseEditValue != null) { var a = new ConvertEditValueEventArgs { Value = text }; ParseEditValue(this, a); if (a.Handled) return a.Value; }
            return text;
        }

        public override string Text { get => FormatValue(editValue); set => EditValue = value; }
        public bool ReadOnly { get => properties.ReadOnly; set => properties.ReadOnly = value; }
        public virtual void Reset() => EditValue = null;
        public override bool Focused => ContainsFocus;

        // Focus lives in the inner editor: its GotFocus/LostFocus are this editor's.
        protected override void OnGotFocus(EventArgs e) { if (Editor != null && Editor.CanFocus) Editor.Focus(); else base.OnGotFocus(e); }
        protected override void OnLostFocus(EventArgs e) { if (Editor == null || !Editor.CanFocus) base.OnLostFocus(e); }
        public new bool Focus() => Editor != null && Editor.CanFocus ? Editor.Focus() : base.Focus();
        void InnerGotFocus(EventArgs e) => base.OnGotFocus(e);
        void InnerLostFocus(EventArgs e) => base.OnLostFocus(e);

        /// <summary>Called when a setting of Properties changes.</summary>
        internal void PropertiesChanged() { ApplyProperties(); ApplyAppearance(); }
        protected virtual void ApplyProperties() { }

        protected virtual void ApplyAppearance()
        {
            if (Editor != null && properties != null) { properties.Appearance.ApplyTo(Editor); HandOnFace(); }
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); ApplyProperties(); ApplyAppearance(); }
        public override void EndInit() { ApplyProperties(); ApplyAppearance(); }

        // A text box does not take its parent's colour: a colour set on the editor (a highlight) is passed on, and the editor's colour is the box's.
        bool backColorSet;
        public override Color BackColor { get => Editor is TextBoxBase && !(this is ColorEdit) ? Editor.BackColor : base.BackColor; set { backColorSet = !value.IsEmpty && value != Color.Transparent; base.BackColor = value; } }
        protected override void OnBackColorChanged(EventArgs e)
        {
            base.OnBackColorChanged(e);
            if (!(Editor is TextBoxBase) || this is ColorEdit) return;
            if (backColorSet) Editor.BackColor = base.BackColor;
            // Mono's read-only box that is reset has no colour and asks this editor, which asks it back: it is reset editable, and takes its read-only colour again.
            else { var box = (TextBoxBase)Editor; var readOnly = box.ReadOnly; box.ReadOnly = false; box.ResetBackColor(); box.ReadOnly = readOnly; ApplyAppearance(); }
        }
    }

    public delegate void ConvertEditValueEventHandler(object sender, ConvertEditValueEventArgs e);

    public class TextEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTextEdit();
        public new RepositoryItemTextEdit Properties => (RepositoryItemTextEdit)base.Properties;
        protected override Control CreateEditor() => new TextBox { BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D };
        // A text box's size where the caller sets none, as WinForms'.
        protected override Size DefaultSize => new Size(100, 20);
        protected TextBox Box => Editor as TextBox;
        public override string EditorTypeName => "TextEdit";

        protected override void ApplyProperties()
        {
            if (Box == null) return;
            Box.ReadOnly = Properties.ReadOnly;
            Box.MaxLength = Properties.MaxLength > 0 ? Properties.MaxLength : 32767;
            Box.PasswordChar = Properties.PasswordChar;
            Box.UseSystemPasswordChar = Properties.UseSystemPasswordChar;
            Box.CharacterCasing = Properties.CharacterCasing;
            Box.BorderStyle = Properties.BorderStyle == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.Fixed3D;
            if (Properties.Appearance.Options.UseTextOptions || Properties.Appearance.TextOptions.HAlignment != HorzAlignment.Default)
                Box.TextAlign = Properties.Appearance.TextOptions.HAlignment == HorzAlignment.Center ? HorizontalAlignment.Center
                    : Properties.Appearance.TextOptions.HAlignment == HorzAlignment.Far ? HorizontalAlignment.Right : HorizontalAlignment.Left;
        }

        protected override void EditorChanged()
        {
            if (Box != null && !Properties.Mask.Accepts(Box.Text)) { ShowValue(); return; }
            base.EditorChanged();
        }

        protected override void OnLeave(EventArgs e) { base.OnLeave(e); if (Properties.DisplayFormat.FormatString != "") ShowValue(); }

        public int SelectionStart { get => Box?.SelectionStart ?? 0; set { if (Box != null) Box.SelectionStart = value; } }
        public int SelectionLength { get => Box?.SelectionLength ?? 0; set { if (Box != null) Box.SelectionLength = value; } }
        public void SelectAll() => Box?.SelectAll();
        public void Select(int start, int length) => Box?.Select(start, length);
        public void Copy() => Box?.Copy();
        public void Paste() => Box?.Paste();
        public void Cut() => Box?.Cut();
        public void Undo() => Box?.Undo();
    }

    public class MemoEdit : TextEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMemoEdit();
        public new RepositoryItemMemoEdit Properties => (RepositoryItemMemoEdit)base.Properties;
        protected override Control CreateEditor()
        {
            var t = new TextBox { Multiline = true, AutoSize = false, ScrollBars = ScrollBars.Vertical, AcceptsReturn = true, WordWrap = true };
            // Mono shrinks a new text box to one line when its handle is made: lay it out again afterwards
            t.HandleCreated += (s, e) => { if (IsHandleCreated) BeginInvoke(new Action(() => { t.Bounds = DisplayRectangle; })); };
            return t;
        }
        public override string EditorTypeName => "MemoEdit";

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (Box == null) return;
            Box.ScrollBars = Properties.ScrollBars;
            Box.WordWrap = Properties.WordWrap;
            Box.AcceptsReturn = Properties.AcceptsReturn;
            Box.AcceptsTab = Properties.AcceptsTab;
        }

        public string[] Lines
        {
            get => Box?.Lines ?? new string[0];
            set => EditValue = string.Join(Environment.NewLine, value ?? new string[0]);
        }
    }

    /// <summary>A text editor with buttons beside it (Properties.Buttons).</summary>
    public class ButtonEdit : TextEdit
    {
        protected readonly FlowLayoutPanel ButtonPanel = new FlowLayoutPanel { Dock = DockStyle.Right, AutoSize = true, AutoSizeMode = AutoSizeMode.GrowAndShrink, WrapContents = false, Margin = Padding.Empty, Padding = Padding.Empty };
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemButtonEdit();
        public new RepositoryItemButtonEdit Properties => (RepositoryItemButtonEdit)base.Properties;
        public override string EditorTypeName => "ButtonEdit";

        public ButtonEdit()
        {
            Controls.Add(ButtonPanel);
            ButtonPanel.SendToBack();
            Properties.Buttons.CollectionChanged += (s, e) => BuildButtons();
            BuildButtons();
        }

        protected virtual bool ShowsButtons => true;

        void BuildButtons()
        {
            ButtonPanel.Controls.Clear();
            if (!ShowsButtons) return;
            foreach (var eb in Properties.Buttons)
            {
                if (!eb.Visible) continue;
                // an editor's button draws its own grey face, as SimpleButton, wherever the editor stands
                var b = new Button { Text = ButtonText(eb), Width = eb.Width > 0 ? eb.Width : 20, Height = 20, Margin = Padding.Empty, Enabled = eb.Enabled, Tag = eb, FlatStyle = FlatStyle.System, Image = eb.ImageOptions.GetImage(), BackColor = SystemColors.Control };
                if (b.Image != null) b.Text = "";
                b.Click += (s, e) => PerformClick((EditorButton)((Control)s).Tag);
                ButtonPanel.Controls.Add(b);
            }
        }

        static string ButtonText(EditorButton b)
        {
            if (b.Caption != "") return b.Caption;
            switch (b.Kind)
            {
                case ButtonPredefines.Combo: case ButtonPredefines.DropDown: case ButtonPredefines.Down: return "▾";
                case ButtonPredefines.Ellipsis: return "…";
                case ButtonPredefines.Plus: return "+";
                case ButtonPredefines.Minus: return "-";
                case ButtonPredefines.Close: case ButtonPredefines.Delete: case ButtonPredefines.Clear: return "×";
                case ButtonPredefines.Search: return "⌕";
                case ButtonPredefines.OK: return "OK";
                case ButtonPredefines.Up: case ButtonPredefines.SpinUp: return "▴";
                case ButtonPredefines.Left: return "◂";
                case ButtonPredefines.Right: return "▸";
                default: return "";
            }
        }

        public event ButtonPressedEventHandler ButtonClick;

        public void PerformClick(EditorButton button)
        {
            var e = new ButtonPressedEventArgs(button);
            ButtonClick?.Invoke(this, e);
            Properties.RaiseButtonClick(this, e);
            OnButtonClick(button);
        }

        protected virtual void OnButtonClick(EditorButton button) { }

        protected override void ApplyProperties()
        {
            base.ApplyProperties();
            if (Box != null && Properties.TextEditStyle != TextEditStyles.Standard) Box.ReadOnly = true;
        }
    }

    public class PopupBaseEdit : ButtonEdit
    {
        public new RepositoryItemPopupBase Properties => (RepositoryItemPopupBase)base.Properties;
        public bool IsPopupOpen { get; protected set; }
        public virtual void ShowPopup() { IsPopupOpen = true; Properties.RaisePopup(this); }
        public virtual void ClosePopup() { IsPopupOpen = false; Properties.RaiseCloseUp(this); }
        public event EventHandler Popup { add => Properties.Popup += value; remove => Properties.Popup -= value; }
        public event EventHandler QueryPopUp { add => Properties.QueryPopUp += value; remove => Properties.QueryPopUp -= value; }
        public event EventHandler Closed { add => Properties.CloseUp += value; remove => Properties.CloseUp -= value; }
        protected override bool ShowsButtons => false;
    }

    /// <summary>A combo box: EditValue is the chosen item (or the typed text), SelectedIndex its place in Properties.Items.</summary>
    public class ComboBoxEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemComboBox();
        public new RepositoryItemComboBox Properties => (RepositoryItemComboBox)base.Properties;
        protected override Control CreateEditor()
        {
            var c = DateEdit.DrawnDisabled(new ComboBox { DropDownStyle = ComboBoxStyle.DropDown, IntegralHeight = false });
            c.SelectedIndexChanged += (s, e) => { if (Syncing || c.SelectedIndex < 0) return; if (Properties.ReadOnly) ShowValue(); else SetEditValue(Properties.Items[c.SelectedIndex], false); };
            // Mono raises DropDown again, before DroppedDown is true, when ShowPopup drops the list: the user's drop-down only opens the popup.
            c.DropDown += (s, e) => { if (!IsPopupOpen) base.ShowPopup(); };
            c.DropDownClosed += (s, e) => ClosePopup();
            return c;
        }
        ComboBox Combo => Editor as ComboBox;
        public override string EditorTypeName => "ComboBoxEdit";
        int lastIndex = -1;

        void FillItems()
        {
            if (Combo == null) return;
            Syncing = true;
            try
            {
                Combo.BeginUpdate();
                Combo.Items.Clear();
                foreach (var i in Properties.Items) Combo.Items.Add(i ?? "");
                Combo.EndUpdate();
                ShowValueInEditor(EditValue);
            }
            finally { Syncing = false; }
        }

        protected override void ApplyProperties()
        {
            if (Combo == null) return;
            Combo.DropDownStyle = Properties.TextEditStyle == TextEditStyles.Standard && !Properties.ReadOnly ? ComboBoxStyle.DropDown : ComboBoxStyle.DropDownList;
            Combo.MaxDropDownItems = Math.Max(1, Properties.DropDownRows);
            FillItems();
        }

        protected override void ShowValueInEditor(object value)
        {
            if (Combo == null) return;
            var i = Properties.Items.IndexOf(value);
            if (i < 0 && value != null) i = Properties.Items.IndexOf(value.ToString());
            if (i >= 0 && i < Combo.Items.Count) Combo.SelectedIndex = i;
            else { Combo.SelectedIndex = -1; if (Combo.DropDownStyle == ComboBoxStyle.DropDown) Combo.Text = FormatValue(value); }
        }

        protected override void EditorChanged()
        {
            if (Combo.SelectedIndex >= 0 && Combo.Text == Combo.Items[Combo.SelectedIndex].ToString()) return;
            base.EditorChanged();
        }

        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            var i = SelectedIndex;
            if (i != lastIndex) { lastIndex = i; OnSelectedIndexChanged(); }
        }

        protected virtual void OnSelectedIndexChanged()
        {
            SelectedIndexChanged?.Invoke(this, EventArgs.Empty);
            SelectedValueChanged?.Invoke(this, EventArgs.Empty);
            Properties.RaiseSelectedIndexChanged(this);
        }

        public event EventHandler SelectedIndexChanged;
        public event EventHandler SelectedValueChanged;

        public int SelectedIndex
        {
            get => Properties.Items.IndexOf(EditValue);
            set => EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value] : null;
        }

        public object SelectedItem
        {
            get => SelectedIndex >= 0 ? Properties.Items[SelectedIndex] : EditValue;
            set => EditValue = value;
        }

        public override void ShowPopup() { base.ShowPopup(); if (Combo != null && !Combo.DroppedDown && Combo.IsHandleCreated) Combo.DroppedDown = true; }
        public override void ClosePopup() { if (Combo != null && Combo.DroppedDown) Combo.DroppedDown = false; base.ClosePopup(); }
    }


    /// <summary>A date picker: EditValue is a DateTime or null.</summary>
    public class DateEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemDateEdit();
        public new RepositoryItemDateEdit Properties => (RepositoryItemDateEdit)base.Properties;
        protected virtual DateTimePickerFormat PickerFormat => DateTimePickerFormat.Short;
        protected override Control CreateEditor()
        {
            var p = DrawnDisabled(new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = " " });
            p.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(PickedValue(p.Value), false); ShowValue(); };
            return p;
        }
        protected DateTimePicker Picker => Editor as DateTimePicker;
        // Mono's date picker draws no disabled state, and its drop-down list a disabled one white with pale text: a disabled one is drawn as the other disabled editors are, its text grey on grey.
        internal static T DrawnDisabled<T>(T p) where T : Control
        {
            p.Paint += (s, e) =>
            {
                if (p.Enabled) return;
                var r = new Rectangle(2, 2, p.Width - 4 - SystemInformation.VerticalScrollBarWidth, p.Height - 4);
                e.Graphics.FillRectangle(SystemBrushes.Control, r);
                e.Graphics.DrawString(p.Text, p.Font, SystemBrushes.GrayText, r, StringFormat.GenericTypographic);
            };
            return p;
        }
        protected virtual object PickedValue(DateTime d) => d.Date;
        protected override void EditorChanged() { }

        protected override void ShowValueInEditor(object value)
        {
            if (Picker == null) return;
            if (value is DateTime d && d >= Picker.MinDate && d <= Picker.MaxDate)
            {
                Picker.CustomFormat = Properties.DisplayFormat.FormatString != "" ? Properties.DisplayFormat.FormatString : PickerFormat == DateTimePickerFormat.Time ? System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.LongTimePattern : System.Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern;
                Picker.Value = d;
            }
            else Picker.CustomFormat = " ";
        }

        public override object EditValue
        {
            get => base.EditValue;
            set => base.EditValue = value is string s ? (DateTime.TryParse(s, out var d) ? (object)d : null) : value;
        }

        public DateTime DateTime { get => EditValue is DateTime d ? d : DateTime.MinValue; set => EditValue = value; }
        public DateTime? DateTimeOffset => EditValue as DateTime?;
        public override string Text { get => EditValue is DateTime d ? d.ToString(Picker.CustomFormat.Trim() == "" ? "d" : Picker.CustomFormat) : ""; set => EditValue = value; }
    }

    /// <summary>A time picker: EditValue is a DateTime whose time is edited.</summary>
    public class TimeEdit : BaseSpinEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTimeEdit();
        public new RepositoryItemTimeEdit Properties => (RepositoryItemTimeEdit)base.Properties;
        protected override Control CreateEditor()
        {
            var p = DateEdit.DrawnDisabled(new DateTimePicker { Format = DateTimePickerFormat.Custom, CustomFormat = MaskFormat, ShowUpDown = true });
            p.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(p.Value, false); };
            return p;
        }
        DateTimePicker Picker => Editor as DateTimePicker;
        protected override void EditorChanged() { }
        // The value is shown and typed in the mask's format.
        string MaskFormat => Properties.Mask.EditMask;
        protected override void ApplyProperties() { if (Picker != null) Picker.CustomFormat = MaskFormat; }
        protected override void ShowValueInEditor(object value)
        {
            if (Picker != null && value is DateTime d && d >= Picker.MinDate && d <= Picker.MaxDate) Picker.Value = d;
        }
        public override object EditValue
        {
            get => base.EditValue;
            set => base.EditValue = value is string s ? (DateTime.TryParse(s, out var d) ? (object)d : null) : value is TimeSpan t ? DateTime.Today + t : value;
        }
        public DateTime Time { get => EditValue is DateTime d ? d : DateTime.MinValue; set => EditValue = value; }
        public override string Text { get => EditValue is DateTime d ? d.ToString(Properties.DisplayFormat.FormatString != "" ? Properties.DisplayFormat.FormatString : MaskFormat) : ""; set => EditValue = value; }
    }

    public class BaseSpinEdit : ButtonEdit
    {
        protected override bool ShowsButtons => false;
    }

    /// <summary>A number editor: EditValue is a decimal.</summary>
    public class SpinEdit : BaseSpinEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSpinEdit();
        public new RepositoryItemSpinEdit Properties => (RepositoryItemSpinEdit)base.Properties;
        protected override Control CreateEditor()
        {
            var n = new NumericUpDown { Minimum = decimal.MinValue, Maximum = decimal.MaxValue };
            n.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(n.Value, false); };
            return n;
        }
        NumericUpDown Spin => Editor as NumericUpDown;
        public SpinEdit() { base.EditValue = 0m; }
        protected override void EditorChanged() { if (decimal.TryParse(Spin.Text, out var d) && d >= Spin.Minimum && d <= Spin.Maximum) SetEditValue(d, false); }

        protected override void ApplyProperties()
        {
            if (Spin == null) return;
            var hasRange = Properties.MinValue != 0 || Properties.MaxValue != 0;
            Spin.Minimum = hasRange ? Properties.MinValue : decimal.MinValue;
            Spin.Maximum = hasRange ? Properties.MaxValue : decimal.MaxValue;
            Spin.Increment = Properties.Increment;
            Spin.DecimalPlaces = Properties.IsFloatValue ? 2 : 0;
            Spin.ReadOnly = Properties.ReadOnly;
            ShowValue();
        }

        protected override void ShowValueInEditor(object value)
        {
            if (Spin == null) return;
            var d = Value;
            Spin.Value = Math.Max(Spin.Minimum, Math.Min(Spin.Maximum, d));
        }

        public override object EditValue
        {
            get => base.EditValue;
            set => base.EditValue = value == null ? null : value is decimal ? value : decimal.TryParse(value.ToString(), out var d) ? d : value is IConvertible ? Convert.ToDecimal(value) : value;
        }

        public decimal Value
        {
            get { try { return EditValue == null ? 0 : Convert.ToDecimal(EditValue); } catch { return 0; } }
            set => EditValue = value;
        }

        public event EventHandler ValueChanged { add => EditValueChanged += value; remove => EditValueChanged -= value; }
        public override string Text { get => EditValue == null ? "" : FormatValue(EditValue); set => EditValue = value; }
    }

    /// <summary>A colour editor: EditValue is a Color, picked with the colour dialog.</summary>
    public class ColorEdit : PopupBaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemColorEdit();
        public new RepositoryItemColorEdit Properties => (RepositoryItemColorEdit)base.Properties;
        protected override bool ShowsButtons => true;
        protected override void OnButtonClick(EditorButton button) => PickColor();
        protected override void ApplyProperties() { base.ApplyProperties(); if (Box != null) { Box.ReadOnly = true; Box.Cursor = Cursors.Hand; } }
        protected override void OnClick(EventArgs e) { base.OnClick(e); PickColor(); }
        public ColorEdit() { base.EditValue = Color.Empty; ShowValue(); }
        protected override void EditorChanged() { }

        public void PickColor()
        {
            if (Properties.ReadOnly) return;
            ShowPopup();
            using (var d = new ColorDialog { Color = Color, FullOpen = true })
                if (d.ShowDialog(FindForm()) == DialogResult.OK) Color = d.Color;
            ClosePopup();
        }

        protected override void ShowValueInEditor(object value)
        {
            if (Editor == null) return;
            var c = Color;
            if (Box != null) Box.BackColor = c.IsEmpty || c.A == 0 ? SystemColors.Window : c;
            Editor.ForeColor = c.GetBrightness() < 0.5 && c.A > 0 ? Color.White : Color.Black;
            Editor.Text = c.IsEmpty ? "" : c.IsNamedColor ? c.Name : $"{c.R}, {c.G}, {c.B}";
        }

        public override object EditValue
        {
            get => Properties.StoreColorAsInteger ? (object)Color.ToArgb() : base.EditValue;
            set => base.EditValue = value is int i ? Color.FromArgb(i) : value is string s ? ParseColor(s) : value ?? Color.Empty;
        }

        static Color ParseColor(string s)
        {
            var parts = s.Split(',');
            if (parts.Length >= 3 && parts.All(p => int.TryParse(p.Trim(), out _)))
            {
                var n = parts.Select(p => int.Parse(p.Trim())).ToArray();
                return n.Length == 4 ? Color.FromArgb(n[0], n[1], n[2], n[3]) : Color.FromArgb(n[0], n[1], n[2]);
            }
            return s == "" ? Color.Empty : Color.FromName(s);
        }

        public Color Color { get => base.EditValue is Color c ? c : Color.Empty; set => EditValue = value; }
        public override string Text { get => Editor?.Text ?? ""; set => EditValue = value; }
    }

    public class ColorPickEdit : ColorEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemColorPickEdit();
        public new RepositoryItemColorPickEdit Properties => (RepositoryItemColorPickEdit)base.Properties;
    }

    /// <summary>A drop-down list of check boxes: EditValue is the checked values joined by the separator.</summary>
    public class CheckedComboBoxEdit : PopupBaseEdit
    {
        ToolStripDropDown popup;
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckedComboBoxEdit();
        public new RepositoryItemCheckedComboBoxEdit Properties => (RepositoryItemCheckedComboBoxEdit)base.Properties;
        protected override bool ShowsButtons => true;
        protected override void OnButtonClick(EditorButton button) => ShowPopup();
        protected override void ApplyProperties() { base.ApplyProperties(); if (Box != null) Box.ReadOnly = true; }
        protected override void OnClick(EventArgs e) { base.OnClick(e); if (!IsPopupOpen) ShowPopup(); }
        protected override void EditorChanged() { }
        string Separator => Properties.SeparatorChar + " ";

        public CheckedComboBoxEdit() { Properties.Items.CollectionChanged += (s, e) => { if (!Syncing) RefreshEditValue(); }; }

        public override void ShowPopup()
        {
            base.ShowPopup();
            var list = new CheckedListBox { CheckOnClick = true, BorderStyle = System.Windows.Forms.BorderStyle.None, Width = Math.Max(Width, 120) };
            foreach (var i in Properties.Items) list.Items.Add(i, i.CheckState);
            list.Height = Math.Min(300, Math.Max(1, list.Items.Count) * list.ItemHeight + 6);
            list.ItemCheck += (s, e) =>
            {
                Properties.Items[e.Index].CheckState = e.NewValue;
                Properties.RaiseItemCheck(this, e);
                RefreshEditValue();
            };
            popup = new ToolStripDropDown { Padding = Padding.Empty };
            popup.Items.Add(new ToolStripControlHost(list) { Padding = Padding.Empty, AutoSize = false, Size = list.Size });
            // disposed on its own thread once closed: from the finalizer Mono's host would dispose the list off it
            popup.Closed += (s, e) => { ClosePopup(); ((Control)s).BeginInvoke(new Action(((Control)s).Dispose)); };
            popup.Show(this, new Point(0, Height));
        }

        public override void ClosePopup() { if (popup != null && popup.Visible) popup.Close(); popup = null; base.ClosePopup(); }

        void RefreshEditValue()
        {
            Syncing = true;
            try { SetEditValue(string.Join(Separator, Properties.Items.Where(i => i.CheckState == CheckState.Checked).Select(i => i.Value?.ToString())), true); }
            finally { Syncing = false; }
        }

        protected override void ShowValueInEditor(object value)
        {
            if (Box != null) Box.Text = string.Join(Separator, Properties.Items.Where(i => i.CheckState == CheckState.Checked).Select(i => i.ToString()));
        }

        public override object EditValue
        {
            get => base.EditValue;
            set
            {
                if (!Syncing)
                {
                    var parts = (value?.ToString() ?? "").Split(Properties.SeparatorChar).Select(p => p.Trim()).ToList();
                    foreach (var i in Properties.Items) i.CheckState = parts.Contains(i.Value?.ToString()) ? CheckState.Checked : CheckState.Unchecked;
                }
                base.EditValue = value;
            }
        }

        public void SetEditValue(object value) => EditValue = value;
        public void CheckAll() { foreach (var i in Properties.Items) i.CheckState = CheckState.Checked; RefreshEditValue(); }
        public override string Text { get => EditValue?.ToString() ?? ""; set => EditValue = value; }
    }

    /// <summary>A check box (or radio button when Properties.CheckStyle is Radio, or RadioGroupIndex is set).</summary>
    public class CheckEdit : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemCheckEdit();
        public new RepositoryItemCheckEdit Properties => (RepositoryItemCheckEdit)base.Properties;
        bool radio;
        protected override Control CreateEditor()
        {
            ButtonBase b = radio ? (ButtonBase)new RadioButton { AutoCheck = false } : new CheckBox { AutoCheck = false };
            b.Click += (s, e) => Toggle();
            return b;
        }
        public CheckEdit() { base.EditValue = false; ShowValue(); }
        // The caption is made smaller where it would run past the box (Mono's check box puts 19 pixels before its text); the font it made before is disposed.
        Font captionFont;
        protected override void ApplyAppearance()
        {
            base.ApplyAppearance();
            if (Editor == null) return;
            var font = Properties.Appearance.GetFont(Font);
            var fitted = FitFont(font, Properties.Caption ?? "", Width - 19);
            if (fitted != font && font != Font && font != Properties.Appearance.Font) font.Dispose();
            Editor.Font = fitted;
            if (captionFont != fitted) captionFont?.Dispose();
            captionFont = fitted != Font && fitted != Properties.Appearance.Font ? fitted : null;
        }
        protected override void OnResize(EventArgs e) { base.OnResize(e); ApplyAppearance(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); ApplyAppearance(); }
        protected override void EditorChanged() { }

        void Toggle()
        {
            if (Properties.ReadOnly) return;
            if (IsRadio && Checked) return;
            if (Properties.AllowGrayed)
                CheckState = CheckState == CheckState.Unchecked ? CheckState.Checked : CheckState == CheckState.Checked ? CheckState.Indeterminate : CheckState.Unchecked;
            else Checked = !Checked;
        }

        bool IsRadio => Properties.CheckStyle == CheckStyles.Radio || Properties.CheckBoxOptions.Style == CheckBoxStyle.Radio || Properties.RadioGroupIndex >= 0;

        protected override void ApplyProperties()
        {
            if (Properties.CheckStyle == CheckStyles.Radio || Properties.CheckBoxOptions.Style == CheckBoxStyle.Radio) { if (!radio) { radio = true; SetEditor(CreateEditor()); } }
            else if (radio) { radio = false; SetEditor(CreateEditor()); }
            if (Editor != null) Editor.Text = Properties.Caption;
            ShowValue();
            if (Properties.AutoWidth && Editor != null && IsHandleCreated) Width = RowRoom(TextRenderer.MeasureText(Properties.Caption, Font).Width + 24, Height);
        }

        protected override void ShowValueInEditor(object value)
        {
            if (Editor is CheckBox cb) { cb.CheckState = CheckState; cb.Text = Properties.Caption; }
            else if (Editor is RadioButton rb) { rb.Checked = Checked; rb.Text = Properties.Caption; }
        }

        public override string Text { get => Properties.Caption; set { Properties.Caption = value; base.OnTextChanged(EventArgs.Empty); } }

        public bool Checked
        {
            get => CheckState == CheckState.Checked;
            set => EditValue = value ? Properties.ValueChecked : Properties.ValueUnchecked;
        }

        public CheckState CheckState
        {
            get => Equals(EditValue, Properties.ValueChecked) || (EditValue is bool b && b && Properties.ValueChecked is bool) ? CheckState.Checked
                 : Equals(EditValue, Properties.ValueUnchecked) || Equals(EditValue, false) ? CheckState.Unchecked : CheckState.Indeterminate;
            set => EditValue = value == CheckState.Checked ? Properties.ValueChecked : value == CheckState.Unchecked ? Properties.ValueUnchecked : Properties.ValueGrayed;
        }

        public event EventHandler CheckedChanged;
        public event EventHandler CheckStateChanged;

        protected override void OnEditValueChanged()
        {
            if (Checked && Properties.RadioGroupIndex >= 0 && Parent != null)
                foreach (var other in Parent.Controls.OfType<CheckEdit>())
                    if (other != this && other.Properties.RadioGroupIndex == Properties.RadioGroupIndex && other.Checked) other.Checked = false;
            base.OnEditValueChanged();
            CheckedChanged?.Invoke(this, EventArgs.Empty);
            CheckStateChanged?.Invoke(this, EventArgs.Empty);
            Properties.RaiseCheckedChanged(this);
        }

        public void Toggle(bool value) => Checked = value;
    }

    /// <summary>A set of radio buttons from Properties.Items: EditValue is the chosen item's Value.</summary>
    public class RadioGroup : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemRadioGroup();
        public new RepositoryItemRadioGroup Properties => (RepositoryItemRadioGroup)base.Properties;
        protected override Control CreateEditor() => new TableLayoutPanel { Margin = Padding.Empty };
        TableLayoutPanel Table => (TableLayoutPanel)Editor;
        protected override void EditorChanged() { }
        int built = -1;
        int lastIndex = -1;

        protected override void ApplyProperties()
        {
            var key = Properties.Items.Count * 1000 + Properties.Columns;
            if (key != built || Table.Controls.Count != Properties.Items.Count) { built = key; Build(); }
            ShowValue();
        }

        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); ApplyProperties(); }
        protected override void OnResize(EventArgs e) { base.OnResize(e); if (Properties.Columns == 0 && Properties.Items.Count > 0) Build(); }

        void Build()
        {
            Table.SuspendLayout();
            Table.Controls.Clear();
            int n = Properties.Items.Count;
            int cols = Properties.Columns > 0 ? Math.Min(Properties.Columns, Math.Max(1, n)) : (Width >= Height * 2 ? Math.Max(1, n) : 1);
            int rows = Math.Max(1, (n + cols - 1) / cols);
            Table.ColumnStyles.Clear(); Table.RowStyles.Clear();
            Table.ColumnCount = cols; Table.RowCount = rows;
            for (int c = 0; c < cols; c++) Table.ColumnStyles.Add(new ColumnStyle(SizeType.Percent, 100f / cols));
            for (int r = 0; r < rows; r++) Table.RowStyles.Add(new RowStyle(SizeType.Percent, 100f / rows));
            for (int i = 0; i < n; i++)
            {
                var item = Properties.Items[i];
                var rb = new RadioButton { Text = item.Description, AutoCheck = false, Enabled = item.Enabled, Tag = i, Dock = DockStyle.Fill, Margin = new Padding(2, 0, 2, 0) };
                rb.Click += (s, e) => { if (!Properties.ReadOnly) SelectedIndex = (int)((Control)s).Tag; OnClick(e); };
                Table.Controls.Add(rb, i % cols, i / cols);
            }
            Table.ResumeLayout();
            ShowValue();
        }

        protected override void ShowValueInEditor(object value)
        {
            var sel = SelectedIndex;
            foreach (RadioButton rb in Table.Controls)
            {
                var i = (int)rb.Tag;
                rb.Checked = i == sel;
                if (i < Properties.Items.Count) rb.Text = Properties.Items[i].Description;
            }
        }

        // The index picked last, for items that share a value (such as the null of RadioGroupItem(null, text)).
        int selected = -1;
        public int SelectedIndex
        {
            get => selected >= 0 && selected < Properties.Items.Count && Equals(Properties.Items[selected].Value, EditValue) ? selected : Properties.Items.GetItemIndexByValue(EditValue);
            set { selected = value; EditValue = value >= 0 && value < Properties.Items.Count ? Properties.Items[value].Value : null; ShowValue(); RaiseIndexChanged(); }
        }

        public event EventHandler SelectedIndexChanged;

        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            RaiseIndexChanged();
        }

        void RaiseIndexChanged()
        {
            var i = SelectedIndex;
            if (i != lastIndex) { lastIndex = i; SelectedIndexChanged?.Invoke(this, EventArgs.Empty); Properties.RaiseSelectedIndexChanged(this); }
        }

        public override string Text { get => SelectedIndex >= 0 ? Properties.Items[SelectedIndex].Description : ""; set { } }
    }

    /// <summary>A slider: EditValue is its int Value.</summary>
    public class TrackBarControl : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemTrackBar();
        public new RepositoryItemTrackBar Properties => (RepositoryItemTrackBar)base.Properties;
        protected override Control CreateEditor()
        {
            var t = new TrackBar { AutoSize = false };
            t.ValueChanged += (s, e) => { if (!Syncing) SetEditValue(t.Value, false); };
            return t;
        }
        TrackBar Bar => (TrackBar)Editor;
        public TrackBarControl() { base.EditValue = 0; }
        protected override void EditorChanged() { }
        protected override void ApplyProperties()
        {
            Bar.Minimum = Math.Min(Properties.Minimum, Properties.Maximum);
            Bar.Maximum = Properties.Maximum;
            Bar.TickFrequency = Math.Max(1, Properties.TickFrequency);
            Bar.SmallChange = Properties.SmallChange;
            Bar.LargeChange = Properties.LargeChange;
            Bar.TickStyle = Properties.TickStyle;
            Bar.Orientation = Properties.Orientation;
            ShowValue();
        }
        protected override void ShowValueInEditor(object value) => Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, Value));
        public int Value { get { try { return Convert.ToInt32(EditValue); } catch { return 0; } } set => EditValue = value; }
        public event EventHandler ValueChanged;
        protected override void OnEditValueChanged() { base.OnEditValueChanged(); ValueChanged?.Invoke(this, EventArgs.Empty); Properties.RaiseValueChanged(this); }
        public override string Text { get => Value.ToString(); set { } }
    }

    /// <summary>A progress bar: Position moves between Minimum and Maximum.</summary>
    public class ProgressBarControl : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemProgressBar();
        public new RepositoryItemProgressBar Properties => (RepositoryItemProgressBar)base.Properties;
        protected override Control CreateEditor() => new ProgressBar();
        ProgressBar Bar => (ProgressBar)Editor;
        public ProgressBarControl() { base.EditValue = 0; }
        protected override void EditorChanged() { }
        protected override void ApplyProperties() { Bar.Minimum = Math.Min(Properties.Minimum, Properties.Maximum); Bar.Maximum = Properties.Maximum; Bar.Step = Properties.Step; ShowValue(); }
        protected override void ShowValueInEditor(object value) => Bar.Value = Math.Max(Bar.Minimum, Math.Min(Bar.Maximum, Position));
        public int Position { get { try { return Convert.ToInt32(EditValue); } catch { return 0; } } set => EditValue = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value)); }
        public void Increment(int value) => Position += value;
        public override string Text { get => Position.ToString(); set { } }
    }

    /// <summary>A running (marquee) progress bar, with an optional caption in Text.</summary>
    public class MarqueeProgressBarControl : BaseEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemMarqueeProgressBar();
        public new RepositoryItemMarqueeProgressBar Properties => (RepositoryItemMarqueeProgressBar)base.Properties;
        protected override Control CreateEditor() => new ProgressBar { Style = ProgressBarStyle.Marquee, MarqueeAnimationSpeed = 100 };
        ProgressBar Bar => (ProgressBar)Editor;
        protected override void EditorChanged() { }
        protected override void ShowValueInEditor(object value) { }
        protected override void ApplyProperties()
        {
            Bar.Style = Properties.Stopped ? ProgressBarStyle.Continuous : ProgressBarStyle.Marquee;
            Bar.MarqueeAnimationSpeed = Properties.MarqueeAnimationSpeed;
        }
        public override string Text { get => EditValue?.ToString() ?? ""; set => EditValue = value; }
    }

    /// <summary>Link text shown in a text box; clicking it raises OpenLink and opens the link.</summary>
    public class HyperLinkEdit : ButtonEdit
    {
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemHyperLinkEdit();
        public new RepositoryItemHyperLinkEdit Properties => (RepositoryItemHyperLinkEdit)base.Properties;
        protected override bool ShowsButtons => false;
        public event OpenLinkEventHandler OpenLink;
        public void ShowBrowser()
        {
            var e = new OpenLinkEventArgs(EditValue);
            OpenLink?.Invoke(this, e);
            Properties.RaiseOpenLink(this, e);
            if (!e.Handled && e.EditValue != null) try { System.Diagnostics.Process.Start(e.EditValue.ToString()); } catch { }
        }
        protected override void OnDoubleClick(EventArgs e) { base.OnDoubleClick(e); ShowBrowser(); }
    }

    /// <summary>A search box: its text filters its Client (a TreeList) as the user types.</summary>
    public class SearchControl : ButtonEdit
    {
        readonly Timer delay = new Timer();
        protected override RepositoryItem CreateRepositoryItem() => new RepositoryItemSearchControl();
        public new RepositoryItemSearchControl Properties => (RepositoryItemSearchControl)base.Properties;
        protected override bool ShowsButtons => false;
        public SearchControl() { delay.Tick += (s, e) => { delay.Stop(); ApplyFind(); }; }
        public ISearchControlClient Client { get; set; }
        protected override void OnEditValueChanged()
        {
            base.OnEditValueChanged();
            if (Properties.FindDelay <= 0) ApplyFind();
            else { delay.Stop(); delay.Interval = Properties.FindDelay; delay.Start(); }
        }
        public void ApplyFind() => Client?.ApplyFindFilter(Text);
    }

    public interface ISearchControlClient
    {
        void ApplyFindFilter(string filter);
    }

    /// <summary>A label that paints its text with Appearance, sizing itself by AutoSizeMode.</summary>
    public class LabelControl : BaseControl
    {
        LabelAutoSizeMode autoSizeMode = LabelAutoSizeMode.Default;
        public LabelControl() { SetStyle(ControlStyles.Selectable, false); TabStop = false; BackColor = Color.Transparent; Appearance.Changed += (s, e) => { Fit(); Invalidate(); }; ImageOptions.Changed = () => { Fit(); Invalidate(); }; }
        public LabelAutoSizeMode AutoSizeMode { get => autoSizeMode; set { autoSizeMode = value; Fit(); } }
        public bool AllowHtmlString { get; set; }
        public LineLocation LineLocation { get; set; }
        public bool LineVisible { get; set; }
        public LabelImageOptions ImageOptions { get; } = new LabelImageOptions();
        public ImageAlignToText ImageAlignToText { get; set; }
        public AppearanceObject AppearanceHovered { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public virtual bool UseMnemonic { get; set; } = true;
        public bool AutoEllipsis { get; set; }

        // An HTML string's <br> breaks the line; its other tags are not shown.
        protected string ShownText => AllowHtmlString ? Regex.Replace(Regex.Replace(Text ?? "", "<br\\s*/?>", "\n", RegexOptions.IgnoreCase), "<[^>]*>", "") : Text ?? "";
        Font fitted, appearanceFont, appearanceFrom;
        protected Font ShownFont => fitted ?? AppearanceFont;
        // The label's font with its Appearance's size and style, made once for each change; the one it replaces is disposed.
        Font AppearanceFont
        {
            get
            {
                var from = Appearance.Font ?? base.Font;
                var size = from.Size + Appearance.FontSizeDelta;
                var style = from.Style | Appearance.FontStyleDelta;
                if (appearanceFont != null && (appearanceFrom != from || appearanceFont.Size != size || appearanceFont.Style != style)) { appearanceFont.Dispose(); appearanceFont = null; }
                if (size == from.Size && style == from.Style) return from;
                if (appearanceFont == null) { appearanceFrom = from; appearanceFont = Appearance.GetFont(base.Font); }
                return appearanceFont;
            }
        }
        /// <summary>The font the text is drawn with: the label's font with its Appearance, made smaller where the text is fitted.</summary>
        public override Font Font { get => ShownFont; set => base.Font = value; }

        void Fit()
        {
            if (Parent == null) return;
            fitted?.Dispose();
            fitted = null;
            var flags = Appearance.TextOptions.Flags(autoSizeMode == LabelAutoSizeMode.Vertical || autoSizeMode == LabelAutoSizeMode.None) | TextFormatFlags.NoPadding;
            var img = ImageOptions.GetImage();
            var extra = img != null ? img.Width + 4 : 0;
            // A fixed-size label whose text runs past its box (less the 3 pixels right-aligned text keeps free) is drawn smaller.
            if (autoSizeMode == LabelAutoSizeMode.None)
            {
                var box = new Size(Math.Max(1, Width - Padding.Horizontal - extra - 3), int.MaxValue);
                if (TextRenderer.MeasureText(ShownText, ShownFont, box, flags).Height <= Height - Padding.Vertical) return;
                var f = FitFont(ShownFont, ShownText, box.Width, flags & ~TextFormatFlags.WordBreak);
                if (f != ShownFont) fitted = f;
            }
            // Docked to the top or bottom edge, the label's height follows its text.
            else if (autoSizeMode == LabelAutoSizeMode.Vertical || Dock == DockStyle.Top || Dock == DockStyle.Bottom)
            {
                var s = TextRenderer.MeasureText(ShownText == "" ? " " : ShownText, ShownFont, new Size(Math.Max(1, Width - Padding.Horizontal - extra), int.MaxValue), flags);
                Height = Math.Max(s.Height, img?.Height ?? 0) + Padding.Vertical;
            }
            else if (Dock == DockStyle.None || Dock == DockStyle.Left || Dock == DockStyle.Right)
            {
                var s = TextRenderer.MeasureText(ShownText == "" ? " " : ShownText, ShownFont, Size.Empty, flags & ~TextFormatFlags.WordBreak);
                var width = ShownText == "" && img == null ? 0 : s.Width + Padding.Horizontal + extra + 3; // a label with no text takes no room
                // A label held at the left ends where the next control in its row begins or its parent ends; its text is made smaller where it would run on.
                // One whose parent places it (a parent with a layout of its own) is as wide as its text: the parent makes room for it.
                var room = PlacedByParent ? width : RowRoom(ParentRoom(width), s.Height);
                var f = room < width ? FitFont(ShownFont, ShownText, room - (width - s.Width), flags & ~TextFormatFlags.WordBreak) : ShownFont;
                if (f != ShownFont) fitted = f;
                var size = new Size(Math.Min(width, room), Math.Max(s.Height, img?.Height ?? 0) + Padding.Vertical);
                if (size != Size) Size = size; // the same size set again would move an anchored label
            }
        }

        bool PlacedByParent => Parent?.GetType().GetMethod("OnLayout", BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { typeof(LayoutEventArgs) }, null).DeclaringType.Assembly is Assembly a && a != typeof(Control).Assembly;

        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Fit(); Invalidate(); }
        protected override void OnFontChanged(EventArgs e) { base.OnFontChanged(e); Fit(); }
        protected override void OnParentChanged(EventArgs e) { base.OnParentChanged(e); Fit(); }
        // Shown, and as its parent is resized, the label and the controls in its row are where the layout put them.
        internal override void FitToParent() => Fit();
        protected override void OnResize(EventArgs e) { base.OnResize(e); if (autoSizeMode == LabelAutoSizeMode.Vertical || autoSizeMode == LabelAutoSizeMode.None) Fit(); Invalidate(); }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var r = new Rectangle(Padding.Left, Padding.Top, Width - Padding.Horizontal, Height - Padding.Vertical);
            if (!Appearance.BackColor.IsEmpty) using (var b = new SolidBrush(Appearance.BackColor)) e.Graphics.FillRectangle(b, ClientRectangle);
            var img = ImageOptions.GetImage();
            if (img != null) { e.Graphics.DrawImage(img, r.X, r.Y + (r.Height - img.Height) / 2, img.Width, img.Height); r.X += img.Width + 4; r.Width -= img.Width + 4; }
            var fore = Enabled ? (Appearance.ForeColor.IsEmpty ? ForeColor : Appearance.ForeColor) : SystemColors.GrayText;
            // Text starts at the label's left edge, in the width it was measured in (Mono's renderer would indent it 3 pixels);
            // Mono draws right-aligned text up to 3 pixels past its box, so that box ends 3 pixels earlier; it draws the last line's
            // descenders and a right-aligned last character past the box it would clip to, so only the label's edges clip the text.
            var flags = Appearance.TextOptions.Flags(autoSizeMode == LabelAutoSizeMode.Vertical || autoSizeMode == LabelAutoSizeMode.None) | TextFormatFlags.NoPadding | TextFormatFlags.NoClipping;
            if ((flags & TextFormatFlags.Right) != 0) r.Width -= 3;
            TextRenderer.DrawText(e.Graphics, ShownText, ShownFont, r, fore, flags);
            if (LineVisible) e.Graphics.DrawLine(SystemPens.ControlDark, 0, Height - 1, Width, Height - 1);
        }
    }


    public class LabelImageOptions : ImageCollectionImageOptions
    {
        public ImageAlignToText Alignment { get; set; }
    }

    public class HyperlinkClickEventArgs : EventArgs
    {
        public string Link { get; set; }
        public string Text { get; set; }
        public MouseEventArgs MouseArgs { get; set; }
    }
    public delegate void HyperlinkClickEventHandler(object sender, HyperlinkClickEventArgs e);

    /// <summary>A label whose &lt;href=...&gt;text&lt;/href&gt; parts are links; clicking one raises HyperlinkClick.</summary>
    public class HyperlinkLabelControl : LabelControl
    {
        static readonly Regex Href = new Regex("<href\\s*=\\s*\"?([^\">]*)\"?>(.*?)</href>", RegexOptions.IgnoreCase);
        public HyperlinkLabelControl() { Cursor = Cursors.Hand; AllowHtmlString = true; }
        public event HyperlinkClickEventHandler HyperlinkClick;
        public AppearanceObject LinkAppearance { get; } = new AppearanceObject();

        protected override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            var m = Href.Match(Text ?? "");
            var link = m.Success ? m.Groups[1].Value : Text;
            var text = m.Success ? m.Groups[2].Value : Text;
            HyperlinkClick?.Invoke(this, new HyperlinkClickEventArgs { Link = link, Text = text, MouseArgs = e });
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            var text = Regex.Replace(Href.Replace(Text ?? "", "$2"), "<[^>]*>", "");
            var fore = Enabled ? (LinkAppearance.ForeColor.IsEmpty ? Color.Blue : LinkAppearance.ForeColor) : SystemColors.GrayText;
            using (var f = new Font(ShownFont, ShownFont.Style | FontStyle.Underline))
                TextRenderer.DrawText(e.Graphics, text, f, ClientRectangle, fore, Appearance.TextOptions.Flags(false));
        }
    }

    public class SimpleButtonImageOptions : ImageCollectionImageOptions
    {
        public ImageAlignToText ImageToTextAlignment { get; set; }
        public int ImageToTextIndent { get; set; }
        public ImageLocation Location { get; set; }
        public object ImageList { get => Images; set => Images = value; }
    }

    /// <summary>A push button; Click, DialogResult and AcceptButton/CancelButton work as on a WinForms button.</summary>
    public class SimpleButton : BaseControl, IButtonControl
    {
        readonly Button button = new Button { Dock = DockStyle.Fill, UseVisualStyleBackColor = true };
        public SimpleButton()
        {
            button.Click += (s, e) => OnClick(e);
            button.MouseDown += (s, e) => OnMouseDown(e);
            button.MouseUp += (s, e) => OnMouseUp(e);
            button.KeyDown += (s, e) => OnKeyDown(e);
            button.MouseEnter += (s, e) => OnMouseEnter(e);
            button.MouseLeave += (s, e) => OnMouseLeave(e);
            button.MouseHover += (s, e) => OnMouseHover(e);
            button.MouseMove += (s, e) => OnMouseMove(e);
            button.Paint += (s, e) => { if (Html) DrawHtml(e.Graphics); };
            Controls.Add(button);
            Appearance.Changed += (s, e) => ApplyLooks();
            ImageOptions.Changed = ShowImage;
        }
        public SimpleButtonImageOptions ImageOptions { get; } = new SimpleButtonImageOptions();
        // A button's size where the caller sets none (e.g. docked to an edge), as WinForms'.
        protected override Size DefaultSize => new Size(75, 23);
        public Image Image { get => ImageOptions.Image; set => ImageOptions.Image = value; }
        public ImageLocation ImageLocation { get => ImageOptions.Location; set => ImageOptions.Location = value; }
        public object ImageList { get => ImageOptions.Images; set => ImageOptions.Images = value; }
        public int ImageIndex { get => ImageOptions.ImageIndex; set => ImageOptions.ImageIndex = value; }
        public DialogResult DialogResult { get; set; }
        public bool AllowFocus { get => button.TabStop; set => button.TabStop = value; }
        public PaintStyles PaintStyle { get; set; }
        public DefaultBoolean ShowFocusRectangle { get; set; }
        public BorderStyles ButtonStyle { get; set; }
        public DefaultBoolean AllowHtmlDraw { get => allowHtmlDraw; set { allowHtmlDraw = value; button.Text = ButtonText; button.Invalidate(); } }
        DefaultBoolean allowHtmlDraw = DefaultBoolean.Default;
        public AppearanceObject AppearanceHovered { get; } = new AppearanceObject();
        public AppearanceObject AppearancePressed { get; } = new AppearanceObject();
        public AppearanceObject AppearanceDisabled { get; } = new AppearanceObject();

        bool Html => allowHtmlDraw == DefaultBoolean.True;
        // A caption drawn with HTML is painted over the button by DrawHtml, not by the button.
        string ButtonText => Html ? "" : Text;
        public override string Text { get => base.Text; set { base.Text = value; button.Text = ButtonText; } }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); button.Text = ButtonText; button.Invalidate(); }

        static readonly Regex HtmlPart = new Regex("<(/?)([a-z]+)[^>]*>|[^<]+|<", RegexOptions.IgnoreCase);

        // The markup the captions use: <b>...</b> is bold, <p/> and <br> start a new line; other tags are left out.
        // With word wrap asked, a word that would pass the right edge starts a new line too.
        void DrawHtml(Graphics g)
        {
            var img = button.Image;
            var area = Rectangle.Inflate(button.ClientRectangle, -4, -2);
            if (img != null) { var indent = img.Width + 4 + ImageOptions.ImageToTextIndent; area.X += indent; area.Width -= indent; }
            var flags = TextFormatFlags.NoPadding | TextFormatFlags.NoPrefix | TextFormatFlags.SingleLine | TextFormatFlags.EndEllipsis;
            var fore = Enabled ? button.ForeColor : SystemColors.GrayText;
            var wrap = Appearance.TextOptions.WordWrap == WordWrap.Wrap;
            using (var boldFont = new Font(button.Font, button.Font.Style | FontStyle.Bold))
            {
                var lines = new List<List<(string Text, Font Font, int Width)>> { new List<(string, Font, int)>() };
                var font = button.Font;
                var x = 0;
                int Measure(string text) => TextRenderer.MeasureText(g, text, font, Size.Empty, flags).Width;
                foreach (Match m in HtmlPart.Matches(Text ?? ""))
                {
                    var tag = m.Groups[2].Value.ToLowerInvariant();
                    if (!m.Groups[2].Success)
                        foreach (Match word in Regex.Matches(m.Value, "\\s*\\S+|\\s+"))
                        {
                            var text = word.Value;
                            if (wrap && x > 0 && x + Measure(text) > area.Width) { lines.Add(new List<(string, Font, int)>()); x = 0; text = text.TrimStart(); }
                            lines[lines.Count - 1].Add((text, font, Measure(text)));
                            x += Measure(text);
                        }
                    else if (tag == "b") font = m.Groups[1].Value == "" ? boldFont : button.Font;
                    else if ((tag == "p" || tag == "br") && m.Groups[1].Value == "") { lines.Add(new List<(string, Font, int)>()); x = 0; }
                }
                var h = boldFont.Height;
                // lines past the button's height are left out, and the last one shown ends in "..."
                var fit = Math.Max(1, area.Height / h);
                if (lines.Count > fit)
                {
                    lines.RemoveRange(fit, lines.Count - fit);
                    var last = lines[fit - 1];
                    if (last.Count > 0) last[last.Count - 1] = (last[last.Count - 1].Text + "\u2026", last[last.Count - 1].Font, 0);
                }
                var y = area.Y + (area.Height - lines.Count * h) / 2;
                foreach (var line in lines)
                {
                    x = area.X;
                    for (int i = 0; i < line.Count && x < area.Right; x += line[i++].Width)
                        TextRenderer.DrawText(g, line[i].Text, line[i].Font, new Rectangle(x, y, area.Right - x, h), fore, flags | TextFormatFlags.VerticalCenter);
                    y += h;
                }
            }
        }
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); button.Focus(); }
        protected override void OnHandleCreated(EventArgs e) { base.OnHandleCreated(e); ShowImage(); ApplyLooks(); }

        // A button draws its own face: grey wherever it stands (Mono draws a button of its parent's colour with black edges),
        // unless its Appearance is given a colour.
        protected override void HandOnFace() { if (Appearance.BackColor.A < 255) button.BackColor = SystemColors.Control; }

        void ApplyLooks()
        {
            Appearance.ApplyTo(button);
            HandOnFace();
            var h = Appearance.TextOptions.HAlignment;
            button.TextAlign = h == HorzAlignment.Near ? ContentAlignment.MiddleLeft : h == HorzAlignment.Far ? ContentAlignment.MiddleRight : ContentAlignment.MiddleCenter;
            button.AutoEllipsis = Appearance.TextOptions.Trimming == Trimming.EllipsisCharacter || Appearance.TextOptions.Trimming == Trimming.EllipsisWord;
        }
        public override void EndInit() => ShowImage();

        void ShowImage()
        {
            var img = ImageOptions.GetImage();
            button.Image = img;
            if (img == null) return;
            var loc = ImageOptions.Location;
            var toText = ImageOptions.ImageToTextAlignment;
            button.ImageAlign = loc == ImageLocation.MiddleCenter ? ContentAlignment.MiddleCenter : loc == ImageLocation.MiddleRight ? ContentAlignment.MiddleRight : ContentAlignment.MiddleLeft;
            button.TextImageRelation = string.IsNullOrEmpty(Text) ? TextImageRelation.Overlay
                : toText == ImageAlignToText.RightCenter || toText == ImageAlignToText.RightTop || toText == ImageAlignToText.RightBottom ? TextImageRelation.TextBeforeImage
                : toText == ImageAlignToText.TopCenter || toText == ImageAlignToText.TopLeft || toText == ImageAlignToText.TopRight ? TextImageRelation.ImageAboveText
                : toText == ImageAlignToText.BottomCenter || toText == ImageAlignToText.BottomLeft || toText == ImageAlignToText.BottomRight ? TextImageRelation.TextAboveImage
                : TextImageRelation.ImageBeforeText;
        }

        protected override void OnClick(EventArgs e)
        {
            if (DialogResult != DialogResult.None && FindForm() is Form f) f.DialogResult = DialogResult;
            base.OnClick(e);
        }

        public void NotifyDefault(bool value) => button.NotifyDefault(value);
        public void PerformClick() { if (CanSelect || Enabled) OnClick(EventArgs.Empty); }
    }


    /// <summary>A panel with a DevExpress-style border.</summary>
    public class PanelControl : Panel, ISupportInitialize
    {
        BorderStyles borderStyle;
        public PanelControl() { base.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle; Appearance.Changed += (s, e) => Appearance.ApplyTo(this); }
        public new BorderStyles BorderStyle
        {
            get => borderStyle;
            set { borderStyle = value; base.BorderStyle = value == BorderStyles.NoBorder ? System.Windows.Forms.BorderStyle.None : value == BorderStyles.Style3D ? System.Windows.Forms.BorderStyle.Fixed3D : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public string ToolTip { get; set; } = "";
        public bool ShowCaption { get; set; }
        public bool AlwaysScrollActiveControlIntoView { get; set; } = true;
        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A panel with a caption bar; children sit below the caption.</summary>
    public class GroupControl : PanelControl
    {
        bool showCaption = true;
        const int CaptionHeight = 21;
        public GroupControl() { CaptionImageOptions.Changed = Invalidate; base.BorderStyle = BorderStyles.NoBorder; SetStyle(ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true); }
        public bool AllowTouchScroll { get; set; }
        public new bool ShowCaption { get => showCaption; set { showCaption = value; PerformLayout(); Invalidate(); } }
        public GroupStyle GroupStyle { get; set; }
        public AppearanceObject AppearanceCaption { get; } = new AppearanceObject();
        public ImageCollectionImageOptions CaptionImageOptions { get; } = new ImageCollectionImageOptions();
        public override Rectangle DisplayRectangle
        {
            get { var r = base.DisplayRectangle; if (showCaption) { r.Y += CaptionHeight; r.Height -= CaptionHeight; } r.Inflate(-1, -1); return r; }
        }
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); Invalidate(); }
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            var g = e.Graphics;
            g.DrawRectangle(SystemPens.ControlDark, 0, 0, Width - 1, Height - 1);
            if (!showCaption) return;
            var cap = new Rectangle(0, 0, Width, CaptionHeight);
            using (var b = new SolidBrush(AppearanceCaption.BackColor.IsEmpty ? ControlPaint.Dark(BackColor.A == 0 ? SystemColors.Control : BackColor, 0.05f) : AppearanceCaption.BackColor)) g.FillRectangle(b, cap);
            g.DrawLine(SystemPens.ControlDark, 0, CaptionHeight - 1, Width, CaptionHeight - 1);
            var text = cap; text.X += 6; text.Width -= 12;
            var img = CaptionImageOptions.GetImage();
            if (img != null) { g.DrawImage(img, text.X, (CaptionHeight - img.Height) / 2, img.Width, img.Height); text.X += img.Width + 4; }
            // a disabled group's caption is darker than GrayText, which would not show on the caption's grey
            TextRenderer.DrawText(g, Text, AppearanceCaption.GetFont(Font), text, AppearanceCaption.ForeColor.IsEmpty ? (Enabled ? ForeColor : SystemColors.ControlDarkDark) : AppearanceCaption.ForeColor,
                TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix | (AppearanceCaption.TextOptions.HAlignment == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left));
        }
    }

    public class SeparatorControl : Control, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public SeparatorControl() { SetStyle(ControlStyles.Selectable, false); TabStop = false; }
        public Orientation LineOrientation { get; set; }
        public int LineThickness { get; set; } = 1;
        public Color LineColor { get; set; }
        public bool AutoSizeMode { get; set; }
        protected override void OnPaint(PaintEventArgs e)
        {
            using (var p = new Pen(LineColor.IsEmpty ? SystemColors.ControlDark : LineColor, LineThickness))
                if (LineOrientation == Orientation.Vertical) e.Graphics.DrawLine(p, Width / 2, Padding.Top, Width / 2, Height - Padding.Bottom);
                else e.Graphics.DrawLine(p, Padding.Left, Height / 2, Width - Padding.Right, Height / 2);
        }
    }

    public class XtraScrollableControl : ScrollableControl, ISupportInitialize
    {
        public void BeginInit() { }
        public void EndInit() { }
        public XtraScrollableControl() { AutoScroll = true; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public bool AlwaysScrollActiveControlIntoView { get; set; } = true;
        public bool FireScrollEventOnMouseWheel { get; set; }
    }

    public enum SplitFixedPanel { None, Panel1, Panel2 }

    /// <summary>Two panels with a movable splitter; Horizontal puts them side by side.</summary>
    public class SplitContainerControl : SplitContainer
    {
        public bool Horizontal { get => Orientation == Orientation.Vertical; set => Orientation = value ? Orientation.Vertical : Orientation.Horizontal; }
        public int SplitterPosition { get => SplitterDistance; set { try { SplitterDistance = value; } catch (InvalidOperationException) { } catch (ArgumentException) { } } }
        public new SplitFixedPanel FixedPanel { get => (SplitFixedPanel)(int)base.FixedPanel; set => base.FixedPanel = (System.Windows.Forms.FixedPanel)(int)value; }
        public bool Collapsed { get => Panel1Collapsed; set => Panel1Collapsed = value; }
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
    }

    public class FormIconOptions
    {
        Icon icon;
        internal Form Owner;
        public Icon Icon { get => icon; set { icon = value; if (Owner != null && value != null) Owner.Icon = value; } }
        public Image Image { get; set; }
        public Image SvgImage { get; set; }
        public bool ShowIcon { get; set; } = true;
    }

    /// <summary>A form with looks settings.</summary>
    public class XtraForm : Form
    {
        public XtraForm() { IconOptions.Owner = this; Font = AppearanceObject.DefaultFont; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
        public FormIconOptions IconOptions { get; } = new FormIconOptions();
        public FormBorderEffect FormBorderEffect { get; set; }
        public bool EnableAcrylicAccent { get; set; }
        public bool CloseBox { get => ControlBox; set => ControlBox = value; }
        protected override void OnLoad(EventArgs e)
        {
            Appearance.ApplyTo(this);
            // A dialog shown with no owner is centred on the active window (under Xvfb, with no window manager, the last one shown), as on Windows.
            var active = ActiveForm ?? Application.OpenForms.Cast<Form>().LastOrDefault(f => f != this && f.Visible);
            if (Modal && Owner == null && StartPosition == FormStartPosition.CenterParent && active != null && active != this)
            {
                StartPosition = FormStartPosition.Manual;
                Location = new Point(active.Left + (active.Width - Width) / 2, active.Top + (active.Height - Height) / 2);
            }
            base.OnLoad(e);
        }
        // Mono's form clicks its AcceptButton on Enter only when that button keeps the focus, which a SimpleButton hands to its inner button.
        protected override bool ProcessDialogKey(Keys keyData)
        {
            if (keyData != Keys.Enter || AcceptButton == null || ActiveControl is Button) return base.ProcessDialogKey(keyData);
            AcceptButton.PerformClick();
            return true;
        }
    }

    public class XtraUserControl : UserControl
    {
        public XtraUserControl() { Font = AppearanceObject.DefaultFont; }
        public UserLookAndFeel LookAndFeel { get; } = new UserLookAndFeel();
        public AppearanceObject Appearance { get; } = new AppearanceObject();
    }


    /// <summary>A message box; Show returns the button the user pressed.</summary>
    public static class XtraMessageBox
    {
        public static DialogResult Show(string text) => MessageBox.Show(text);
        public static DialogResult Show(string text, string caption) => MessageBox.Show(text, caption);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(text, caption, buttons);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(IWin32Window owner, string text) => MessageBox.Show(owner, text);
        public static DialogResult Show(IWin32Window owner, string text, string caption) => MessageBox.Show(owner, text, caption);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons) => MessageBox.Show(owner, text, caption, buttons);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
        public static DialogResult Show(IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon, MessageBoxDefaultButton defaultButton) => MessageBox.Show(owner, text, caption, buttons, icon, defaultButton);
        public static DialogResult Show(UserLookAndFeel lookAndFeel, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(text, caption, buttons, icon);
        public static DialogResult Show(UserLookAndFeel lookAndFeel, IWin32Window owner, string text, string caption, MessageBoxButtons buttons, MessageBoxIcon icon) => MessageBox.Show(owner, text, caption, buttons, icon);
    }
}

namespace DevExpress.XtraEditors.Popup
{
    public enum ColorDialogType { Simple, Advanced }
}

namespace DevExpress.XtraEditors.DXErrorProvider
{
    public enum ErrorType { None, Default, Information, Warning, Critical, User1 }

    public class DXErrorProvider : System.Windows.Forms.ErrorProvider
    {
        public DXErrorProvider() { }
        public DXErrorProvider(System.ComponentModel.IContainer container) : base(container) { }
        public void SetError(Control control, string text, ErrorType type) => SetError(control, text);
    }
}

