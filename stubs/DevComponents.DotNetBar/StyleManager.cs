// Stand-in for DevComponents DotNetBar's StyleManager: the component that sets the style and Metro colours
// of every DotNetBar control of the application. Controls of this stand-in read Current when they paint.
using System.ComponentModel;
using System.Drawing;
using DevComponents.DotNetBar.Metro.ColorTables;

namespace DevComponents.DotNetBar
{
    public class StyleManager : Component
    {
        private static eStyle _style = eStyle.Office2007Blue;
        private static MetroColorGeneratorParameters _metro = MetroColorGeneratorParameters.Default;

        public StyleManager() { }
        public StyleManager(IContainer container) { container?.Add(this); }

        /// <summary>Application-wide style.</summary>
        public eStyle ManagerStyle { get => _style; set => _style = value; }

        /// <summary>Application-wide Metro colours (canvas and base colour) used by the Metro controls.</summary>
        public MetroColorGeneratorParameters MetroColorParameters { get => _metro; set => _metro = value ?? MetroColorGeneratorParameters.Default; }

        internal static MetroColorGeneratorParameters CurrentMetro => _metro;
    }
}

namespace DevComponents.DotNetBar.Metro.ColorTables
{
    /// <summary>The two colours a Metro colour table is generated from.</summary>
    public class MetroColorGeneratorParameters
    {
        public static readonly MetroColorGeneratorParameters Default = new MetroColorGeneratorParameters(Color.White, Color.FromArgb(43, 87, 154));
        public MetroColorGeneratorParameters(Color canvasColor, Color baseColor) { CanvasColor = canvasColor; BaseColor = baseColor; }
        public Color CanvasColor { get; }
        public Color BaseColor { get; }
    }
}
