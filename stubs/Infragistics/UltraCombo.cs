// Stand-in for Infragistics (Infragistics.Win.UltraWinGrid.UltraCombo): a ComboBox that lists
// the rows of a DataTable, DataView or BindingSource. It fills its items itself, so binding
// selects no row; Text selects the row showing that text, Value gives the ValueMember field of
// the selected row, and RowSelected fires whenever the selected row changes.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraCombo : ComboBox, IGridOwner, ISupportInitialize
    {
        private readonly GridData _data;
        private readonly List<int> _shown = new List<int>();   // item index -> list index
        private IBindingList _hooked;
        private string _displayMember = "";
        private string _valueMember = "";
        private string _pendingText = "";
        private object _selectedKey;
        private bool _filling;
        private UltraComboStyle _style;

        public UltraCombo() { _data = new GridData(this); }

        public event InitializeLayoutEventHandler InitializeLayout;
        public event RowSelectedEventHandler RowSelected;
        /// <summary>Raised for each row as the list is filled; RowFilteredOut leaves the row out.</summary>
        public event FilterRowEventHandler FilterRow;

        public UltraGridLayout DisplayLayout { get { return _data.Layout; } }
        public RowsCollection Rows { get { return new RowsCollection(_data); } }
        public Appearance Appearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool AutoSizeEditor { get; set; }
        public CheckedListSettings CheckedListSettings { get; } = new CheckedListSettings();
        public DropDownSearchMethod DropDownSearchMethod { get; set; }
        public bool LimitToList { get; set; }
        public new AutoCompleteMode AutoCompleteMode { get; set; }

        public new UltraComboStyle DropDownStyle
        {
            get { return _style; }
            set { _style = value; base.DropDownStyle = value == UltraComboStyle.DropDownList ? ComboBoxStyle.DropDownList : ComboBoxStyle.DropDown; }
        }

        public new object DataSource
        {
            get { return _data.Source; }
            set
            {
                if (_hooked != null) _hooked.ListChanged -= OnListChanged;
                _data.Bind(value);
                _hooked = _data.List as IBindingList;
                if (_hooked != null) _hooked.ListChanged += OnListChanged;
                Fill();
                InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            }
        }

        public new string DisplayMember { get { return _displayMember; } set { _displayMember = value ?? ""; Fill(); } }
        public new string ValueMember { get { return _valueMember; } set { _valueMember = value ?? ""; } }
        public void ResetDisplayMember() { DisplayMember = ""; }
        public void ResetDropDownSearchMethod() { DropDownSearchMethod = DropDownSearchMethod.Default; }

        // The field shown: DisplayMember, else ValueMember, else the first field.
        private string DisplayKey
        {
            get
            {
                if (_data.Prop(_displayMember) != null) return _displayMember;
                if (_data.Prop(_valueMember) != null) return _valueMember;
                return _data.Props.Count > 0 ? _data.Props[0].Name : null;
            }
        }

        private string ValueKey { get { return _data.Prop(_valueMember) != null ? _valueMember : DisplayKey; } }

        private string TextOf(UltraGridRow row)
        {
            var key = DisplayKey;
            var v = key == null ? row.ListObject : row.GetValue(key);
            return v == null || v is DBNull ? "" : v.ToString();
        }

        /// <summary>The selected row, or Nothing; setting Nothing clears the selection and the text.</summary>
        public UltraGridRow SelectedRow
        {
            get { return SelectedIndex >= 0 && SelectedIndex < _shown.Count && _shown[SelectedIndex] < _data.Count ? _data.RowAt(_shown[SelectedIndex]) : null; }
            set
            {
                if (value == null) { Clear(); return; }
                int i = _shown.IndexOf(value.Index);
                if (i >= 0) SelectedIndex = i;
            }
        }

        /// <summary>The display text; setting it selects the row showing that text (kept until the rows come if none does).</summary>
        public override string Text
        {
            get { return SelectedIndex >= 0 ? base.Text : (base.DropDownStyle == ComboBoxStyle.DropDownList ? _pendingText : base.Text); }
            set
            {
                value = value ?? "";
                if (_filling) { base.Text = value; return; }
                _pendingText = value;
                int i = Find(value);
                if (i >= 0) { SelectedIndex = i; return; }
                if (SelectedIndex >= 0) SelectedIndex = -1;
                if (base.DropDownStyle != ComboBoxStyle.DropDownList) base.Text = value;
                Check();
            }
        }

        /// <summary>The ValueMember field of the selected row; without a selected row the typed text (or Nothing).</summary>
        public object Value
        {
            get
            {
                var row = SelectedRow;
                if (row != null) return ValueKey == null ? row.ListObject : row.GetValue(ValueKey);
                var t = Text;
                return string.IsNullOrEmpty(t) ? null : t;
            }
            set
            {
                if (value == null || value is DBNull || value as string == "") { Clear(); return; }
                var key = ValueKey;
                for (int i = 0; i < _shown.Count; i++)
                {
                    var row = _data.RowAt(_shown[i]);
                    var v = key == null ? row.ListObject : row.GetValue(key);
                    if (Equals(v, value) || string.Equals(Convert.ToString(v), Convert.ToString(value), StringComparison.OrdinalIgnoreCase)) { SelectedIndex = i; return; }
                }
                Text = Convert.ToString(value);
            }
        }

        private void Clear()
        {
            _pendingText = "";
            SelectedIndex = -1;
            if (base.DropDownStyle != ComboBoxStyle.DropDownList) base.Text = "";
            Check();
        }

        private int Find(string text)
        {
            if (text.Length == 0) return -1;
            for (int pass = 0; pass < 2; pass++)
                for (int i = 0; i < Items.Count; i++)
                    if (string.Equals((string)Items[i], text, pass == 0 ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase)) return i;
            return -1;
        }

        private void OnListChanged(object sender, ListChangedEventArgs e)
        {
            if (e.ListChangedType != ListChangedType.PropertyDescriptorAdded && e.ListChangedType != ListChangedType.PropertyDescriptorChanged && e.ListChangedType != ListChangedType.PropertyDescriptorDeleted) Fill();
        }

        /// <summary>Lists the rows (those FilterRow keeps) and selects the same row, or the row showing the current text.</summary>
        private void Fill()
        {
            var text = SelectedIndex >= 0 ? base.Text : Text;
            var keep = _selectedKey;
            _filling = true;
            BeginUpdate();
            try
            {
                Items.Clear();
                _shown.Clear();
                for (int i = 0; i < _data.Count; i++)
                {
                    var row = _data.RowAt(i);
                    if (FilterRow != null)
                    {
                        var e = new FilterRowEventArgs(row, false);
                        FilterRow(this, e);
                        if (e.RowFilteredOut) continue;
                    }
                    _shown.Add(i);
                    Items.Add(TextOf(row));
                }
                int sel = -1;
                for (int i = 0; i < _shown.Count && keep != null; i++)
                    if (Equals(_data.RowAt(_shown[i]).Key, keep)) sel = i;
                if (sel < 0) sel = Find(text);
                SelectedIndex = sel;
                if (sel < 0)
                {
                    _pendingText = text;
                    if (base.DropDownStyle != ComboBoxStyle.DropDownList) base.Text = text;
                }
            }
            finally
            {
                EndUpdate();
                _filling = false;
            }
            Check();
            Filled?.Invoke(this, EventArgs.Empty);
        }

        // Raised when the list is filled anew, so grid columns that use this combo as editor follow it.
        internal event EventHandler Filled;

        // FilterRow narrows the list while the user types.
        protected override void OnTextUpdate(EventArgs e)
        {
            base.OnTextUpdate(e);
            if (FilterRow == null) return;
            var text = base.Text;
            Fill();
            if (SelectedIndex < 0 && base.DropDownStyle != ComboBoxStyle.DropDownList) { base.Text = text; SelectionStart = text.Length; }
        }

        /// <summary>The text of every row, for a grid column that uses this combo as its editor.</summary>
        internal List<string> RowTexts()
        {
            var texts = new List<string>();
            for (int i = 0; i < _data.Count; i++) texts.Add(TextOf(_data.RowAt(i)));
            return texts;
        }

        protected override void OnDropDown(EventArgs e)
        {
            if (FilterRow != null) Fill();
            base.OnDropDown(e);
        }

        protected override void OnSelectedIndexChanged(EventArgs e)
        {
            base.OnSelectedIndexChanged(e);
            Check();
        }

        // Raises RowSelected when the selected data row has changed.
        private void Check()
        {
            if (_filling) return;
            var row = SelectedRow;
            var key = row?.Key;
            if (Equals(key, _selectedKey)) return;
            _selectedKey = key;
            if (row != null) _pendingText = TextOf(row);
            RowSelected?.Invoke(this, new RowSelectedEventArgs(row));
        }

        void IGridOwner.ColumnChanged(UltraGridColumn column) { }
        void IGridOwner.LayoutChanged() { }
        void IGridOwner.ColumnsChanged() { }
        void IGridOwner.RowChanged(UltraGridRow row) { }
        UIElement IGridOwner.HitTest(Point point) { return new UIElement(SelectedRow); }
        void ISupportInitialize.BeginInit() { }
        void ISupportInitialize.EndInit() { }
    }
}
