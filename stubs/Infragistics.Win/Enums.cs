// Stand-in for the enumerations of the Infragistics.Win core library (Infragistics Windows Forms), written from
// the calls of the program that uses them. Numeric values are fixed where the program casts numbers to them.
namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default = 0, True = 1, False = 2 }
    public enum HAlign { Default = 0, Left = 1, Center = 2, Right = 3 }
    public enum VAlign { Default = 0, Top = 1, Middle = 2, Bottom = 3 }
    public enum Alpha { Default = 0, Opaque = 1, Transparent = 2, UseAlphaLevel = 3 }
    public enum GradientStyle { Default = 0, None = 1, Vertical = 2, Horizontal = 3, BackwardDiagonal = 4, ForwardDiagonal = 5, Elliptical = 6, Rectangular = 7, Circular = 8 }
    public enum GradientAlignment { Default = 0, Element = 1, Container = 2, Client = 3, Form = 4 }
    public enum ImageBackgroundStyle { Default = 0, Centered = 1, Stretched = 2, Tiled = 3 }
    public enum TextTrimming { Default = 0, None = 1, Character = 2, Word = 3, EllipsisCharacter = 4, EllipsisWord = 5, EllipsisPath = 6 }
    public enum HeaderStyle { Default = 0, Standard = 1, XPThemed = 2, WindowsXPCommand = 3, WindowsVista = 4 }
    public enum ButtonDisplayStyle { Always = 0, OnMouseEnter = 1, OnMouseEnterOrFocus = 2, OnFocus = 3, Never = 4 }
    public enum DropDownStyle { Default = 0, DropDown = 1, DropDownList = 2 }
    public enum EmbeddableElementDisplayStyle { Default = 0, Standard = 1, Office2000 = 2, OfficeXP = 3, Office2003 = 4, VisualStudio2005 = 5, WindowsVista = 6, Office2007 = 7, ScenicRibbon = 8, Office2010 = 9, System = 10 }

    /// <summary>Border styles; the program casts 1 (no border).</summary>
    public enum UIElementBorderStyle { Default = 0, None = 1, Dotted = 2, Dashed = 3, Solid = 4, Inset = 5, Raised = 6, InsetSoft = 7, RaisedSoft = 8, Etched = 9, Rounded1 = 10, Rounded4 = 11, TwoColor = 12, WindowsVista = 13 }

    /// <summary>Button styles; the program casts 17 (the Office 2010 button).</summary>
    public enum UIElementButtonStyle
    {
        Default = 0, Button = 1, Button3D = 2, ButtonSoft = 3, ButtonSoftExtended = 4, Flat = 5, FlatBorderless = 6,
        Office2003ToolbarButton = 7, OfficeXPToolbarButton = 8, Popup = 9, PopupBorderless = 10, PopupSoft = 11,
        Borderless = 12, VisualStudio2005ToolbarButton = 13, VisualStudio2005Button = 14, WindowsVistaButton = 15,
        OfficePaneTaskGroupItem = 16, Office2010Button = 17, FormLeftImageRightText = 18
    }
}

namespace Infragistics.Win.UltraWinMaskedEdit
{
    public enum MaskMode { Raw = 0, IncludeLiterals = 1, IncludePromptChars = 2, IncludeBoth = 3, IncludeLiteralsWithPadding = 4 }
}

namespace Infragistics.Win.UltraWinTabs
{
    public enum TabCloseButtonLocation { Default = 0, None = 1, Tab = 2, HeaderArea = 3 }
    public enum TabOrientation { Default = 0, TopLeft = 1, TopRight = 2, BottomLeft = 3, BottomRight = 4, LeftTop = 5, LeftBottom = 6, RightTop = 7, RightBottom = 8 }
    public enum TextOrientation { Default = 0, Horizontal = 1, Vertical = 2, Horizontal180 = 3, Vertical180 = 4 }
}
