// Stand-in for Infragistics.Win.Appearance / AppearanceBase / FontData (Infragistics Windows Forms core):
// a property bag of colours, font, image and alignment that the controls of this library apply to themselves
// (and that the grid stand-in applies to its cell styles).
using System;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;

namespace Infragistics.Win
{
    public class FontData
    {
        private string _name;
        private float _sizeInPoints;
        private DefaultableBoolean _bold, _italic, _underline, _strikeout;
        internal event EventHandler Changed;

        public string Name { get => _name; set { _name = value; OnChanged(); } }
        public float SizeInPoints { get => _sizeInPoints; set { _sizeInPoints = value; OnChanged(); } }
        public DefaultableBoolean Bold { get => _bold; set { _bold = value; OnChanged(); } }
        public DefaultableBoolean Italic { get => _italic; set { _italic = value; OnChanged(); } }
        public DefaultableBoolean Underline { get => _underline; set { _underline = value; OnChanged(); } }
        public DefaultableBoolean Strikeout { get => _strikeout; set { _strikeout = value; OnChanged(); } }
        public string BoldAsString { get => _bold.ToString(); set => Bold = ParseBool(value); }
        public string UnderlineAsString { get => _underline.ToString(); set => Underline = ParseBool(value); }

        /// <summary>True when any font attribute is set.</summary>
        public bool ShouldSerialize() =>
            !string.IsNullOrEmpty(_name) || _sizeInPoints > 0 || _bold != 0 || _italic != 0 || _underline != 0 || _strikeout != 0;

        public void Reset() { _name = null; _sizeInPoints = 0; _bold = _italic = _underline = _strikeout = DefaultableBoolean.Default; OnChanged(); }

        /// <summary>The font these settings make from a base font (the base itself when nothing is set).</summary>
        public Font ToFont(Font baseFont)
        {
            if (!ShouldSerialize()) return baseFont;
            baseFont = baseFont ?? Control.DefaultFont;
            FontStyle style = baseFont.Style;
            style = Apply(style, FontStyle.Bold, _bold);
            style = Apply(style, FontStyle.Italic, _italic);
            style = Apply(style, FontStyle.Underline, _underline);
            style = Apply(style, FontStyle.Strikeout, _strikeout);
            string name = string.IsNullOrEmpty(_name) ? baseFont.FontFamily.Name : _name;
            float size = _sizeInPoints > 0 ? _sizeInPoints : baseFont.SizeInPoints;
            return new Font(name, size, style, GraphicsUnit.Point);
        }

        private static FontStyle Apply(FontStyle style, FontStyle flag, DefaultableBoolean value) =>
            value == DefaultableBoolean.True ? style | flag : value == DefaultableBoolean.False ? style & ~flag : style;

        internal static DefaultableBoolean ParseBool(string value) =>
            string.IsNullOrEmpty(value) ? DefaultableBoolean.Default : (DefaultableBoolean)Enum.Parse(typeof(DefaultableBoolean), value, true);

        private void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public abstract class AppearanceBase
    {
        private Color _backColor, _backColor2, _backColorDisabled, _backColorDisabled2, _borderColor, _borderColor2, _borderColor3DBase, _foreColor, _foreColorDisabled;
        private object _image;
        private Image _imageBackground;
        private ImageBackgroundStyle _imageBackgroundStyle;
        private GradientStyle _backGradientStyle;
        private HAlign _textHAlign, _imageHAlign;
        private VAlign _textVAlign, _imageVAlign;
        private readonly FontData _fontData = new FontData();

        /// <summary>Raised whenever a setting changes, so that the owners apply it again.</summary>
        public event EventHandler Changed;

        protected AppearanceBase() { _fontData.Changed += (s, e) => OnChanged(); }

        public Color BackColor { get => _backColor; set => Set(ref _backColor, value); }
        public Color BackColor2 { get => _backColor2; set => Set(ref _backColor2, value); }
        public Color BackColorDisabled { get => _backColorDisabled; set => Set(ref _backColorDisabled, value); }
        public Color BackColorDisabled2 { get => _backColorDisabled2; set => Set(ref _backColorDisabled2, value); }
        public Color BorderColor { get => _borderColor; set => Set(ref _borderColor, value); }
        public Color BorderColor2 { get => _borderColor2; set => Set(ref _borderColor2, value); }
        public Color BorderColor3DBase { get => _borderColor3DBase; set => Set(ref _borderColor3DBase, value); }
        public Color ForeColor { get => _foreColor; set => Set(ref _foreColor, value); }
        public Color ForeColorDisabled { get => _foreColorDisabled; set => Set(ref _foreColorDisabled, value); }
        /// <summary>
        /// In this stub these four alpha values, BackGradientAlignment and TextTrimming are plain
        /// auto-properties that raise no Changed, so an AppearanceHolder owner does not reapply
        /// when they are set. Infragistics controls repaint when any appearance property changes.
        /// </summary>
        public Alpha BackColorAlpha { get; set; }
        public Alpha BorderAlpha { get; set; }
        public Alpha ImageAlpha { get; set; }
        public Alpha ImageBackgroundAlpha { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public GradientStyle BackGradientStyle { get => _backGradientStyle; set => Set(ref _backGradientStyle, value); }
        public TextTrimming TextTrimming { get; set; }
        public FontData FontData => _fontData;

        /// <summary>An Image, an Icon, or an index/key into the owner's ImageList.</summary>
        public object Image { get => _image; set { _image = value; OnChanged(); } }
        public Image ImageBackground { get => _imageBackground; set { _imageBackground = value; OnChanged(); } }
        public ImageBackgroundStyle ImageBackgroundStyle { get => _imageBackgroundStyle; set => Set(ref _imageBackgroundStyle, value); }
        public HAlign ImageHAlign { get => _imageHAlign; set => Set(ref _imageHAlign, value); }
        public VAlign ImageVAlign { get => _imageVAlign; set => Set(ref _imageVAlign, value); }
        public HAlign TextHAlign { get => _textHAlign; set => Set(ref _textHAlign, value); }
        public VAlign TextVAlign { get => _textVAlign; set => Set(ref _textVAlign, value); }
        public string TextHAlignAsString { get => _textHAlign.ToString(); set => TextHAlign = (HAlign)Enum.Parse(typeof(HAlign), value, true); }
        public string TextVAlignAsString { get => _textVAlign.ToString(); set => TextVAlign = (VAlign)Enum.Parse(typeof(VAlign), value, true); }

        public void Reset()
        {
            _backColor = _backColor2 = _backColorDisabled = _backColorDisabled2 = Color.Empty;
            _borderColor = _borderColor2 = _borderColor3DBase = _foreColor = _foreColorDisabled = Color.Empty;
            _image = null; _imageBackground = null; _imageBackgroundStyle = ImageBackgroundStyle.Default;
            _backGradientStyle = GradientStyle.Default;
            _textHAlign = _imageHAlign = HAlign.Default; _textVAlign = _imageVAlign = VAlign.Default;
            BackColorAlpha = BorderAlpha = ImageAlpha = ImageBackgroundAlpha = Alpha.Default;
            TextTrimming = TextTrimming.Default; BackGradientAlignment = GradientAlignment.Default;
            _fontData.Reset();
            OnChanged();
        }

        public void ResetImageBackground() { _imageBackground = null; OnChanged(); }

        /// <summary>The image this appearance shows: an Image/Icon, or the ImageList entry its index or key names.</summary>
        public Image GetImage(ImageList imageList)
        {
            switch (_image)
            {
                case Image img: return img;
                case Icon icon: return icon.ToBitmap();
                case int index when imageList != null && index >= 0 && index < imageList.Images.Count: return imageList.Images[index];
                case string key when imageList != null && imageList.Images.ContainsKey(key): return imageList.Images[key];
                default: return null;
            }
        }

        public static ContentAlignment ToContentAlignment(HAlign h, VAlign v, ContentAlignment fallback)
        {
            if (h == HAlign.Default && v == VAlign.Default) return fallback;
            int col = h == HAlign.Left ? 0 : h == HAlign.Center ? 1 : h == HAlign.Right ? 2 : ColumnOf(fallback);
            int row = v == VAlign.Top ? 0 : v == VAlign.Middle ? 1 : v == VAlign.Bottom ? 2 : RowOf(fallback);
            return (ContentAlignment)(1 << (row * 4 + col));
        }

        private static int ColumnOf(ContentAlignment a) { int bit = (int)Math.Log((int)a, 2); return bit % 4; }
        private static int RowOf(ContentAlignment a) { int bit = (int)Math.Log((int)a, 2); return bit / 4; }

        /// <summary>Applies colours, font, images and alignment to a control (only what is set).</summary>
        public void ApplyTo(Control control, ImageList imageList = null)
        {
            // In this stub only BackColor, ForeColor, the font, the background image, the image
            // and the alignments reach the control. The disabled colours, BackColor2, the border
            // colours, the alpha values (except a Transparent BackColorAlpha, which skips
            // BackColor) and TextTrimming are stored but not applied here, whereas Infragistics
            // controls draw with them.
            if (control == null) return;
            if (!_backColor.IsEmpty && !(BackColorAlpha == Alpha.Transparent)) control.BackColor = _backColor;
            if (!_foreColor.IsEmpty) control.ForeColor = _foreColor;
            if (_fontData.ShouldSerialize()) control.Font = _fontData.ToFont(control.Parent?.Font ?? control.Font);
            if (_imageBackground != null)
            {
                control.BackgroundImage = _imageBackground;
                control.BackgroundImageLayout = _imageBackgroundStyle == ImageBackgroundStyle.Stretched ? ImageLayout.Stretch
                    : _imageBackgroundStyle == ImageBackgroundStyle.Tiled ? ImageLayout.Tile : ImageLayout.Center;
            }
            Image image = GetImage(imageList);
            switch (control)
            {
                case ButtonBase b:
                    if (image != null) b.Image = image;
                    b.TextAlign = ToContentAlignment(_textHAlign, _textVAlign, b.TextAlign);
                    b.ImageAlign = ToContentAlignment(_imageHAlign, _imageVAlign, b.ImageAlign);
                    break;
                case Label l:
                    if (image != null) l.Image = image;
                    l.TextAlign = ToContentAlignment(_textHAlign, _textVAlign, l.TextAlign);
                    l.ImageAlign = ToContentAlignment(_imageHAlign, _imageVAlign, l.ImageAlign);
                    break;
                case TextBoxBase t when t is TextBox tb && _textHAlign != HAlign.Default:
                    tb.TextAlign = _textHAlign == HAlign.Right ? HorizontalAlignment.Right : _textHAlign == HAlign.Center ? HorizontalAlignment.Center : HorizontalAlignment.Left;
                    break;
            }
        }

        /// <summary>Applies colours, font and alignment to a grid cell style.</summary>
        public void ApplyTo(DataGridViewCellStyle style, Font baseFont)
        {
            if (style == null) return;
            if (!_backColor.IsEmpty) style.BackColor = _backColor;
            if (!_foreColor.IsEmpty) style.ForeColor = _foreColor;
            if (_fontData.ShouldSerialize()) style.Font = _fontData.ToFont(style.Font ?? baseFont);
            if (_textHAlign != HAlign.Default || _textVAlign != VAlign.Default)
            {
                var a = ToContentAlignment(_textHAlign, _textVAlign, ContentAlignment.MiddleLeft);
                style.Alignment = (DataGridViewContentAlignment)(int)a;
            }
        }

        /// <summary>Paints the background: a two-colour gradient when BackColor2 and a gradient style are set.</summary>
        public bool PaintBackground(Graphics g, Rectangle rect)
        {
            // In this stub only Vertical and Horizontal gradients are painted; any other gradient
            // style returns false and paints nothing. Infragistics also draws further styles such
            // as Circular and Elliptical.
            if (_backColor.IsEmpty || _backColor2.IsEmpty || rect.Width <= 0 || rect.Height <= 0) return false;
            if (_backGradientStyle != GradientStyle.Vertical && _backGradientStyle != GradientStyle.Horizontal) return false;
            var mode = _backGradientStyle == GradientStyle.Vertical ? LinearGradientMode.Vertical : LinearGradientMode.Horizontal;
            using (var brush = new LinearGradientBrush(rect, _backColor, _backColor2, mode)) g.FillRectangle(brush, rect);
            return true;
        }

        /// <summary>Draws the border colour around a rectangle when one is set.</summary>
        public void PaintBorder(Graphics g, Rectangle rect, UIElementBorderStyle style)
        {
            // In this stub BorderColor2 and BorderColor3DBase are ignored, and every style except
            // None, Dotted and Dashed becomes a one-pixel solid line. That includes the raised and
            // inset styles, which Infragistics shades as 3D borders.
            if (style == UIElementBorderStyle.None || rect.Width <= 0 || rect.Height <= 0) return;
            Color c = _borderColor.IsEmpty ? SystemColors.ControlDark : _borderColor;
            using (var pen = new Pen(c) { DashStyle = style == UIElementBorderStyle.Dotted ? DashStyle.Dot : style == UIElementBorderStyle.Dashed ? DashStyle.Dash : DashStyle.Solid })
                g.DrawRectangle(pen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1);
        }

        private void Set<T>(ref T field, T value) { field = value; OnChanged(); }
        protected void OnChanged() => Changed?.Invoke(this, EventArgs.Empty);
    }

    public class Appearance : AppearanceBase
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
    }

    /// <summary>Helper for controls that own an appearance: keeps it applied when it or its settings change.</summary>
    public sealed class AppearanceHolder
    {
        private readonly Action _apply;
        private Appearance _appearance;
        public AppearanceHolder(Action apply) { _apply = apply; }
        public bool HasAppearance => _appearance != null;
        public Appearance Appearance
        {
            get { if (_appearance == null) Attach(new Appearance()); return _appearance; }
            set { Attach(value); _apply(); }
        }
        /// <summary>The appearance when one was made or given, else null (no allocation).</summary>
        public Appearance Peek => _appearance;
        private void Attach(Appearance a)
        {
            if (_appearance != null) _appearance.Changed -= OnChanged;
            _appearance = a;
            if (_appearance != null) _appearance.Changed += OnChanged;
        }
        private void OnChanged(object sender, EventArgs e) => _apply();
    }
}
