// Stand-in for Infragistics (Infragistics.Win.Misc): UltraButton, UltraLabel and UltraPanel over
// the WinForms Button, Label and Panel.
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.Misc
{
    public class UltraButton : Button
    {
        private Appearance _appearance;
        public UltraButton() { ImageAlign = ContentAlignment.MiddleLeft; TextImageRelation = TextImageRelation.ImageBeforeText; }
        public Appearance Appearance { get { return _appearance ?? (_appearance = new Appearance()); } set { _appearance = value; value?.ApplyTo(this); } }
        public Size ImageSize { get; set; }
    }

    public class UltraLabel : Label
    {
        private Appearance _appearance;
        public Appearance Appearance
        {
            get { return _appearance ?? (_appearance = new Appearance()); }
            set
            {
                _appearance = value;
                if (value == null) return;
                value.ApplyTo(this);
                var h = value.TextHAlignAsString ?? "Left";
                var v = value.TextVAlignAsString ?? "Top";
                if (System.Enum.TryParse(v + h, out ContentAlignment a)) TextAlign = a;
            }
        }
    }

    /// <summary>A panel whose children live in ClientArea, an inner panel that fills it.</summary>
    public class UltraPanel : Panel
    {
        private Appearance _appearance;
        private UIElementBorderStyle _borderStyle;

        public UltraPanel()
        {
            ClientArea = new UltraPanelClientArea { Dock = DockStyle.Fill };
            Controls.Add(ClientArea);
        }
        public UltraPanelClientArea ClientArea { get; }
        public Appearance Appearance { get { return _appearance ?? (_appearance = new Appearance()); } set { _appearance = value; value?.ApplyTo(this); } }
        public new UIElementBorderStyle BorderStyle
        {
            get { return _borderStyle; }
            // Every style other than None and Default becomes a single fixed line here, whereas
            // Infragistics draws each border style in its own way.
            set { _borderStyle = value; base.BorderStyle = value == UIElementBorderStyle.None || value == UIElementBorderStyle.Default ? System.Windows.Forms.BorderStyle.None : System.Windows.Forms.BorderStyle.FixedSingle; }
        }
    }

    public class UltraPanelClientArea : Panel { }
}
