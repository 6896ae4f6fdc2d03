// Stand-in for Infragistics.Win.UltraWinEditors (Infragistics Windows Forms): check, combo, currency, date/time,
// numeric, option set, picture and text editors, built on the matching Windows Forms controls. Each holds its
// value and raises its change events.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Globalization;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using Infragistics.Win.UltraWinMaskedEdit;

namespace Infragistics.Win.UltraWinEditors
{
    public enum NumericType { Integer = 0, Double = 1, Decimal = 2, Long = 3 }

    public class UltraCheckEditor : CheckBox, ISupportInitialize
    {
        private readonly AppearanceHolder _appearance;
        public UltraCheckEditor() { _appearance = new AppearanceHolder(() => _appearance.Peek?.ApplyTo(this)); }
        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public Color BackColorInternal { get => BackColor; set => BackColor = value; }
        public DefaultableBoolean UseOsThemes { get => UseVisualStyleBackColor ? DefaultableBoolean.True : DefaultableBoolean.False; set => UseVisualStyleBackColor = value != DefaultableBoolean.False; }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraTextEditor : TextBox, ISupportInitialize
    {
        private readonly AppearanceHolder _appearance;
        public UltraTextEditor() { _appearance = new AppearanceHolder(() => _appearance.Peek?.ApplyTo(this)); }
        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        /// <summary>The editor's text as its value (null sets it empty).</summary>
        public object Value { get => Text; set => Text = value == null || value is DBNull ? "" : Convert.ToString(value); }
        public event EventHandler ValueChanged;
        protected override void OnTextChanged(EventArgs e) { base.OnTextChanged(e); ValueChanged?.Invoke(this, e); }
        public void BeginInit() { }
        public void EndInit() { }
    }

    public class UltraComboEditor : ComboBox, ISupportInitialize
    {
        private readonly ValueListItemsCollection _items = new ValueListItemsCollection();
        private DropDownStyle _style;
        private bool _syncing;

        public UltraComboEditor()
        {
            _items.Changed += (s, e) => SyncItems();
            base.DropDownStyle = ComboBoxStyle.DropDown;
        }

        public new ValueListItemsCollection Items => _items;
        public new DropDownStyle DropDownStyle
        {
            get => _style;
            set { _style = value; base.DropDownStyle = value == DropDownStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }

        public new ValueListItem SelectedItem
        {
            get => SelectedIndex >= 0 && SelectedIndex < _items.Count ? _items[SelectedIndex] : null;
            set => SelectedIndex = value == null ? -1 : _items.IndexOf(value);
        }

        /// <summary>The selected part of the edit text; the whole text of the chosen item when none is marked.</summary>
        public new string SelectedText => SelectionLength > 0 ? base.SelectedText : SelectedIndex >= 0 ? Text : "";

        /// <summary>The chosen item's data value, else the typed text; setting it chooses the item holding that value.</summary>
        public object Value
        {
            get
            {
                var item = SelectedItem;
                if (item != null) return item.DataValue;
                return string.IsNullOrEmpty(Text) ? null : Text;
            }
            set
            {
                int i = value == null || value is DBNull ? -1 : _items.IndexOfValue(value);
                if (i < 0 && value is string s) i = _items.IndexOfText(s);
                SelectedIndex = i;
                if (i < 0 && base.DropDownStyle == ComboBoxStyle.DropDown) Text = value == null || value is DBNull ? "" : Convert.ToString(value);
            }
        }

        public event EventHandler SelectionChanged;
        public event EventHandler ValueChanged;

        private void SyncItems()
        {
            _syncing = true;
            try
            {
                string text = Text;
                base.Items.Clear();
                foreach (var item in _items) base.Items.Add(item);
                if (base.DropDownStyle == ComboBoxStyle.DropDown) Text = text;
            }
            finally { _syncing = false; }
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            if (_syncing) return;
            SelectionChanged?.Invoke(this, e);
            ValueChanged?.Invoke(this, e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (!_syncing && SelectedIndex < 0 && base.DropDownStyle == ComboBoxStyle.DropDown && Focused) ValueChanged?.Invoke(this, e);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>Reads the number of decimals and the currency sign from an edit mask such as "{currency:-9.2:c}" or "$nnnn.nn".</summary>
    internal static class Mask
    {
        public static int Decimals(string mask, int fallback)
        {
            if (string.IsNullOrEmpty(mask)) return fallback;
            var m = Regex.Match(mask, @"\{(?:currency|double):-?\d+\.(\d+)");
            if (m.Success) return int.Parse(m.Groups[1].Value);
            int dot = mask.LastIndexOf('.');
            if (dot < 0) return 0;
            int n = 0;
            for (int i = dot + 1; i < mask.Length && (mask[i] == 'n' || mask[i] == '#'); i++) n++;
            return n;
        }

        public static bool IsCurrency(string mask) => mask == null || mask.StartsWith("{currency", StringComparison.OrdinalIgnoreCase) || mask.Contains("$");

        public static bool TryParse(string text, out decimal value)
        {
            value = 0;
            if (string.IsNullOrWhiteSpace(text)) return false;
            if (decimal.TryParse(text, NumberStyles.Currency, CultureInfo.CurrentCulture, out value)) return true;
            string digits = Regex.Replace(text, @"[^0-9.\-]", "");
            bool negative = text.Contains("(") && text.Contains(")");
            if (!decimal.TryParse(digits, NumberStyles.Number, CultureInfo.InvariantCulture, out value)) return false;
            if (negative && value > 0) value = -value;
            return true;
        }
    }

    public class UltraCurrencyEditor : TextBox, ISupportInitialize
    {
        private decimal _value;
        private string _maskInput = "{currency:-9.2:c}";
        private bool _formatting;

        public UltraCurrencyEditor() { ShowValue(); }

        public string MaskInput { get => _maskInput; set { _maskInput = value; ShowValue(); } }
        /// <summary>
        /// MaskDisplayMode and PromptChar are only stored in this stub and the text is always the
        /// formatted amount, unlike Infragistics, where they decide whether literals and prompt
        /// characters show in the editor's text.
        /// </summary>
        public MaskMode MaskDisplayMode { get; set; }
        public char PromptChar { get; set; } = '_';
        public object MinValue { get; set; }
        public object MaxValue { get; set; }

        /// <summary>The amount; setting it shows it formatted with the mask's decimals.</summary>
        public decimal Value
        {
            get => _value;
            set { decimal v = Clamp(value); bool changed = v != _value; _value = v; ShowValue(); if (changed) ValueChanged?.Invoke(this, EventArgs.Empty); }
        }

        public event EventHandler ValueChanged;

        private decimal Clamp(decimal v)
        {
            if (MinValue != null && v < Convert.ToDecimal(MinValue)) v = Convert.ToDecimal(MinValue);
            if (MaxValue != null && v > Convert.ToDecimal(MaxValue)) v = Convert.ToDecimal(MaxValue);
            return v;
        }

        private void ShowValue()
        {
            _formatting = true;
            int d = Mask.Decimals(_maskInput, 2);
            Text = Mask.IsCurrency(_maskInput) && (_maskInput ?? "").EndsWith(":c}") ? _value.ToString("C" + d, CultureInfo.CurrentCulture) : _value.ToString("N" + d, CultureInfo.CurrentCulture);
            _formatting = false;
        }

        protected override void OnTextChanged(EventArgs e)
        {
            base.OnTextChanged(e);
            if (_formatting) return;
            if (Mask.TryParse(Text, out decimal v) || string.IsNullOrWhiteSpace(Text))
            {
                v = Clamp(v);
                if (v != _value) { _value = v; ValueChanged?.Invoke(this, EventArgs.Empty); }
            }
        }

        protected override void OnLeave(EventArgs e) { base.OnLeave(e); ShowValue(); }
        public void BeginInit() { }
        public void EndInit() { ShowValue(); }
    }

    public class UltraNumericEditor : NumericUpDown, ISupportInitialize
    {
        private string _maskInput;
        private NumericType _type;
        public UltraNumericEditor() { Minimum = -999999999999999m; Maximum = 999999999999999m; }

        public string MaskInput { get => _maskInput; set { _maskInput = value; DecimalPlaces = Mask.Decimals(value, 0); } }
        /// <summary>
        /// MaskDisplayMode, MaskClipMode, PromptChar, DisplayStyle and SpinButtonDisplayStyle are
        /// only stored in this stub, and the spin buttons of NumericUpDown always show. In
        /// Infragistics these settings change how the value is shown, what is copied to the
        /// clipboard and when the spin buttons appear.
        /// </summary>
        public MaskMode MaskDisplayMode { get; set; }
        public MaskMode MaskClipMode { get; set; }
        public char PromptChar { get; set; } = '_';
        public EmbeddableElementDisplayStyle DisplayStyle { get; set; }
        public ButtonDisplayStyle SpinButtonDisplayStyle { get; set; }
        public object MinValue { get => Minimum; set => Minimum = Convert.ToDecimal(value); }
        public object MaxValue { get => Maximum; set => Maximum = Convert.ToDecimal(value); }
        public NumericType NumericType { get => _type; set { _type = value; if (value == NumericType.Integer || value == NumericType.Long) DecimalPlaces = 0; } }

        /// <summary>The number, of the NumericType's type; null or text that is no number leaves it unchanged.</summary>
        public new object Value
        {
            get
            {
                decimal v = base.Value;
                switch (_type)
                {
                    case NumericType.Double: return (double)v;
                    case NumericType.Long: return (long)v;
                    case NumericType.Decimal: return v;
                    default: return (int)v;
                }
            }
            set
            {
                if (value == null || value is DBNull) { base.Value = Math.Max(Minimum, Math.Min(Maximum, 0)); return; }
                decimal v = value is string s ? (Mask.TryParse(s, out decimal p) ? p : base.Value) : Convert.ToDecimal(value);
                base.Value = Math.Max(Minimum, Math.Min(Maximum, v));
            }
        }

        public void SelectAll() => Select(0, Text.Length);
    }

    public class UltraDateTimeEditor : DateTimePicker, ISupportInitialize
    {
        private bool _null;
        private readonly AppearanceHolder _appearance;
        public UltraDateTimeEditor() { _appearance = new AppearanceHolder(() => _appearance.Peek?.ApplyTo(this)); Format = DateTimePickerFormat.Short; }

        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public DateTime DateTime { get => base.Value; set => Value = value; }

        /// <summary>The date, or null when empty; setting null clears the editor.</summary>
        public new object Value
        {
            get => _null ? null : (object)base.Value;
            set
            {
                if (value == null || value is DBNull) { _null = true; CustomFormat = " "; Format = DateTimePickerFormat.Custom; return; }
                DateTime d = value is DateTime dt ? dt : Convert.ToDateTime(value, CultureInfo.CurrentCulture);
                if (d < MinDate) d = MinDate;
                if (d > MaxDate) d = MaxDate;
                _null = false;
                if (Format == DateTimePickerFormat.Custom && CustomFormat == " ") Format = DateTimePickerFormat.Short;
                base.Value = d;
            }
        }

        protected override void OnValueChanged(EventArgs eventargs)
        {
            if (_null) { _null = false; Format = DateTimePickerFormat.Short; }
            base.OnValueChanged(eventargs);
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    /// <summary>A set of option (radio) buttons made from its Items; Value is the checked item's data value.</summary>
    public class UltraOptionSet : FlowLayoutPanel, ISupportInitialize
    {
        private readonly ValueListItemsCollection _items = new ValueListItemsCollection();
        private int _checkedIndex = -1;
        private bool _building;
        private int _spacingH, _spacingV;
        private UIElementBorderStyle _borderStyle;

        public UltraOptionSet()
        {
            _items.Changed += (s, e) => Build();
            WrapContents = true;
            FlowDirection = FlowDirection.TopDown;
        }

        public ValueListItemsCollection Items => _items;
        public new UIElementBorderStyle BorderStyle
        {
            get => _borderStyle;
            set { _borderStyle = value; base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
        /// <summary>
        /// GlyphInfo, UseFlatMode and UseOsThemes are only stored in this stub, and the buttons are
        /// plain RadioButtons, unlike Infragistics, where these settings change how the option
        /// glyphs are drawn.
        /// </summary>
        public GlyphInfoBase GlyphInfo { get; set; }
        public int ItemSpacingHorizontal { get => _spacingH; set { _spacingH = value; Build(); } }
        public int ItemSpacingVertical { get => _spacingV; set { _spacingV = value; Build(); } }
        public DefaultableBoolean UseFlatMode { get; set; }
        public DefaultableBoolean UseOsThemes { get; set; }

        public int CheckedIndex
        {
            get => _checkedIndex;
            set
            {
                if (value < -1) value = -1;
                if (value == _checkedIndex) return;
                _checkedIndex = value;
                SyncChecks();
                ValueChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public ValueListItem CheckedItem { get => _checkedIndex >= 0 && _checkedIndex < _items.Count ? _items[_checkedIndex] : null; set => CheckedIndex = value == null ? -1 : _items.IndexOf(value); }

        public object Value
        {
            get => CheckedItem?.DataValue;
            set => CheckedIndex = value == null ? -1 : _items.IndexOfValue(value);
        }

        public event EventHandler ValueChanged;

        protected override void OnSizeChanged(EventArgs e)
        {
            base.OnSizeChanged(e);
            FlowDirection = Width > Height * 3 ? FlowDirection.LeftToRight : FlowDirection.TopDown;
        }

        private void Build()
        {
            _building = true;
            SuspendLayout();
            Controls.Clear();
            for (int i = 0; i < _items.Count; i++)
            {
                int index = i;
                var rb = new RadioButton { Text = _items[i].DisplayText, AutoSize = true, Margin = new Padding(3, 1 + _spacingV / 2, 3 + _spacingH, 1 + _spacingV / 2), Tag = _items[i] };
                rb.CheckedChanged += (s, e) => { if (!_building && rb.Checked) CheckedIndex = index; };
                Controls.Add(rb);
            }
            SyncChecks();
            ResumeLayout(true);
            _building = false;
        }

        private void SyncChecks()
        {
            bool was = _building;
            _building = true;
            for (int i = 0; i < Controls.Count; i++) ((RadioButton)Controls[i]).Checked = i == _checkedIndex;
            _building = was;
        }

        public void BeginInit() { }
        public void EndInit() => Build();
    }

    public class UltraPictureBox : PictureBox
    {
        private object _image;
        private UIElementBorderStyle _borderStyle;
        public UltraPictureBox() { SizeMode = PictureBoxSizeMode.Zoom; }

        /// <summary>An Image (or Icon) to show.</summary>
        public new object Image
        {
            get => _image;
            set { _image = value; base.Image = value is Icon icon ? icon.ToBitmap() : value as Image; }
        }
        public Color BorderShadowColor { get; set; }
        public new UIElementBorderStyle BorderStyle
        {
            get => _borderStyle;
            set { _borderStyle = value; base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
    }
}
