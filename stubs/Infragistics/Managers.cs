// Stand-in for Infragistics (Infragistics.Win.UltraWinToolbars, .UltraWinStatusBar,
// .UltraWinToolTip, .UltraWinCalcManager): toolbar tools with ToolClick, a status bar over
// StatusStrip, tooltips over the WinForms ToolTip, and a calc manager that only holds its settings
// (grid formulas are worked out by the grid).
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinToolbars
{
    public enum AllowTextExpansion { Default, Always, Never }
    public enum ToolDisplayStyle { Default, ImageOnlyOnToolbars, TextOnlyInMenus, TextOnlyAlways, ImageAndText, ImageOnly }

    public class SharedProps
    {
        public string Caption { get; set; }
        public ToolDisplayStyle DisplayStyle { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public Appearance AppearancesSmall { get; set; }
    }

    public class InstanceProps
    {
        public bool IsFirstInGroup { get; set; }
    }

    public abstract class ToolBase
    {
        protected ToolBase(string key) { Key = key; }
        public string Key { get; }
        public SharedProps SharedProps { get { return SharedPropsInternal; } }
        public SharedProps SharedPropsInternal { get; } = new SharedProps();
        public InstanceProps InstanceProps { get; } = new InstanceProps();
    }

    public class ButtonTool : ToolBase { public ButtonTool(string key) : base(key) { } }
    public class StateButtonTool : ToolBase
    {
        public StateButtonTool(string key) : base(key) { }
        public bool Checked { get; set; }
    }
    public class PopupMenuTool : ToolBase
    {
        public PopupMenuTool(string key) : base(key) { Tools = new ToolsCollection(); }
        public ToolsCollection Tools { get; }
    }

    public class ToolsCollection : IEnumerable<ToolBase>
    {
        private readonly List<ToolBase> _tools = new List<ToolBase>();
        public int Count { get { return _tools.Count; } }
        public ToolBase this[int index] { get { return _tools[index]; } }
        public ToolBase this[string key] { get { return _tools.First(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); } }
        public void AddRange(ToolBase[] tools) { _tools.AddRange(tools); }
        public bool Exists(string key) { return _tools.Any(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); }
        public IEnumerator<ToolBase> GetEnumerator() { return _tools.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class ToolbarSettings
    {
        public AllowTextExpansion AllowTextExpansion { get; set; }
    }

    public class UltraToolbar
    {
        public UltraToolbar(string key) { Key = key; }
        public string Key { get; }
        public bool Visible { get; set; } = true;
        public ToolbarSettings Settings { get; } = new ToolbarSettings();
        public ToolsCollection Tools { get; } = new ToolsCollection();
    }

    public class ToolbarsCollection : IEnumerable<UltraToolbar>
    {
        private readonly List<UltraToolbar> _items = new List<UltraToolbar>();
        public int Count { get { return _items.Count; } }
        public UltraToolbar this[int index] { get { return _items[index]; } }
        public UltraToolbar this[string key] { get { return _items.First(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); } }
        public void AddRange(UltraToolbar[] toolbars) { _items.AddRange(toolbars); }
        public IEnumerator<UltraToolbar> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class ToolClickEventArgs : EventArgs
    {
        public ToolClickEventArgs(ToolBase tool) { Tool = tool; }
        public ToolBase Tool { get; }
    }
    public delegate void ToolClickEventHandler(object sender, ToolClickEventArgs e);

    /// <summary>Holds the toolbars and tools; ToolClick is raised for a clicked tool.</summary>
    public class UltraToolbarsManager : Component, ISupportInitialize
    {
        public UltraToolbarsManager() { }
        public UltraToolbarsManager(IContainer container) { container?.Add(this); }

        /// <summary>
        /// Nothing in this stub raises ToolClick, and no toolbar or tool is drawn. The Infragistics
        /// manager shows its toolbars on the form and raises ToolClick when the user clicks a tool.
        /// </summary>
        public event ToolClickEventHandler ToolClick;

        public ToolbarsCollection Toolbars { get; } = new ToolbarsCollection();
        public ToolsCollection Tools { get; } = new ToolsCollection();
        public int DesignerFlags { get; set; }
        public Size ImageSizeLarge { get; set; }
        public int ShowFullMenusDelay { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinStatusBar
{
    public enum PanelSizingMode { Default, Fixed, Adjustable, Automatic, Spring }

    public class UltraStatusPanel
    {
        internal readonly ToolStripStatusLabel Label = new ToolStripStatusLabel();
        private PanelSizingMode _sizingMode;
        public string Key { get; set; }
        public string Text { get { return Label.Text; } set { Label.Text = value; } }
        public Appearance Appearance { get; set; }
        /// <summary>
        /// Only Spring changes the label, which then takes the strip's spare width. Fixed,
        /// Adjustable and Automatic all leave the label sized to its text, whereas Infragistics
        /// gives a Fixed panel its set width.
        /// </summary>
        public PanelSizingMode SizingMode { get { return _sizingMode; } set { _sizingMode = value; Label.Spring = value == PanelSizingMode.Spring; } }
    }

    public class StatusBarOverride
    {
        public Appearance Appearance { get; set; }
    }

    public class StatusPanelsCollection : IEnumerable<UltraStatusPanel>
    {
        private readonly UltraStatusBar _bar;
        private readonly List<UltraStatusPanel> _items = new List<UltraStatusPanel>();
        internal StatusPanelsCollection(UltraStatusBar bar) { _bar = bar; }
        public int Count { get { return _items.Count; } }
        public UltraStatusPanel this[int index] { get { return _items[index]; } }
        public void AddRange(UltraStatusPanel[] panels)
        {
            foreach (var p in panels) { _items.Add(p); _bar.Items.Add(p.Label); }
        }
        public IEnumerator<UltraStatusPanel> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class UltraStatusBar : StatusStrip, ISupportInitialize
    {
        public UltraStatusBar() { Panels = new StatusPanelsCollection(this); }
        public StatusPanelsCollection Panels { get; }
        public StatusBarOverride Override { get; } = new StatusBarOverride();
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}

namespace Infragistics.Win.UltraWinToolTip
{
    public class UltraToolTipInfo
    {
        internal Action Changed;
        private string _text;
        public UltraToolTipInfo() { }
        public UltraToolTipInfo(string toolTipText, ToolTipImage toolTipImage, string toolTipTitle, DefaultableBoolean enabled)
        {
            _text = toolTipText;
            ToolTipImage = toolTipImage;
            ToolTipTitle = toolTipTitle;
            Enabled = enabled;
        }
        public string ToolTipText { get { return _text; } set { _text = value; Changed?.Invoke(); } }
        /// <summary>
        /// Here the formatted text shares one field with ToolTipText and reaches the WinForms tip
        /// as plain text, so any markup in it shows as typed. Infragistics keeps the two texts
        /// apart.
        /// </summary>
        public string ToolTipTextFormatted { get { return _text; } set { _text = value; Changed?.Invoke(); } }
        /// <summary>
        /// The title and image are stored but never shown. Setting them or Enabled raises no
        /// Changed, so after SetUltraToolTip such a change reaches the tip only when the text is
        /// next set. Infragistics shows the title and image.
        /// </summary>
        public string ToolTipTitle { get; set; }
        public ToolTipImage ToolTipImage { get; set; }
        public DefaultableBoolean Enabled { get; set; }
    }

    /// <summary>Shows each control's UltraToolTipInfo through a WinForms ToolTip.</summary>
    public class UltraToolTipManager : Component
    {
        private readonly ToolTip _tip = new ToolTip();
        private readonly Dictionary<Control, UltraToolTipInfo> _infos = new Dictionary<Control, UltraToolTipInfo>();

        public UltraToolTipManager() { }
        public UltraToolTipManager(IContainer container) { container?.Add(this); }

        public int AutoPopDelay { get { return _tip.AutoPopDelay; } set { _tip.AutoPopDelay = value; } }
        public ContainerControl ContainingControl { get; set; }
        public ToolTipDisplayStyle DisplayStyle { get { return _tip.IsBalloon ? ToolTipDisplayStyle.BalloonTip : _style; } set { _style = value; _tip.IsBalloon = value == ToolTipDisplayStyle.BalloonTip; } }
        private ToolTipDisplayStyle _style;

        public void SetUltraToolTip(Control control, UltraToolTipInfo info)
        {
            _infos[control] = info;
            if (info != null) info.Changed = () => Apply(control, info);
            Apply(control, info);
        }

        public UltraToolTipInfo GetUltraToolTip(Control control)
        {
            if (!_infos.TryGetValue(control, out var info)) SetUltraToolTip(control, info = new UltraToolTipInfo());
            return info;
        }

        private void Apply(Control control, UltraToolTipInfo info)
        {
            var text = info == null || info.Enabled == DefaultableBoolean.False ? null : info.ToolTipTextFormatted;
            _tip.SetToolTip(control, text);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing) _tip.Dispose();
            base.Dispose(disposing);
        }
    }
}

namespace Infragistics.Win.UltraWinCalcManager
{
    public class UltraCalcManager : Component, ISupportInitialize
    {
        public UltraCalcManager() { }
        public UltraCalcManager(IContainer container) { container?.Add(this); }
        public ContainerControl ContainingControl { get; set; }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
