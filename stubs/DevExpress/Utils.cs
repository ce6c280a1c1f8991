// Stands in for DevExpress (Utils, Data, LookAndFeel, Skins): written from the parts' calls; looks are stored and applied plainly.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace DevExpress.Utils
{
    public enum DefaultBoolean { True, False, Default }
    public enum HorzAlignment { Default, Near, Center, Far }
    public enum VertAlignment { Default, Top, Center, Bottom }
    public enum WordWrap { Default, Wrap, NoWrap }
    public enum Trimming { Default, None, Character, Word, EllipsisCharacter, EllipsisWord, EllipsisPath }
    public enum FormatType { None, Numeric, DateTime, Custom }
    public enum GroupStyle { Default, Standard, Light, Title, Card }
    public enum Locations { Default, Left, Top, Right, Bottom }
    public enum ToolTipAnchor { Default, Object, Cursor }
    public enum ToolTipIconType { None, Application, Asterisk, Error, Exclamation, Hand, Information, Question, Warning, WindLogo }

    public class TextOptions
    {
        public HorzAlignment HAlignment { get; set; }
        public VertAlignment VAlignment { get; set; }
        public WordWrap WordWrap { get; set; }
        public Trimming Trimming { get; set; }

        internal TextFormatFlags Flags(bool multiLine)
        {
            var f = TextFormatFlags.NoPrefix;
            f |= HAlignment == HorzAlignment.Center ? TextFormatFlags.HorizontalCenter : HAlignment == HorzAlignment.Far ? TextFormatFlags.Right : TextFormatFlags.Left;
            f |= VAlignment == VertAlignment.Top ? TextFormatFlags.Top : VAlignment == VertAlignment.Bottom ? TextFormatFlags.Bottom : TextFormatFlags.VerticalCenter;
            if (WordWrap == WordWrap.Wrap || (multiLine && WordWrap == WordWrap.Default)) f |= TextFormatFlags.WordBreak;
            else f |= TextFormatFlags.SingleLine;
            if (Trimming == Trimming.EllipsisCharacter || Trimming == Trimming.EllipsisWord) f |= TextFormatFlags.EndEllipsis;
            return f;
        }
    }


    public class AppearanceOptions
    {
        public bool UseBackColor { get; set; }
        public bool UseForeColor { get; set; }
        public bool UseFont { get; set; }
        public bool UseTextOptions { get; set; }
        public bool UseBorderColor { get; set; }
        public bool UseImage { get; set; }
    }

    /// <summary>Colours, font and text layout of a control or element; read when it paints.</summary>
    public class AppearanceObject
    {
        Color backColor, foreColor;
        Font font;
        public event EventHandler Changed;
        public Color BackColor { get => backColor; set { backColor = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color ForeColor { get => foreColor; set { foreColor = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Font Font { get => font; set { font = value; Changed?.Invoke(this, EventArgs.Empty); } }
        public Color BackColor2 { get; set; }
        public Color BorderColor { get; set; }
        public Image Image { get; set; }
        public float FontSizeDelta { get; set; }
        public FontStyle FontStyleDelta { get; set; }
        public System.Drawing.Drawing2D.LinearGradientMode GradientMode { get; set; }
        public AppearanceOptions Options { get; } = new AppearanceOptions();
        public TextOptions TextOptions { get; } = new TextOptions();

        /// <summary>The forms' font. The designers lay out for a font whose average character is 6x13 pixels; Mono's sans font
        /// measures 7x14 at 8.25 pt, so its size steps down until it measures as theirs.</summary>
        internal static Font DefaultFont { get; } = FitDefaultFont();

        static Font FitDefaultFont()
        {
            var size = 8.25f;
            for (; size > 6; size -= 0.25f)
                using (var c = new ContainerControl { AutoScaleMode = AutoScaleMode.Font, Font = new Font(Control.DefaultFont.FontFamily, size) })
                    if (c.CurrentAutoScaleDimensions.Width <= 6 && c.CurrentAutoScaleDimensions.Height <= 13) break;
            return new Font(Control.DefaultFont.FontFamily, size);
        }

        public Font GetFont(Font baseFont)
        {
            var f = font ?? baseFont;
            if (FontSizeDelta == 0 && FontStyleDelta == FontStyle.Regular) return f;
            return new Font(f.FontFamily, f.Size + FontSizeDelta, f.Style | FontStyleDelta);
        }

        public void Assign(AppearanceObject other)
        {
            BackColor = other.BackColor; ForeColor = other.ForeColor; Font = other.Font;
        }

        public void Reset() { backColor = foreColor = Color.Empty; font = null; Changed?.Invoke(this, EventArgs.Empty); }

        Color appliedBack, appliedFore;

        /// <summary>Applies the colours and font that are set to a plain WinForms control; a colour reset since it was applied
        /// gives the control back its own, unless the control has been given another one meanwhile.</summary>
        internal void ApplyTo(Control c)
        {
            if (!backColor.IsEmpty) try { c.BackColor = appliedBack = backColor; } catch (ArgumentException) { } // a control without transparency keeps its colour
            else if (!appliedBack.IsEmpty && c.BackColor == appliedBack) c.ResetBackColor();
            if (!foreColor.IsEmpty) c.ForeColor = appliedFore = foreColor;
            else if (!appliedFore.IsEmpty && c.ForeColor == appliedFore) c.ResetForeColor();
            if (font != null || FontSizeDelta != 0 || FontStyleDelta != FontStyle.Regular) c.Font = GetFont(c.Font);
        }
    }


    public class StateAppearances
    {
        public AppearanceObject Normal { get; } = new AppearanceObject();
        public AppearanceObject Pressed { get; } = new AppearanceObject();
        public AppearanceObject Disabled { get; } = new AppearanceObject();
        public AppearanceObject Selected { get; } = new AppearanceObject();
        public AppearanceObject Focused { get; } = new AppearanceObject();
    }

    public class FormatInfo
    {
        public FormatType FormatType { get; set; }
        public string FormatString { get; set; } = "";

        public string Format(object value)
        {
            if (value == null) return "";
            if (FormatString != "" && value is IFormattable f) return f.ToString(FormatString, null);
            return value.ToString();
        }
    }

    public class ToolTipItem
    {
        public string Text { get; set; } = "";
        public Image Image { get; set; }
        public ToolTipIconType Icon { get; set; }
        public int LeftIndent { get; set; }
        public Appearance.AppearanceObjectHolder Appearance { get; } = new Appearance.AppearanceObjectHolder();
    }

    public class ToolTipTitleItem : ToolTipItem
    {
        public ImageCollectionImageOptions ImageOptions { get; } = new ImageCollectionImageOptions();
    }

    public class SuperToolTip
    {
        public List<ToolTipItem> Items { get; } = new List<ToolTipItem>();
        public bool AllowHtmlText { get; set; }
        public int MaxWidth { get; set; }
        public override string ToString() => string.Join(Environment.NewLine, Items.ConvertAll(i => i.Text));
    }

    public class KeyShortcut
    {
        public KeyShortcut() { }
        public KeyShortcut(Keys key) { Key = key; }
        public Keys Key { get; }
        public override string ToString() => Key == Keys.None ? "" : Key.ToString();
    }

    [Serializable]
    public class ImageCollectionStreamer
    {
        public List<Image> Images { get; } = new List<Image>();
    }

    /// <summary>Images of an ImageCollection, by index or by key.</summary>
    public class Images : IEnumerable
    {
        readonly List<Image> images = new List<Image>();
        readonly List<string> keys = new List<string>();
        internal ImageList List;
        public int Count => images.Count;
        public Image this[int index] => index >= 0 && index < images.Count ? images[index] : null;
        public Image this[string key] { get { var i = keys.IndexOf(key); return i < 0 ? null : images[i]; } }
        public List<string> Keys => keys;
        public int Add(Image image) => Add(image, "");
        public int Add(Image image, string key)
        {
            images.Add(image); keys.Add(key ?? "");
            List?.Images.Add(key ?? "", image);
            return images.Count - 1;
        }
        public void AddRange(Image[] list) { foreach (var i in list) Add(i); }
        public void Clear() { images.Clear(); keys.Clear(); List?.Images.Clear(); }
        public bool ContainsKey(string key) => keys.Contains(key);
        public int IndexOf(string key) => keys.IndexOf(key);
        public void SetKeyName(int index, string name)
        {
            while (images.Count <= index) Add(new Bitmap(16, 16)); // missing art: a blank placeholder
            keys[index] = name;
            List?.Images.SetKeyName(index, name);
        }
        public void RemoveAt(int index) { images.RemoveAt(index); keys.RemoveAt(index); }
        public IEnumerator GetEnumerator() => images.GetEnumerator();
    }

    public class ImageCollection : Component, ISupportInitialize
    {
        public ImageCollection() { }
        public ImageCollection(IContainer container) { container?.Add(this); }
        public Images Images { get; } = new Images();
        public Size ImageSize { get; set; } = new Size(16, 16);
        public ColorDepth ColorDepth { get; set; }
        public Color TransparentColor { get; set; }

        public ImageCollectionStreamer ImageStream
        {
            get { var s = new ImageCollectionStreamer(); foreach (Image i in Images) s.Images.Add(i); return s; }
            set { Images.Clear(); if (value != null) foreach (var i in value.Images) Images.Add(i); }
        }

        public void AddImage(Image image) => Images.Add(image);
        public void AddImage(Image image, string key) => Images.Add(image, key);

        /// <summary>A WinForms ImageList holding the same images (for plain controls).</summary>
        public ImageList ToImageList()
        {
            if (Images.List == null)
            {
                Images.List = new ImageList { ImageSize = ImageSize, ColorDepth = ColorDepth.Depth32Bit };
                for (int i = 0; i < Images.Count; i++) Images.List.Images.Add(Images.Keys[i], Images[i]);
            }
            return Images.List;
        }

        public static Image GetImageListImage(object images, int index)
        {
            if (images is ImageCollection c) return c.Images[index];
            if (images is ImageList l) return index >= 0 && index < l.Images.Count ? l.Images[index] : null;
            return null;
        }

        public static Image GetImageListImage(object images, string key)
        {
            if (images is ImageCollection c) return c.Images[key];
            if (images is ImageList l) return l.Images[key];
            return null;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class ImageCollectionImageOptions
    {
        Image image;
        object images;
        int imageIndex = -1;
        internal Action Changed;
        public Image Image { get => image; set { image = value; Changed?.Invoke(); } }
        public object Images { get => images; set { images = value; Changed?.Invoke(); } }
        public int ImageIndex { get => imageIndex; set { imageIndex = value; Changed?.Invoke(); } }
        public Image SvgImage { get; set; }
        internal Image GetImage() => Image ?? (ImageIndex >= 0 && Images != null ? ImageCollection.GetImageListImage(Images, ImageIndex) : null);
    }

    public static class ToolTipHelper
    {
        static readonly ToolTip tip = new ToolTip();
        internal static void Set(Control c, string text) { try { tip.SetToolTip(c, text); } catch { } }
    }
}

namespace DevExpress.Utils.Appearance
{
    public class AppearanceObjectHolder : AppearanceObject { }
}

namespace DevExpress.Utils.Menu { internal static class Placeholder { } }

namespace DevExpress.Utils.Extensions { internal static class Placeholder { } }
namespace DevExpress.Utils.MVVM.Services { internal static class Placeholder { } }
namespace DevExpress.Data.Linq.Helpers { internal static class Placeholder { } }
namespace DevExpress.Data.Filtering { internal static class Placeholder { } }

namespace DevExpress.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}

namespace DevExpress.Data.Mask
{
    public class NumericMaskManager
    {
    }
}

namespace DevExpress.LookAndFeel
{
    public enum LookAndFeelStyle { Flat, UltraFlat, Style3D, Office2003, Skin }

    public class UserLookAndFeel : Skins.ISkinProvider
    {
        public static UserLookAndFeel Default { get; } = new UserLookAndFeel();
        string skinName = "DevExpress Style";
        public string SkinName { get => skinName; set => skinName = value; }
        public LookAndFeelStyle Style { get; set; } = LookAndFeelStyle.Skin;
        public bool UseDefaultLookAndFeel { get; set; } = true;
        public bool UseWindowsXPTheme { get; set; }
        public UserLookAndFeel ActiveLookAndFeel => UseDefaultLookAndFeel && this != Default ? Default : this;
        public string ActiveSkinName => UseDefaultLookAndFeel && this != Default ? Default.ActiveSkinName : SkinName;
        string Skins.ISkinProvider.SkinName => ActiveSkinName;
        public void SetSkinStyle(string skinName) { Style = LookAndFeelStyle.Skin; UseDefaultLookAndFeel = false; SkinName = skinName; }
        public void Assign(UserLookAndFeel other)
        {
            Style = other.Style; UseDefaultLookAndFeel = other.UseDefaultLookAndFeel; UseWindowsXPTheme = other.UseWindowsXPTheme; SkinName = other.SkinName;
        }
        public void Reset() { UseDefaultLookAndFeel = true; }
    }

    public class DefaultLookAndFeel : Component
    {
        public DefaultLookAndFeel() { }
        public DefaultLookAndFeel(IContainer container) { container?.Add(this); }
        public UserLookAndFeel LookAndFeel => UserLookAndFeel.Default;
    }

    public static class DXSkinColors
    {
        public static class ForeColors
        {
            public static Color Question => SystemColors.HotTrack;
            public static Color DisabledText => SystemColors.GrayText;
            public static Color Critical => Color.Firebrick;
            public static Color Warning => Color.DarkOrange;
            public static Color Information => SystemColors.ControlText;
        }
    }
}

namespace DevExpress.Skins
{
    public static class SkinManager
    {
        public static bool FormSkinsEnabled { get; private set; }
        public static void EnableFormSkins() => FormSkinsEnabled = true;
    }

    /// <summary>Whatever names the skin in use.</summary>
    public interface ISkinProvider
    {
        string SkinName { get; }
    }

    /// <summary>A skin: a named set of colours.</summary>
    public class Skin
    {
        public string Name { get; set; }
        public SkinColors Colors { get; } = new SkinColors();
    }

    public class SkinColors
    {
        readonly Dictionary<string, Color> colors = new Dictionary<string, Color>
        {
            ["Highlight"] = SystemColors.Highlight, ["HighlightText"] = SystemColors.HighlightText,
            ["Control"] = SystemColors.Control, ["ControlText"] = SystemColors.ControlText,
            ["Window"] = SystemColors.Window, ["WindowText"] = SystemColors.WindowText,
            ["DisabledText"] = SystemColors.GrayText, ["Info"] = SystemColors.Info, ["InfoText"] = SystemColors.InfoText,
        };
        public Color this[string name] { get => colors.TryGetValue(name, out var c) ? c : Color.Empty; set => colors[name] = value; }
    }

    public static class CommonSkins
    {
        static readonly Dictionary<string, Skin> skins = new Dictionary<string, Skin>();
        public static Skin GetSkin(ISkinProvider provider)
        {
            var name = provider?.SkinName ?? "";
            if (!skins.TryGetValue(name, out var s)) skins[name] = s = new Skin { Name = name };
            return s;
        }
    }
}

namespace DevExpress.UserSkins
{
    public static class BonusSkins
    {
        public static bool Registered { get; private set; }
        public static void Register() => Registered = true;
    }
}
