// Stand-in for Infragistics.Win.Misc (Infragistics Windows Forms): UltraButton, UltraLabel, UltraGroupBox,
// UltraPanel, UltraDesktopAlert and UltraPopupControlContainer, built on the Windows Forms controls.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    /// <summary>Desktop alert positions; the program casts 4 and 5.</summary>
    public enum ScreenPosition { Default = 0, BottomRight = 1, BottomLeft = 2, TopRight = 3, TopLeft = 4, Center = 5, Manual = 6, BottomCenter = 7, MiddleRight = 8, SecondaryScreen = 9 }

    public class UltraButton : Button
    {
        private readonly AppearanceHolder _appearance, _hot, _pressed;
        private UIElementButtonStyle _buttonStyle;
        private Size _imageSize;
        private bool _hotNow, _pressedNow;

        public UltraButton()
        {
            _appearance = new AppearanceHolder(ApplyAppearances);
            _hot = new AppearanceHolder(ApplyAppearances);
            _pressed = new AppearanceHolder(ApplyAppearances);
        }

        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public Appearance HotTrackAppearance { get => _hot.Appearance; set => _hot.Appearance = value; }
        public Appearance PressedAppearance { get => _pressed.Appearance; set => _pressed.Appearance = value; }
        public bool AcceptsFocus { get => GetStyle(ControlStyles.Selectable); set => SetStyle(ControlStyles.Selectable, value); }
        public bool ShowFocusRect { get; set; } = true;
        public bool ShowOutline { get; set; } = true;
        public DefaultableBoolean UseHotTracking { get; set; }
        public DefaultableBoolean UseOsThemes { get => UseVisualStyleBackColor ? DefaultableBoolean.True : DefaultableBoolean.False; set => UseVisualStyleBackColor = value != DefaultableBoolean.False; }
        public Size ImageSize { get => _imageSize; set { _imageSize = value; ApplyAppearances(); } }

        public UIElementButtonStyle ButtonStyle
        {
            get => _buttonStyle;
            set
            {
                _buttonStyle = value;
                switch (value)
                {
                    case UIElementButtonStyle.Flat: case UIElementButtonStyle.Office2010Button: case UIElementButtonStyle.VisualStudio2005Button:
                        FlatStyle = FlatStyle.Flat; FlatAppearance.BorderSize = 1; break;
                    case UIElementButtonStyle.FlatBorderless: case UIElementButtonStyle.Borderless: case UIElementButtonStyle.PopupBorderless:
                    case UIElementButtonStyle.OfficePaneTaskGroupItem: case UIElementButtonStyle.VisualStudio2005ToolbarButton:
                    case UIElementButtonStyle.Office2003ToolbarButton: case UIElementButtonStyle.OfficeXPToolbarButton: case UIElementButtonStyle.FormLeftImageRightText:
                        FlatStyle = FlatStyle.Flat; FlatAppearance.BorderSize = 0; break;
                    case UIElementButtonStyle.Popup: case UIElementButtonStyle.PopupSoft:
                        FlatStyle = FlatStyle.Popup; break;
                    default:
                        FlatStyle = FlatStyle.Standard; break;
                }
                if (value == UIElementButtonStyle.FormLeftImageRightText) { TextImageRelation = TextImageRelation.ImageBeforeText; ImageAlign = ContentAlignment.MiddleLeft; }
            }
        }

        protected override bool ShowFocusCues => ShowFocusRect && base.ShowFocusCues;

        private void ApplyAppearances()
        {
            _appearance.Peek?.ApplyTo(this, ImageList);
            bool hot = _hotNow && UseHotTracking != DefaultableBoolean.False;
            if (hot) _hot.Peek?.ApplyTo(this, ImageList);
            if (_pressedNow) _pressed.Peek?.ApplyTo(this, ImageList);
            if (!_imageSize.IsEmpty && Image != null && Image.Size != _imageSize && _imageSize.Width > 0 && _imageSize.Height > 0)
                Image = new Bitmap(Image, _imageSize);
        }

        private Color _restBack, _restFore;
        private Image _restImage;
        private bool _saved;

        /// <summary>Enters or leaves the hot/pressed state: what the button showed before comes back on leaving.</summary>
        private void SetState(ref bool flag, bool value, AppearanceHolder holder)
        {
            if (flag == value) return;
            flag = value;
            if (value && holder.Peek == null) return;
            if (value && !_saved) { _restBack = BackColor; _restFore = ForeColor; _restImage = Image; _saved = true; }
            if (!_hotNow && !_pressedNow) { if (_saved) { BackColor = _restBack; ForeColor = _restFore; Image = _restImage; _saved = false; } return; }
            ApplyAppearances();
        }

        protected override void OnMouseEnter(EventArgs e) { SetState(ref _hotNow, true, _hot); base.OnMouseEnter(e); }
        protected override void OnMouseLeave(EventArgs e) { SetState(ref _hotNow, false, _hot); base.OnMouseLeave(e); }
        protected override void OnMouseDown(MouseEventArgs e) { SetState(ref _pressedNow, true, _pressed); base.OnMouseDown(e); }
        protected override void OnMouseUp(MouseEventArgs e) { SetState(ref _pressedNow, false, _pressed); base.OnMouseUp(e); }
        protected override void OnParentChanged(EventArgs e) { base.OnParentChanged(e); ApplyAppearances(); }
    }

    public class UltraLabel : Label
    {
        private readonly AppearanceHolder _appearance;
        private Size _innerBorderPadding;
        public UltraLabel() { _appearance = new AppearanceHolder(() => _appearance.Peek?.ApplyTo(this, ImageList)); }
        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public DefaultableBoolean UseOsThemes { get; set; }
        /// <summary>Space between the border and the text, as a width/height pair.</summary>
        public Size InnerBorderPadding { get => _innerBorderPadding; set { _innerBorderPadding = value; Padding = new Padding(value.Width, value.Height, value.Width, value.Height); } }
        protected override void OnParentChanged(EventArgs e) { base.OnParentChanged(e); _appearance.Peek?.ApplyTo(this, ImageList); }
        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (_appearance.Peek == null || !_appearance.Peek.PaintBackground(e.Graphics, ClientRectangle)) base.OnPaintBackground(e);
        }
    }

    public class UltraGroupBox : GroupBox, ISupportInitialize
    {
        private readonly AppearanceHolder _appearance;
        public UltraGroupBox() { _appearance = new AppearanceHolder(() => _appearance.Peek?.ApplyTo(this)); }
        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public bool WrapText { get; set; }
        public void BeginInit() => SuspendLayout();
        public void EndInit() => ResumeLayout(true);
    }

    /// <summary>The area of an UltraPanel that holds its child controls.</summary>
    public class UltraPanelClientArea : Panel
    {
        public UltraPanelClientArea() { Dock = DockStyle.Fill; BackColor = Color.Transparent; }
    }

    public class UltraPanel : Control
    {
        private readonly AppearanceHolder _appearance;
        private UIElementBorderStyle _borderStyle;

        public UltraPanel()
        {
            _appearance = new AppearanceHolder(() => { _appearance.Peek?.ApplyTo(this); Invalidate(); });
            SetStyle(ControlStyles.ResizeRedraw | ControlStyles.SupportsTransparentBackColor, true);
            ClientArea = new UltraPanelClientArea();
            Controls.Add(ClientArea);
        }

        public UltraPanelClientArea ClientArea { get; }
        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public bool AutoScroll { get => ClientArea.AutoScroll; set => ClientArea.AutoScroll = value; }
        public UIElementBorderStyle BorderStyle { get => _borderStyle; set { _borderStyle = value; ClientArea.Padding = BorderWidth(); Padding = BorderWidth(); Invalidate(); } }

        private Padding BorderWidth() => _borderStyle == UIElementBorderStyle.Default || _borderStyle == UIElementBorderStyle.None ? Padding.Empty : new Padding(1);

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (_appearance.Peek == null || !_appearance.Peek.PaintBackground(e.Graphics, ClientRectangle)) base.OnPaintBackground(e);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (_borderStyle != UIElementBorderStyle.Default && _borderStyle != UIElementBorderStyle.None)
                (_appearance.Peek ?? new Appearance()).PaintBorder(e.Graphics, ClientRectangle, _borderStyle);
        }
    }

    /// <summary>What one desktop alert window shows.</summary>
    public class UltraDesktopAlertShowWindowInfo
    {
        public UltraDesktopAlertShowWindowInfo() { }
        public UltraDesktopAlertShowWindowInfo(string caption, string text) { Caption = caption; Text = text; }
        public UltraDesktopAlertShowWindowInfo(string caption, string text, string footerText) : this(caption, text) { FooterText = footerText; }
        public string Key { get; set; }
        public string Caption { get; set; }
        public string Text { get; set; }
        public string FooterText { get; set; }
        public Image Image { get; set; }
        public object Data { get; set; }
        public ScreenPosition ScreenPosition { get; set; }
        public Point ScreenLocation { get; set; }
        public Screen Screen { get; set; }
    }

    /// <summary>An open (or closed) desktop alert window.</summary>
    public class UltraDesktopAlertWindowInfo
    {
        internal UltraDesktopAlertWindowInfo(UltraDesktopAlertShowWindowInfo info, Form window) { ShowWindowInfo = info; Window = info == null ? null : window; }
        public UltraDesktopAlertShowWindowInfo ShowWindowInfo { get; }
        public string Key => ShowWindowInfo?.Key;
        public bool IsOpen => Window != null && !Window.IsDisposed && Window.Visible;
        internal Form Window { get; }
        public void Close() { if (IsOpen) Window.Close(); }
    }

    /// <summary>Shows small alert windows near a corner of the screen, closing them after a delay when AutoClose is on.</summary>
    public class UltraDesktopAlert : Component, ISupportInitialize
    {
        private readonly List<UltraDesktopAlertWindowInfo> _open = new List<UltraDesktopAlertWindowInfo>();

        public UltraDesktopAlert() { }
        public UltraDesktopAlert(IContainer container) { container?.Add(this); }

        public Appearance Appearance { get; set; } = new Appearance();
        /// <summary>
        /// These appearances are stored only to be read back, since BuildWindow applies Appearance
        /// alone. Infragistics uses them to style the alert's caption, text and footer.
        /// </summary>
        public Appearance CaptionHotTrackAppearance { get; set; } = new Appearance();
        public Appearance TextHotTrackAppearance { get; set; } = new Appearance();
        public Appearance FooterTextAppearance { get; set; } = new Appearance();
        public Appearance FooterTextHotTrackAppearance { get; set; } = new Appearance();
        /// <summary>
        /// AllowMove is stored but never read, and the alert windows built here have no border and
        /// cannot be dragged. Infragistics lets the user move alert windows when moving is allowed.
        /// </summary>
        public DefaultableBoolean AllowMove { get; set; }
        public DefaultableBoolean AutoClose { get; set; }
        /// <summary>Milliseconds an alert stays open when AutoClose is on.</summary>
        public int AutoCloseDelay { get; set; } = 5000;
        public DefaultableBoolean CloseButtonVisible { get; set; }
        public Size ImageSize { get; set; } = new Size(32, 32);


        public void BeginInit() { }
        public void EndInit() { }

        public UltraDesktopAlertWindowInfo Show(string caption, string text) => Show(new UltraDesktopAlertShowWindowInfo(caption, text));

        public UltraDesktopAlertWindowInfo Show(UltraDesktopAlertShowWindowInfo info)
        {
            if (info == null) throw new ArgumentNullException(nameof(info));
            var form = BuildWindow(info);
            var result = new UltraDesktopAlertWindowInfo(info, form);
            _open.Add(result);
            form.FormClosed += (s, e) => { _open.Remove(result); };
            if (AutoClose != DefaultableBoolean.False)
            {
                var timer = new Timer { Interval = Math.Max(1, AutoCloseDelay) };
                timer.Tick += (s, e) => { timer.Stop(); timer.Dispose(); if (!form.IsDisposed) form.Close(); };
                form.Shown += (s, e) => timer.Start();
            }
            form.Show();
            return result;
        }

        public void CloseAll()
        {
            foreach (var w in _open.ToArray()) w.Close();
        }

        public bool IsOpen(string key) => _open.Exists(w => w.Key == key && w.IsOpen);

        private Form BuildWindow(UltraDesktopAlertShowWindowInfo info)
        {
            var form = new Form
            {
                FormBorderStyle = FormBorderStyle.None, ShowInTaskbar = false, TopMost = true,
                StartPosition = FormStartPosition.Manual, Size = new Size(320, 120), BackColor = SystemColors.Info,
                Padding = new Padding(8)
            };
            Appearance?.ApplyTo(form);
            var text = new Label { Dock = DockStyle.Fill, Text = info.Text ?? "", AutoEllipsis = true };
            form.Controls.Add(text);
            if (info.Image != null && ImageSize.Width > 0 && ImageSize.Height > 0)
                form.Controls.Add(new PictureBox { Dock = DockStyle.Left, Width = ImageSize.Width + 8, Image = info.Image, SizeMode = PictureBoxSizeMode.Zoom });
            if (!string.IsNullOrEmpty(info.FooterText))
                form.Controls.Add(new Label { Dock = DockStyle.Bottom, Height = 20, Text = info.FooterText });
            var caption = new Label { Dock = DockStyle.Top, Height = 24, Text = info.Caption ?? "", Font = new Font(form.Font, FontStyle.Bold) };
            form.Controls.Add(caption);
            if (CloseButtonVisible != DefaultableBoolean.False)
            {
                var close = new Button { Text = "x", Size = new Size(22, 22), FlatStyle = FlatStyle.Flat, Anchor = AnchorStyles.Top | AnchorStyles.Right };
                close.Location = new Point(form.ClientSize.Width - close.Width - 2, 2);
                close.Click += (s, e) => form.Close();
                form.Controls.Add(close);
                close.BringToFront();
            }
            // Each alert is placed at the fixed spot for its ScreenPosition, so several open
            // alerts at one position lie on top of each other. Infragistics stacks them so each
            // stays visible and animates them as they open and close; this stub only shows and
            // closes the form.
            form.Location = WindowLocation(info, form.Size);
            return form;
        }

        internal static Point WindowLocation(UltraDesktopAlertShowWindowInfo info, Size size)
        {
            Screen screen = info.Screen ?? Screen.PrimaryScreen;
            if (info.ScreenPosition == ScreenPosition.SecondaryScreen)
                screen = Array.Find(Screen.AllScreens, s => !s.Primary) ?? Screen.PrimaryScreen;
            Rectangle wa = screen.WorkingArea;
            switch (info.ScreenPosition)
            {
                case ScreenPosition.Manual: return info.ScreenLocation;
                case ScreenPosition.TopLeft: return new Point(wa.Left, wa.Top);
                case ScreenPosition.TopRight: return new Point(wa.Right - size.Width, wa.Top);
                case ScreenPosition.BottomLeft: return new Point(wa.Left, wa.Bottom - size.Height);
                case ScreenPosition.Center: return new Point(wa.Left + (wa.Width - size.Width) / 2, wa.Top + (wa.Height - size.Height) / 2);
                case ScreenPosition.BottomCenter: return new Point(wa.Left + (wa.Width - size.Width) / 2, wa.Bottom - size.Height);
                case ScreenPosition.MiddleRight: return new Point(wa.Right - size.Width, wa.Top + (wa.Height - size.Height) / 2);
                default: return new Point(wa.Right - size.Width, wa.Bottom - size.Height);
            }
        }
    }

    /// <summary>Shows a control in a drop-down popup.</summary>
    public class UltraPopupControlContainer : Component
    {
        private ToolStripDropDown _dropDown;
        public UltraPopupControlContainer() { }
        public UltraPopupControlContainer(IContainer container) { container?.Add(this); }

        public Control PopupControl { get; set; }

        public event EventHandler Opening;
        public event EventHandler Opened;
        public event EventHandler Closed;

        public void Show(Control owner, Point location)
        {
            if (PopupControl == null) return;
            Opening?.Invoke(this, EventArgs.Empty);
            Close();
            var host = new ToolStripControlHost(PopupControl) { Margin = Padding.Empty, Padding = Padding.Empty, AutoSize = false, Size = PopupControl.Size };
            _dropDown = new ToolStripDropDown { Padding = Padding.Empty };
            _dropDown.Items.Add(host);
            _dropDown.Closed += (s, e) => Closed?.Invoke(this, EventArgs.Empty);
            if (owner != null) _dropDown.Show(owner, location); else _dropDown.Show(location);
            Opened?.Invoke(this, EventArgs.Empty);
        }

        public void Show() => Show(null, Cursor.Position);

        public void Close()
        {
            if (_dropDown == null) return;
            var d = _dropDown; _dropDown = null;
            d.Items.Clear();
            d.Close(); d.Dispose();
        }
    }
}
