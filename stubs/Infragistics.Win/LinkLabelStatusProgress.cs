// Stand-in for Infragistics.Win.FormattedLinkLabel, Infragistics.Win.UltraWinStatusBar and
// Infragistics.Win.UltraWinProgressBar (Infragistics Windows Forms), built on LinkLabel, StatusStrip and ProgressBar.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Text;
using System.Text.RegularExpressions;
using System.Windows.Forms;

namespace Infragistics.Win.FormattedLinkLabel
{
    public enum TreatValueAs { Auto = 0, Text = 1, FormattedText = 2, URL = 3 }
    public enum UnderlineLink { Default = 0, Always = 1, WhenHovered = 2, Never = 3 }

    public class LinkClickedEventArgs : EventArgs
    {
        public LinkClickedEventArgs(string linkRef, string linkText) { LinkRef = linkRef; LinkText = linkText; }
        /// <summary>The link's target (its href, or its text when it has none).</summary>
        public string LinkRef { get; }
        public string LinkText { get; }
        /// <summary>Whether the label opens the target itself; the handlers here do their own work.</summary>
        public bool OpenLink { get; set; }
    }
    public delegate void LinkClickedEventHandler(object sender, LinkClickedEventArgs e);

    /// <summary>A label whose value is plain text (one link) or formatted text with &lt;a href&gt; links.</summary>
    public class UltraFormattedLinkLabel : LinkLabel
    {
        private object _value;
        private TreatValueAs _treatAs;
        private UnderlineLink _underline;
        private readonly AppearanceHolder _appearance, _linkAppearance;

        public UltraFormattedLinkLabel()
        {
            _appearance = new AppearanceHolder(() => _appearance.Peek?.ApplyTo(this));
            _linkAppearance = new AppearanceHolder(() => { if (!(_linkAppearance.Peek?.ForeColor.IsEmpty ?? true)) LinkColor = _linkAppearance.Peek.ForeColor; });
        }

        public Appearance Appearance { get => _appearance.Appearance; set => _appearance.Appearance = value; }
        public Appearance LinkAppearance { get => _linkAppearance.Appearance; set => _linkAppearance.Appearance = value; }
        public TreatValueAs TreatValueAs { get => _treatAs; set { _treatAs = value; Show(); } }
        public UnderlineLink UnderlineLinks
        {
            get => _underline;
            set { _underline = value; LinkBehavior = value == UnderlineLink.Always ? LinkBehavior.AlwaysUnderline : value == UnderlineLink.Never ? LinkBehavior.NeverUnderline : value == UnderlineLink.WhenHovered ? LinkBehavior.HoverUnderline : LinkBehavior.SystemDefault; }
        }
        public object Value { get => _value; set { _value = value; Show(); } }

        public new event LinkClickedEventHandler LinkClicked;

        private void Show()
        {
            string raw = _value == null ? "" : Convert.ToString(_value);
            Links.Clear();
            // TreatValueAs.Auto is handled like Text here, so a value is never detected as
            // formatted text the way Infragistics detects it. In that case, and for URL, the whole
            // value becomes one link.
            if (_treatAs != TreatValueAs.FormattedText || raw.IndexOf("<a", StringComparison.OrdinalIgnoreCase) < 0)
            {
                string text = _treatAs == TreatValueAs.FormattedText ? PlainText(raw) : raw;
                Text = text;
                Links.Clear();
                if (text.Length > 0) Links.Add(0, text.Length, text);
                return;
            }
            var sb = new StringBuilder();
            var links = new System.Collections.Generic.List<Tuple<int, int, string>>();
            int pos = 0;
            foreach (Match m in Regex.Matches(raw, "<a\\s+[^>]*href\\s*=\\s*[\"']?([^\"'>]*)[\"']?[^>]*>(.*?)</a>", RegexOptions.IgnoreCase | RegexOptions.Singleline))
            {
                sb.Append(PlainText(raw.Substring(pos, m.Index - pos)));
                string linkText = PlainText(m.Groups[2].Value);
                links.Add(Tuple.Create(sb.Length, linkText.Length, m.Groups[1].Value));
                sb.Append(linkText);
                pos = m.Index + m.Length;
            }
            sb.Append(PlainText(raw.Substring(pos)));
            Text = sb.ToString();
            Links.Clear();
            foreach (var l in links) Links.Add(l.Item1, l.Item2, l.Item3);
        }

        private static string PlainText(string formatted)
        {
            // Only <a href> links and <br> line breaks survive. Every other tag is stripped, so
            // bold, italic, colour and the other formatting that Infragistics formatted text
            // renders is lost in this stub.
            string s = Regex.Replace(formatted, "<br\\s*/?>", "\n", RegexOptions.IgnoreCase);
            s = Regex.Replace(s, "<[^>]+>", "");
            return System.Net.WebUtility.HtmlDecode(s);
        }

        protected override void OnLinkClicked(LinkLabelLinkClickedEventArgs e)
        {
            base.OnLinkClicked(e);
            var link = e.Link;
            string text = link == null || link.Start + link.Length > Text.Length ? Text : Text.Substring(link.Start, link.Length);
            LinkClicked?.Invoke(this, new LinkClickedEventArgs(link?.LinkData as string ?? text, text));
        }

        /// <summary>Raises LinkClicked for the first link, as a click on it does.</summary>
        public void PerformLinkClick() { if (Links.Count > 0) OnLinkClicked(new LinkLabelLinkClickedEventArgs(Links[0])); }
    }
}

namespace Infragistics.Win.UltraWinStatusBar
{
    /// <summary>A status bar that shows its Text.</summary>
    public class UltraStatusBar : StatusStrip, ISupportInitialize
    {
        private readonly ToolStripStatusLabel _label = new ToolStripStatusLabel { Spring = true, TextAlign = ContentAlignment.MiddleLeft };
        public UltraStatusBar() { Items.Add(_label); SizingGrip = false; }
        public override string Text { get => _label.Text; set { _label.Text = value; base.Text = value; } }
        public void BeginInit() { }
        public void EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinProgressBar
{
    public enum ProgressBarStyle { Default = 0, Segmented = 1, Continuous = 2, SegmentedPartial = 3 }

    public class UltraProgressBar : ProgressBar
    {
        private ProgressBarStyle _style;
        private readonly AppearanceHolder _fill;
        public UltraProgressBar() { _fill = new AppearanceHolder(() => { if (!(_fill.Peek?.BackColor.IsEmpty ?? true)) ForeColor = _fill.Peek.BackColor; }); }

        public Appearance FillAppearance { get => _fill.Appearance; set => _fill.Appearance = value; }
        public new ProgressBarStyle Style
        {
            get => _style;
            set { _style = value; base.Style = value == ProgressBarStyle.Continuous ? System.Windows.Forms.ProgressBarStyle.Continuous : System.Windows.Forms.ProgressBarStyle.Blocks; }
        }

        /// <summary>Adds to the value, staying within Minimum and Maximum.</summary>
        public void IncrementValue(int amount) => Value = Math.Max(Minimum, Math.Min(Maximum, Value + amount));

        public void ResetAppearance() { _fill.Peek?.Reset(); ResetForeColor(); ResetBackColor(); }
    }
}
