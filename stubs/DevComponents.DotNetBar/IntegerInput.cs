// Stand-in for DevComponents DotNetBar's IntegerInput (namespace DevComponents.Editors): an integer editor
// with optional up/down buttons, built on a Windows Forms NumericUpDown. Holds its Value and raises ValueChanged.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using DevComponents.DotNetBar;

namespace DevComponents.Editors
{
    public class IntegerInput : UserControl, ISupportInitialize
    {
        private readonly NumericUpDown _box = new NumericUpDown { Dock = DockStyle.Fill, Minimum = int.MinValue, Maximum = int.MaxValue, DecimalPlaces = 0 };
        private bool _showUpDown;

        public IntegerInput()
        {
            Controls.Add(_box);
            Height = _box.PreferredHeight;
            _box.ValueChanged += (s, e) => OnValueChanged(EventArgs.Empty);
            ShowUpDown = false;
        }

        public event EventHandler ValueChanged;

        public ElementStyle BackgroundStyle { get; } = new ElementStyle();
        public InputButtonSettings ButtonFreeText { get; } = new InputButtonSettings();

        /// <summary>The value; it is kept within MinValue..MaxValue.</summary>
        public int Value
        {
            get => (int)_box.Value;
            set => _box.Value = Math.Max(MinValue, Math.Min(MaxValue, value));
        }

        public int MinValue
        {
            get => (int)_box.Minimum;
            set { _box.Minimum = value; if (_box.Maximum < value) _box.Maximum = value; }
        }

        public int MaxValue
        {
            get => (int)_box.Maximum;
            set { _box.Maximum = value; if (_box.Minimum > value) _box.Minimum = value; }
        }

        /// <summary>Whether the up/down buttons show (the NumericUpDown's button part).</summary>
        public bool ShowUpDown
        {
            get => _showUpDown;
            set { _showUpDown = value; if (_box.Controls.Count > 0) _box.Controls[0].Visible = value; }
        }

        protected virtual void OnValueChanged(EventArgs e) => ValueChanged?.Invoke(this, e);

        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout(true);
    }
}
