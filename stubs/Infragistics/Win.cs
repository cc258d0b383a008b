// Stand-in for Infragistics (Infragistics.Win): appearance objects, shared enums and the
// UI-element hit test. Appearance values are only stored; the controls copy the plain colours.
using System;
using System.Drawing;

namespace Infragistics.Win
{
    public enum DefaultableBoolean { Default, True, False }
    public enum UIElementBorderStyle { Default, None, Solid, Dotted, Dashed, Etched, Inset, Raised, RaisedSoft, InsetSoft, Rounded1, Rounded1Etched, Rounded2, Rounded3, Rounded4, RoundedSolid, TwoColor, WindowsVista }
    public enum GradientStyle { Default, None, Vertical, Horizontal, Elliptical, Circular, Rectangular, BackwardDiagonal, ForwardDiagonal, VerticalBump, HorizontalBump, GlassTop20, GlassTop37, GlassTop50 }
    public enum GradientAlignment { Default, Element, Client, Container, Form }
    public enum TextTrimming { Default, None, Character, EllipsisCharacter, EllipsisPath, EllipsisWord, Word }
    public enum HeaderStyle { Default, Standard, WindowsXPCommand, XPThemed, WindowsVista }
    public enum AutoCompleteMode { Default, None, Append, Suggest, SuggestAppend }
    public enum ToolTipImage { Default, None, Error, Info, Warning, Custom }
    public enum ToolTipDisplayStyle { Default, Standard, BalloonTip, Office2007, WindowsVista }

    public class FontData
    {
        public string Name { get; set; }
        public string BoldAsString { get; set; }
        public DefaultableBoolean Bold { get; set; }
    }

    /// <summary>
    /// The gradient settings, BorderColor and TextTrimming are only stored in this stub, whereas
    /// Infragistics uses them when it draws the element.
    /// </summary>
    public class Appearance
    {
        public Appearance() { }
        public Appearance(string key) { Key = key; }
        public string Key { get; set; }
        public Color BackColor { get; set; }
        public Color BackColor2 { get; set; }
        public GradientStyle BackGradientStyle { get; set; }
        public GradientAlignment BackGradientAlignment { get; set; }
        public Color BorderColor { get; set; }
        public Color ForeColor { get; set; }
        public object Image { get; set; }
        public string TextHAlignAsString { get; set; }
        public string TextVAlignAsString { get; set; }
        public TextTrimming TextTrimming { get; set; }
        public FontData FontData { get; } = new FontData();

        // Copies the plain colours (and an image where the control has one) onto a WinForms control.
        internal void ApplyTo(System.Windows.Forms.Control c)
        {
            if (!BackColor.IsEmpty) c.BackColor = BackColor;
            if (!ForeColor.IsEmpty) c.ForeColor = ForeColor;
            if (FontData.BoldAsString == "True") c.Font = new Font(c.Font, FontStyle.Bold);
            if (Image is Image img)
            {
                if (c is System.Windows.Forms.ButtonBase b) b.Image = img;
                else if (c is System.Windows.Forms.Label l) l.Image = img;
            }
        }
    }

    /// <summary>The element found at a point of a control; GetContext gives the grid cell or row there.</summary>
    public class UIElement
    {
        private readonly object[] _contexts;
        private readonly Func<Point, UIElement> _hitTest;
        internal UIElement(params object[] contexts) { _contexts = contexts; }
        internal UIElement(Func<Point, UIElement> hitTest) { _contexts = new object[0]; _hitTest = hitTest; }

        /// <summary>The element under a point given in the control's client coordinates.</summary>
        public UIElement ElementFromPoint(Point point) { return _hitTest != null ? _hitTest(point) : this; }

        public object GetContext(Type type)
        {
            foreach (var o in _contexts)
                if (o != null && type.IsInstanceOfType(o)) return o;
            return null;
        }
        /// <summary>
        /// This stub ignores checkParentElementContexts, whereas in Infragistics true also searches
        /// the contexts of the element's parent elements.
        /// </summary>
        public object GetContext(Type type, bool checkParentElementContexts) { return GetContext(type); }
    }
}
