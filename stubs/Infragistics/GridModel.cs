// Stand-in for Infragistics (Infragistics.Win.UltraWinGrid): the layout, band, column, row and
// cell objects shared by UltraGrid and UltraCombo. Rows are read live from the bound list
// (DataTable, DataView, BindingSource); a cell writes straight to its DataRow, and columns that
// the data lacks (designer columns) keep their values per data row.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.Globalization;
using System.Linq;
using System.Windows.Forms;

namespace Infragistics.Win.UltraWinGrid
{
    public enum Activation { AllowEdit, ActivateOnly, NoEdit, Disabled }
    public enum AllowAddNew { Default, No, Yes, TemplateOnBottom, TemplateOnTop, TemplateOnTopWithTabRepeat, FixedAddRowOnTop, FixedAddRowOnBottom }
    public enum AllowColMoving { Default, NotAllowed, WithinBand, WithinGroup }
    [Flags] public enum AllowMultiCellOperation { Default = 0, None = 1, Copy = 2, CopyWithHeaders = 4, Cut = 8, Delete = 16, Paste = 32, Undo = 64, Redo = 128 }
    public enum AutoFitStyle { None, ResizeAllColumns, ExtendLastColumn }
    public enum CellClickAction { Default, Edit, RowSelect, CellSelect, EditAndSelectText }
    public enum ColumnAutoSizeMode { Default, None, VisibleRows, SiblingRowsOnly, AllRowsInBand }
    public enum ColumnStyle { Default, Edit, EditButton, CheckBox, TriStateCheckBox, DropDown, DropDownList, DropDownValidate, Button, DropDownCalendar, Date, DateTime, Integer, Double, Currency }
    public enum DropDownSearchMethod { Default, Linear, Binary }
    public enum HeaderClickAction { Default, Select, SortSingle, SortMulti, ExternalSortSingle, ExternalSortMulti }
    public enum InvalidValueBehavior { Default, RetainValueAndFocus, RevertValue, RevertValueAndRetainFocus }
    public enum RowConnectorStyle { Default, None, Dotted, Dashed, Solid, Inset, Raised }
    public enum RowSizing { Default, Fixed, Free, Sychronized, AutoFixed, AutoFree }
    public enum ScrollBounds { ScrollToLastItem, ScrollToFill }
    public enum ScrollStyle { Deferred, Immediate }
    public enum Scrollbars { Default, None, Horizontal, Vertical, Both, Automatic }
    public enum SortIndicator { Default, None, Ascending, Descending, Disabled }
    public enum SummaryType { Average, Count, Formula, Maximum, Minimum, Sum, Custom }
    public enum UltraComboStyle { Default, DropDown, DropDownList }
    public enum ViewStyle { MultiBand, SingleBand }
    public enum ViewStyleBand { Vertical, Horizontal, OutlookGroupBy }

    /// <summary>What the layout objects tell the control that shows them.</summary>
    internal interface IGridOwner
    {
        void ColumnChanged(UltraGridColumn column);
        void LayoutChanged();
        void ColumnsChanged();
        void RowChanged(UltraGridRow row);
        UIElement HitTest(Point point);
    }

    /// <summary>The bound list of one control, its columns and its row objects.</summary>
    internal sealed class GridData
    {
        internal readonly IGridOwner Owner;
        internal readonly UltraGridLayout Layout;
        internal object Source;
        internal PropertyDescriptorCollection Props = PropertyDescriptorCollection.Empty;
        private readonly Dictionary<object, UltraGridRow> _rows = new Dictionary<object, UltraGridRow>();

        internal GridData(IGridOwner owner) { Owner = owner; Layout = new UltraGridLayout(this); }

        internal IList List
        {
            get
            {
                if (Source == null) return null;
                try { return ListBindingHelper.GetList(Source) as IList; } catch (Exception) { return null; }
            }
        }

        internal int Count { get { return List?.Count ?? 0; } }

        internal void Bind(object source)
        {
            Source = source;
            _rows.Clear();
            Layout.Bands.ClearAuto();
            PropertyDescriptorCollection props;
            try { props = source == null ? PropertyDescriptorCollection.Empty : ListBindingHelper.GetListItemProperties(source); }
            catch (Exception) { props = PropertyDescriptorCollection.Empty; }
            Props = new PropertyDescriptorCollection(props.Cast<PropertyDescriptor>().Where(p => !typeof(IBindingList).IsAssignableFrom(p.PropertyType)).ToArray());
            Merge();
        }

        /// <summary>Adds a column for each data field the band lacks (designer columns keep their settings).</summary>
        internal void Merge()
        {
            var band = Layout.Bands[0];
            int next = band.Columns.Count == 0 ? 0 : band.Columns.Max(c => c.Header.VisiblePosition) + 1;
            foreach (PropertyDescriptor p in Props)
                if (!band.Columns.Exists(p.Name))
                {
                    var c = new UltraGridColumn(p.Name);
                    c.Header.VisiblePosition = next++;
                    band.Columns.Add(c);
                }
        }

        internal PropertyDescriptor Prop(string key) { return key == null ? null : Props.Find(key, true); }

        internal static object KeyOf(object item) { return item is DataRowView v ? v.Row : item; }

        internal UltraGridRow RowAt(int index)
        {
            var list = List;
            if (list == null || index < 0 || index >= list.Count) throw new ArgumentOutOfRangeException(nameof(index));
            return RowFor(list[index]);
        }

        internal UltraGridRow RowFor(object item)
        {
            var key = KeyOf(item);
            if (!_rows.TryGetValue(key, out var row)) _rows[key] = row = new UltraGridRow(this, key, item);
            else row.ListObject = item;
            return row;
        }

        internal int IndexOf(UltraGridRow row)
        {
            var list = List;
            if (list == null) return -1;
            for (int i = 0; i < list.Count; i++)
                if (Equals(KeyOf(list[i]), row.Key)) return i;
            return -1;
        }
    }

    public class UltraGridLayout
    {
        internal readonly GridData Data;
        private AutoFitStyle _autoFitStyle;
        internal UltraGridLayout(GridData data) { Data = data; Bands = new BandsCollection(this); }

        public BandsCollection Bands { get; }
        /// <summary>The designer registers its bands here; the first one is band 0.</summary>
        public BandsCollection BandsSerializer { get { return Bands; } }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public GroupByBox GroupByBox { get; } = new GroupByBox();
        public Appearance Appearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public DefaultableBoolean CaptionVisible { get; set; }
        public int MaxColScrollRegions { get; set; }
        public int MaxRowScrollRegions { get; set; }
        public RowConnectorStyle RowConnectorStyle { get; set; }
        public ScrollBounds ScrollBounds { get; set; }
        public ScrollStyle ScrollStyle { get; set; }
        public Scrollbars Scrollbars { get; set; }
        public ViewStyle ViewStyle { get; set; }
        public ViewStyleBand ViewStyleBand { get; set; }
        public AutoFitStyle AutoFitStyle { get { return _autoFitStyle; } set { _autoFitStyle = value; Data.Owner.LayoutChanged(); } }
        /// <summary>The control's element; ElementFromPoint(pt).GetContext(GetType(UltraGridCell)) gives the cell at a point.</summary>
        public UIElement UIElement { get { return new UIElement(p => Data.Owner.HitTest(p)); } }
    }

    public class UltraGridOverride
    {
        public Appearance ActiveCellAppearance { get; set; }
        public Appearance ActiveRowAppearance { get; set; }
        public Appearance CardAreaAppearance { get; set; }
        public Appearance CellAppearance { get; set; }
        public Appearance GroupByRowAppearance { get; set; }
        public Appearance HeaderAppearance { get; set; }
        public Appearance RowAlternateAppearance { get; set; }
        public Appearance RowAppearance { get; set; }
        public Appearance TemplateAddRowAppearance { get; set; }
        public AllowAddNew AllowAddNew { get; set; }
        public AllowColMoving AllowColMoving { get; set; }
        public DefaultableBoolean AllowDelete { get; set; }
        public AllowMultiCellOperation AllowMultiCellOperations { get; set; }
        public UIElementBorderStyle BorderStyleCell { get; set; }
        public UIElementBorderStyle BorderStyleRow { get; set; }
        public CellClickAction CellClickAction { get; set; }
        public int CellPadding { get; set; }
        public HeaderClickAction HeaderClickAction { get; set; }
        public HeaderStyle HeaderStyle { get; set; }
        public InvalidValueBehavior InvalidValueBehavior { get; set; }
        public DefaultableBoolean RowSelectors { get; set; }
        public RowSizing RowSizing { get; set; }
        public DefaultableBoolean SummaryFooterCaptionVisible { get; set; }
    }

    public class GroupByBox
    {
        public Appearance Appearance { get; set; }
        public Appearance BandLabelAppearance { get; set; }
        public Appearance PromptAppearance { get; set; }
        public UIElementBorderStyle BorderStyle { get; set; }
        public bool Hidden { get; set; }
    }

    public class BandsCollection : IEnumerable<UltraGridBand>
    {
        private readonly UltraGridLayout _layout;
        private readonly List<UltraGridBand> _bands = new List<UltraGridBand>();
        private bool _autoBand;
        internal BandsCollection(UltraGridLayout layout) { _layout = layout; }

        public int Count { get { return _bands.Count; } }

        /// <summary>Band 0 always exists: made from the data when the designer gave none.</summary>
        public UltraGridBand this[int index]
        {
            get
            {
                if (index == 0 && _bands.Count == 0) { Attach(new UltraGridBand("", -1)); _autoBand = true; }
                return _bands[index];
            }
        }

        public UltraGridBand this[string key] { get { return _bands.First(b => string.Equals(b.Key, key, StringComparison.OrdinalIgnoreCase)); } }

        /// <summary>A designer band replaces the band made from the data, then the data's fields are merged in.</summary>
        public int Add(UltraGridBand band)
        {
            ClearAuto();
            Attach(band);
            if (_bands.Count == 1)
            {
                _layout.Data.Merge();
                _layout.Data.Owner.ColumnsChanged();
            }
            return _bands.Count - 1;
        }

        internal void ClearAuto() { if (_autoBand) { _bands.Clear(); _autoBand = false; } }

        private void Attach(UltraGridBand band) { band.Layout = _layout; band.Index = _bands.Count; _bands.Add(band); }

        public IEnumerator<UltraGridBand> GetEnumerator() { return _bands.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class UltraGridBand
    {
        private bool _colHeadersVisible = true;
        public UltraGridBand(string key, int parentIndex) { Key = key; Columns = new ColumnsCollection(this); Summaries = new SummarySettingsCollection(this); }

        public string Key { get; }
        public int Index { get; internal set; }
        public UltraGridLayout Layout { get; internal set; }
        public ColumnsCollection Columns { get; }
        public SummarySettingsCollection Summaries { get; }
        public UltraGridOverride Override { get; } = new UltraGridOverride();
        public BandHeader Header { get; } = new BandHeader();
        public string AddButtonCaption { get; set; }
        public string SummaryFooterCaption { get; set; }
        public bool ColHeadersVisible { get { return _colHeadersVisible; } set { _colHeadersVisible = value; Layout?.Data.Owner.LayoutChanged(); } }
    }

    public class BandHeader
    {
        public Appearance Appearance { get; set; }
        public string Caption { get; set; }
    }

    public class ColumnsCollection : IEnumerable<UltraGridColumn>
    {
        private readonly UltraGridBand _band;
        private readonly List<UltraGridColumn> _columns = new List<UltraGridColumn>();
        internal ColumnsCollection(UltraGridBand band) { _band = band; }

        public int Count { get { return _columns.Count; } }
        public UltraGridColumn this[int index] { get { return _columns[index]; } }

        /// <summary>Looks a column up by key, ignoring case; a missing key throws.</summary>
        public UltraGridColumn this[string key]
        {
            get { return Find(key) ?? throw new ArgumentException("Key not found: " + key, nameof(key)); }
        }

        public bool Exists(string key) { return Find(key) != null; }

        internal UltraGridColumn Find(string key)
        {
            return _columns.FirstOrDefault(c => string.Equals(c.Key, key, StringComparison.OrdinalIgnoreCase));
        }

        public void AddRange(object[] columns)
        {
            foreach (UltraGridColumn c in columns) Add(c);
            _band.Layout?.Data.Owner.ColumnsChanged();
        }

        /// <summary>Adds an unbound column.</summary>
        public UltraGridColumn Add(string key)
        {
            var c = new UltraGridColumn(key);
            c.Header.VisiblePosition = _columns.Count;
            Add(c);
            _band.Layout?.Data.Owner.ColumnsChanged();
            return c;
        }

        internal void Add(UltraGridColumn c) { c.Band = _band; _columns.Add(c); }

        public IEnumerator<UltraGridColumn> GetEnumerator() { return _columns.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class ColumnHeader
    {
        private readonly UltraGridColumn _column;
        private string _caption;
        private int _visiblePosition;
        internal ColumnHeader(UltraGridColumn column) { _column = column; }
        public string Caption { get { return _caption ?? _column.Key; } set { _caption = value; _column.Changed(); } }
        public int VisiblePosition { get { return _visiblePosition; } set { _visiblePosition = value; _column.Changed(); } }
        public bool Enabled { get; set; } = true;
        public string ToolTipText { get; set; }
        public Appearance Appearance { get; set; }
    }

    public class UltraGridColumn
    {
        private bool _hidden;
        private int _width;
        private Activation _cellActivation;

        public UltraGridColumn(string key) { Key = key; Header = new ColumnHeader(this); }
        public UltraGridColumn(string key, int index) : this(key) { }
        public UltraGridColumn(string key, int index, object valueList, int sortIndex, SortIndicator sortIndicator, bool hiddenWhenGroupBy) : this(key)
        {
            SortIndicator = sortIndicator;
        }

        public string Key { get; }
        public UltraGridBand Band { get; internal set; }
        public ColumnHeader Header { get; }
        public bool Hidden { get { return _hidden; } set { _hidden = value; Changed(); } }
        public int Width { get { return _width; } set { _width = value; Changed(); } }
        public int MinWidth { get; set; }
        public Activation CellActivation { get { return _cellActivation; } set { _cellActivation = value; Changed(); } }
        public ColumnStyle Style { get; set; }
        public Type DataType { get; set; }
        public string Format { get; set; }
        /// <summary>A value made from other cells of the row, e.g. "if( [Apply] , [Amount] , 0.0 )".</summary>
        public string Formula { get; set; }
        public AutoCompleteMode AutoCompleteMode { get; set; }
        public ColumnAutoSizeMode AutoSizeMode { get; set; }
        public DefaultableBoolean AllowGroupBy { get; set; }
        public Appearance CellAppearance { get; set; }
        public DefaultableBoolean CellMultiLine { get; set; }
        public bool TabStop { get; set; } = true;
        public SortIndicator SortIndicator { get; set; }
        /// <summary>An UltraCombo whose rows' texts the cells offer in a drop-down.</summary>
        public Control EditorComponent { get { return _editor; } set { _editor = value; Band?.Layout?.Data.Owner.ColumnsChanged(); } }
        public object ValueList { get { return _editor; } set { EditorComponent = value as Control; } }
        private Control _editor;
        public int Index { get { return Band == null ? -1 : Band.Columns.ToList().IndexOf(this); } }

        /// <summary>True when the bound data has a field of this key.</summary>
        public bool IsBound { get { return Band?.Layout?.Data.Prop(Key) != null; } }

        internal void Changed() { Band?.Layout?.Data.Owner.ColumnChanged(this); }
    }

    public class SummarySettings
    {
        private readonly UltraGridBand _band;
        internal SummarySettings(UltraGridBand band, SummaryType type, UltraGridColumn column) { _band = band; SummaryType = type; SourceColumn = column; }
        public SummaryType SummaryType { get; set; }
        public UltraGridColumn SourceColumn { get; }
        public string DisplayFormat { get; set; }

        /// <summary>The summary over the rows now in the band's list.</summary>
        public object Value
        {
            get
            {
                var data = _band.Layout?.Data;
                var values = new List<decimal>();
                for (int i = 0; i < (data?.Count ?? 0); i++)
                {
                    var v = data.RowAt(i).Cells[SourceColumn.Key].Value;
                    values.Add(v == null || v is DBNull ? 0m : Convert.ToDecimal(v, CultureInfo.InvariantCulture));
                }
                switch (SummaryType)
                {
                    case SummaryType.Count: return values.Count;
                    case SummaryType.Average: return values.Count == 0 ? 0m : values.Average();
                    case SummaryType.Maximum: return values.Count == 0 ? 0m : values.Max();
                    case SummaryType.Minimum: return values.Count == 0 ? 0m : values.Min();
                    default: return values.Sum();
                }
            }
        }

        public string SummaryText { get { return string.Format(DisplayFormat ?? "{0}", Value); } }
    }

    public class SummarySettingsCollection : IEnumerable<SummarySettings>
    {
        private readonly UltraGridBand _band;
        private readonly List<SummarySettings> _items = new List<SummarySettings>();
        internal SummarySettingsCollection(UltraGridBand band) { _band = band; }
        public int Count { get { return _items.Count; } }
        public SummarySettings this[int index] { get { return _items[index]; } }

        public SummarySettings Add(SummaryType summaryType, UltraGridColumn sourceColumn)
        {
            var s = new SummarySettings(_band, summaryType, sourceColumn);
            _items.Add(s);
            _band.Layout?.Data.Owner.LayoutChanged();
            return s;
        }

        public IEnumerator<SummarySettings> GetEnumerator() { return _items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    /// <summary>The data rows in the list's current order (filter and sort applied).</summary>
    public class RowsCollection : IEnumerable<UltraGridRow>
    {
        private readonly GridData _data;
        internal RowsCollection(GridData data) { _data = data; }
        public int Count { get { return _data.Count; } }
        public UltraGridRow this[int index] { get { return _data.RowAt(index); } }

        public IEnumerator<UltraGridRow> GetEnumerator()
        {
            var rows = new List<UltraGridRow>();
            for (int i = 0; i < _data.Count; i++) rows.Add(_data.RowAt(i));
            return rows.GetEnumerator();
        }
        IEnumerator IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }

    public class UltraGridRow
    {
        internal readonly GridData Data;
        internal readonly object Key;
        internal readonly Dictionary<string, object> Unbound = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        internal readonly Dictionary<string, Activation> CellActivation = new Dictionary<string, Activation>(StringComparer.OrdinalIgnoreCase);

        internal UltraGridRow(GridData data, object key, object item) { Data = data; Key = key; ListObject = item; Cells = new CellsCollection(this); }

        public CellsCollection Cells { get; }
        /// <summary>The list item (a DataRowView for data tables and views).</summary>
        public object ListObject { get; internal set; }
        public int Index { get { return Data.IndexOf(this); } }
        public UltraGridBand Band { get { return Data.Layout.Bands[0]; } }

        internal object GetValue(string key)
        {
            var p = Data.Prop(key);
            if (p != null) return Key is DataRow dr ? dr[p.Name] : p.GetValue(ListObject);
            var col = Band.Columns.Find(key) ?? throw new ArgumentException("Key not found: " + key, nameof(key));
            if (!string.IsNullOrEmpty(col.Formula))
            {
                var v = new FormulaReader(col.Formula, this).Read();
                return col.DataType != null && v != null && !(v is DBNull) ? Convert.ChangeType(v, col.DataType, CultureInfo.InvariantCulture) : v;
            }
            return Unbound.TryGetValue(col.Key, out var value) ? value : null;
        }

        internal void SetValue(string key, object value)
        {
            var p = Data.Prop(key);
            if (p != null)
            {
                if (Key is DataRow dr) dr[p.Name] = value ?? DBNull.Value;
                else p.SetValue(ListObject, value);
            }
            else
            {
                var col = Band.Columns.Find(key) ?? throw new ArgumentException("Key not found: " + key, nameof(key));
                Unbound[col.Key] = value;
            }
            Data.Owner.RowChanged(this);
        }
    }

    public class CellsCollection
    {
        private readonly UltraGridRow _row;
        internal CellsCollection(UltraGridRow row) { _row = row; }

        public UltraGridCell this[string key]
        {
            get
            {
                if (_row.Data.Prop(key) == null && _row.Band.Columns.Find(key) == null) throw new ArgumentException("Key not found: " + key, nameof(key));
                return new UltraGridCell(_row, _row.Band.Columns.Find(key)?.Key ?? _row.Data.Prop(key).Name);
            }
        }
        public UltraGridCell this[int index] { get { return this[_row.Band.Columns[index].Key]; } }
        public UltraGridCell this[UltraGridColumn column] { get { return this[column.Key]; } }
        public int Count { get { return _row.Band.Columns.Count; } }
    }

    public class UltraGridCell
    {
        private readonly string _key;
        internal UltraGridCell(UltraGridRow row, string key) { Row = row; _key = key; }

        public UltraGridRow Row { get; }
        public UltraGridColumn Column { get { return Row.Band.Columns.Find(_key); } }
        /// <summary>Reads and writes the data row (bound fields) or the row's own store (unbound columns).</summary>
        public object Value { get { return Row.GetValue(_key); } set { Row.SetValue(_key, value); } }
        public string Text { get { var v = Value; return v == null || v is DBNull ? "" : Convert.ToString(v, CultureInfo.CurrentCulture); } }

        /// <summary>Editability of this cell; the column's CellActivation unless set here.</summary>
        public Activation Activation
        {
            get { return Row.CellActivation.TryGetValue(_key, out var a) ? a : (Column?.CellActivation ?? Activation.AllowEdit); }
            set { Row.CellActivation[_key] = value; Row.Data.Owner.RowChanged(Row); }
        }

        public override bool Equals(object obj) { return obj is UltraGridCell c && c.Row == Row && string.Equals(c._key, _key, StringComparison.OrdinalIgnoreCase); }
        public override int GetHashCode() { return Row.GetHashCode() ^ StringComparer.OrdinalIgnoreCase.GetHashCode(_key); }
    }

    /// <summary>Reads the small formula language of unbound columns: if(c, a, b), [Column], numbers, true/false.</summary>
    internal sealed class FormulaReader
    {
        private readonly string _s;
        private readonly UltraGridRow _row;
        private int _i;
        internal FormulaReader(string s, UltraGridRow row) { _s = s; _row = row; }

        internal object Read() { return Expr(); }

        private void Skip() { while (_i < _s.Length && char.IsWhiteSpace(_s[_i])) _i++; }
        private void Expect(char c) { Skip(); if (_i >= _s.Length || _s[_i] != c) throw new FormatException("Formula: '" + c + "' expected in " + _s); _i++; }

        private object Expr()
        {
            Skip();
            if (_s[_i] == '[')
            {
                int end = _s.IndexOf(']', _i);
                var key = _s.Substring(_i + 1, end - _i - 1);
                _i = end + 1;
                return _row.GetValue(key);
            }
            if (char.IsDigit(_s[_i]) || _s[_i] == '-' || _s[_i] == '.')
            {
                int start = _i++;
                while (_i < _s.Length && (char.IsDigit(_s[_i]) || _s[_i] == '.')) _i++;
                return decimal.Parse(_s.Substring(start, _i - start), CultureInfo.InvariantCulture);
            }
            int w = _i;
            while (_i < _s.Length && char.IsLetter(_s[_i])) _i++;
            var word = _s.Substring(w, _i - w).ToLowerInvariant();
            if (word == "true") return true;
            if (word == "false") return false;
            if (word != "if") throw new FormatException("Formula: unknown word '" + word + "' in " + _s);
            Expect('(');
            var cond = Expr(); Expect(',');
            var a = Expr(); Expect(',');
            var b = Expr(); Expect(')');
            bool t = cond != null && !(cond is DBNull) && Convert.ToBoolean(cond, CultureInfo.InvariantCulture);
            return t ? a : b;
        }
    }

    public class InitializeLayoutEventArgs : EventArgs
    {
        public InitializeLayoutEventArgs(UltraGridLayout layout) { Layout = layout; }
        public UltraGridLayout Layout { get; }
    }
    public delegate void InitializeLayoutEventHandler(object sender, InitializeLayoutEventArgs e);

    public class RowSelectedEventArgs : EventArgs
    {
        public RowSelectedEventArgs(UltraGridRow row) { Row = row; }
        public UltraGridRow Row { get; }
    }
    public delegate void RowSelectedEventHandler(object sender, RowSelectedEventArgs e);

    public class FilterRowEventArgs : EventArgs
    {
        public FilterRowEventArgs(UltraGridRow row, bool rowFilteredOut) { Row = row; RowFilteredOut = rowFilteredOut; }
        public UltraGridRow Row { get; }
        public bool RowFilteredOut { get; set; }
    }
    public delegate void FilterRowEventHandler(object sender, FilterRowEventArgs e);

    public class CheckedListSettings
    {
        public string CheckStateMember { get; set; }
    }
}
