// Stand-in for Infragistics.Win.UIElement / IUIElementCreationFilter / UIElementDrawParams / GlyphInfoBase
// (Infragistics Windows Forms core): the element tree that a control builds for its parts, which a creation
// filter may change before the control shows them.
using System;
using System.Collections.Generic;
using System.Drawing;

namespace Infragistics.Win
{
    public interface IUIElementCreationFilter
    {
        /// <summary>Called after the default child elements of parent are made; the filter may add or remove some.</summary>
        void AfterCreateChildElements(UIElement parent);
        /// <summary>Called before; returning true means the filter made the children itself.</summary>
        bool BeforeCreateChildElements(UIElement parent);
    }

    public class UIElementsCollection : List<UIElement>
    {
    }

    public class UIElement
    {
        public UIElement(UIElement parent) { Parent = parent; }
        public UIElement Parent { get; }
        public UIElementsCollection ChildElements { get; } = new UIElementsCollection();
        public Rectangle Rect { get; set; }
        /// <summary>The object this element shows (a tool, an item...).</summary>
        public object Context { get; set; }

        public object GetContext(Type type)
        {
            for (UIElement e = this; e != null; e = e.Parent)
                if (e.Context != null && (type == null || type.IsInstanceOfType(e.Context))) return e.Context;
            return null;
        }

        public UIElement GetDescendant(Type type)
        {
            foreach (var child in ChildElements)
            {
                if (type.IsInstanceOfType(child)) return child;
                var d = child.GetDescendant(type);
                if (d != null) return d;
            }
            return null;
        }

        /// <summary>Runs a creation filter over this element and its children, as a control does when it builds its parts.</summary>
        public void RunCreationFilter(IUIElementCreationFilter filter)
        {
            if (filter == null) return;
            filter.BeforeCreateChildElements(this);
            filter.AfterCreateChildElements(this);
            foreach (var child in ChildElements.ToArray()) child.RunCreationFilter(filter);
        }
    }

    /// <summary>The drop-down arrow part of a tool or editor; a creation filter removes it to hide the arrow.</summary>
    public class DropDownArrowUIElement : UIElement
    {
        public DropDownArrowUIElement(UIElement parent) : base(parent) { }
    }

    public abstract class GlyphInfoBase
    {
    }

    public sealed class RadioButtonGlyphInfo : GlyphInfoBase
    {
        public string Name { get; }
        internal RadioButtonGlyphInfo(string name) { Name = name; }
    }

    public sealed class UIElementDrawParams
    {
        public static GlyphInfoBase Office2007RadioButtonGlyphInfo { get; } = new RadioButtonGlyphInfo("Office2007");
    }
}
