// Stand-in for DevComponents DotNetBar's ToastNotification: a timed message shown over a control, with an
// optional image and a coloured glow border, placed at the given position; it closes by itself after the timeout.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace DevComponents.DotNetBar
{
    /// <summary>Glow colour of a toast. The program casts 1 (hints) and 7 (warnings) to this type.</summary>
    public enum eToastGlowColor { None = 0, Blue = 1, Green = 2, Orange = 3, Yellow = 4, Gray = 5, Custom = 6, Red = 7 }

    public enum eToastPosition { TopLeft, TopCenter, TopRight, MiddleLeft, MiddleCenter, MiddleRight, BottomLeft, BottomCenter, BottomRight }

    public static class ToastNotification
    {
        /// <summary>Shows message (and image) over parent at position for timeoutInterval milliseconds.</summary>
        public static void Show(Control parent, string message, Image image, int timeoutInterval, eToastGlowColor glowColor, eToastPosition toastPosition)
        {
            if (parent == null) throw new ArgumentNullException(nameof(parent));
            var toast = new FlowLayoutPanel
            {
                AutoSize = true,
                AutoSizeMode = AutoSizeMode.GrowAndShrink,
                WrapContents = false,
                BackColor = Color.FromArgb(48, 48, 48),
                Padding = new Padding(8),
            };
            if (image != null) toast.Controls.Add(new PictureBox { Image = image, SizeMode = PictureBoxSizeMode.AutoSize });
            var text = new Label
            {
                AutoSize = true,
                Text = message,
                ForeColor = Color.White,
                Font = new Font(parent.Font.FontFamily, 10f),
                MaximumSize = new Size(Math.Max(200, parent.ClientSize.Width - 120), 0),
                Anchor = AnchorStyles.Left,
            };
            toast.Controls.Add(text);
            Color glow = GlowColor(glowColor);
            if (!glow.IsEmpty)
                toast.Paint += (s, e) => { using (var pen = new Pen(glow, 3)) e.Graphics.DrawRectangle(pen, 1, 1, toast.Width - 3, toast.Height - 3); };
            parent.Controls.Add(toast);
            toast.Location = Place(parent.ClientSize, toast.PreferredSize, toastPosition);
            toast.BringToFront();
            toast.Click += (s, e) => Close(toast);
            text.Click += (s, e) => Close(toast);

            var timer = new Timer { Interval = Math.Max(1, timeoutInterval) };
            timer.Tick += (s, e) => { timer.Stop(); timer.Dispose(); Close(toast); };
            timer.Start();
        }

        private static void Close(Control toast)
        {
            if (toast.IsDisposed) return;
            toast.Parent?.Controls.Remove(toast);
            toast.Dispose();
        }

        private static Color GlowColor(eToastGlowColor c)
        {
            switch (c)
            {
                case eToastGlowColor.Blue: return Color.FromArgb(45, 137, 239);
                case eToastGlowColor.Green: return Color.FromArgb(0, 163, 0);
                case eToastGlowColor.Orange: return Color.FromArgb(227, 162, 26);
                case eToastGlowColor.Yellow: return Color.FromArgb(255, 196, 13);
                case eToastGlowColor.Gray: return Color.Gray;
                case eToastGlowColor.Red: return Color.FromArgb(229, 20, 0);
                default: return Color.Empty;
            }
        }

        internal static Point Place(Size area, Size size, eToastPosition p)
        {
            const int m = 10;
            int left = m, center = (area.Width - size.Width) / 2, right = area.Width - size.Width - m;
            int top = m, middle = (area.Height - size.Height) / 2, bottom = area.Height - size.Height - m;
            switch (p)
            {
                case eToastPosition.TopLeft: return new Point(left, top);
                case eToastPosition.TopCenter: return new Point(center, top);
                case eToastPosition.TopRight: return new Point(right, top);
                case eToastPosition.MiddleLeft: return new Point(left, middle);
                case eToastPosition.MiddleCenter: return new Point(center, middle);
                case eToastPosition.MiddleRight: return new Point(right, middle);
                case eToastPosition.BottomLeft: return new Point(left, bottom);
                case eToastPosition.BottomRight: return new Point(right, bottom);
                default: return new Point(center, bottom);
            }
        }
    }
}
