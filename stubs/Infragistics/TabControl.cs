// Stand-in for Infragistics (Infragistics.Win.UltraWinTabControl): UltraTabControl over the
// WinForms TabControl. Each UltraTab names its UltraTabPageControl (a TabPage); Tabs.AddRange
// orders the pages and gives them their captions. The shared-controls page is not shown.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinTabControl
{
    public class UltraTabPageControl : TabPage
    {
        public UltraTab Tab { get; internal set; }
    }

    public class UltraTabSharedControlsPage : UltraTabPageControl { }

    public class UltraTab
    {
        private string _text;
        private UltraTabPageControl _page;
        public UltraTab() { }
        public UltraTab(string key, string text) { Key = key; Text = text; }
        public string Key { get; set; }
        public string Text { get { return _text; } set { _text = value; if (_page != null) _page.Text = value; } }
        public UltraTabPageControl TabPage
        {
            get { return _page; }
            set { _page = value; if (value != null) { value.Tab = this; if (_text != null) value.Text = _text; } }
        }
        /// <summary>
        /// Changing Visible after the tab is added does not hide or show its page until ShowPages
        /// runs again, on the next Add or on EndInit. Infragistics hides or shows the tab at once.
        /// </summary>
        public bool Visible { get; set; } = true;
        public int Index { get; internal set; }
    }

    public class UltraTabsCollection : IEnumerable<UltraTab>
    {
        private readonly UltraTabControl _owner;
        private readonly List<UltraTab> _tabs = new List<UltraTab>();
        internal UltraTabsCollection(UltraTabControl owner) { _owner = owner; }
        public int Count { get { return _tabs.Count; } }
        public UltraTab this[int index] { get { return _tabs[index]; } }
        public UltraTab this[string key] { get { return _tabs.First(t => string.Equals(t.Key, key, StringComparison.OrdinalIgnoreCase)); } }

        public void AddRange(UltraTab[] tabs) { foreach (var t in tabs) Add(t); }

        public UltraTab Add(string key, string text) { var t = new UltraTab(key, text); Add(t); return t; }

        private void Add(UltraTab tab)
        {
            tab.Index = _tabs.Count;
            _tabs.Add(tab);
            if (tab.TabPage == null) tab.TabPage = new UltraTabPageControl();
            _owner.ShowPages();
        }

        public IEnumerator<UltraTab> GetEnumerator() { return _tabs.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class SelectedTabChangedEventArgs : EventArgs
    {
        public SelectedTabChangedEventArgs(UltraTab previousSelectedTab, UltraTab tab) { PreviousSelectedTab = previousSelectedTab; Tab = tab; }
        public UltraTab PreviousSelectedTab { get; }
        public UltraTab Tab { get; }
    }
    public delegate void SelectedTabChangedEventHandler(object sender, SelectedTabChangedEventArgs e);

    public class UltraTabControl : TabControl, ISupportInitialize
    {
        private UltraTab _previous;
        public UltraTabControl() { Tabs = new UltraTabsCollection(this); }

        public UltraTabsCollection Tabs { get; }
        public UltraTabSharedControlsPage SharedControlsPage { get; set; }
        /// <summary>
        /// Appearance is only held and never applied to the control, unlike Infragistics, where it
        /// styles the tabs.
        /// </summary>
        public Appearance Appearance { get; set; }
        public event SelectedTabChangedEventHandler SelectedTabChanged;

        public new UltraTab SelectedTab
        {
            get { return (base.SelectedTab as UltraTabPageControl)?.Tab; }
            set { if (value?.TabPage != null) base.SelectedTab = value.TabPage; }
        }

        protected override Control.ControlCollection CreateControlsInstance() { return new TabPagesOnly(this); }

        /// <summary>Shows the pages of the tabs in the tabs' order.</summary>
        internal void ShowPages()
        {
            var pages = Tabs.Where(t => t.Visible && t.TabPage != null).Select(t => (TabPage)t.TabPage).ToList();
            var others = TabPages.Cast<TabPage>().Where(p => !pages.Contains(p)).ToList();
            SuspendLayout();
            TabPages.Clear();
            foreach (var p in pages.Concat(others)) TabPages.Add(p);
            ResumeLayout();
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            var tab = SelectedTab;
            SelectedTabChanged?.Invoke(this, new SelectedTabChangedEventArgs(_previous, tab));
            _previous = tab;
        }

        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { ShowPages(); }

        // The shared-controls page is held, not shown as a tab.
        private sealed class TabPagesOnly : ControlCollection
        {
            public TabPagesOnly(TabControl owner) : base(owner) { }
            public override void Add(Control value)
            {
                if (value is UltraTabSharedControlsPage) return;
                base.Add(value);
            }
        }
    }
}
