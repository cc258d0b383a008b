// Stand-in for Infragistics (Infragistics.Win.UltraWinGrid.UltraGrid): a DataGridView bound to a
// DataTable, DataView or BindingSource. Its columns come from DisplayLayout.Bands(0) (designer
// columns merged with the data's fields); unbound columns show the values kept per data row.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Linq;
using System.Windows.Forms;
using Infragistics.Win.UltraWinCalcManager;

namespace Infragistics.Win.UltraWinGrid
{
    public class UltraGrid : DataGridView, IGridOwner, ISupportInitialize
    {
        private readonly GridData _data;
        private string _footer = "";
        private bool _initializing;
        private UltraGridRow _active;

        public UltraGrid()
        {
            _data = new GridData(this);
            AutoGenerateColumns = false;
            AllowUserToAddRows = false;
            AllowUserToDeleteRows = false;
            VirtualMode = true;
            Selected = new SelectedRows(this);
        }

        public event InitializeLayoutEventHandler InitializeLayout;

        public UltraGridLayout DisplayLayout { get { return _data.Layout; } }
        public UltraCalcManager CalcManager { get; set; }
        public SelectedRows Selected { get; }

        /// <summary>The data rows (never the new-row placeholder) in the list's current order.</summary>
        public new RowsCollection Rows { get { return new RowsCollection(_data); } }

        public new object DataSource
        {
            get { return _data.Source; }
            set
            {
                _data.Bind(value);
                _active = null;
                Rebind();
                InitializeLayout?.Invoke(this, new InitializeLayoutEventArgs(DisplayLayout));
            }
        }

        /// <summary>The row of the current cell (or the row last made active while the grid shows no rows), or Nothing.</summary>
        public UltraGridRow ActiveRow
        {
            get
            {
                var r = CurrentRow;
                if (r != null && !r.IsNewRow && r.Index < _data.Count) return _data.RowAt(r.Index);
                return _active != null && _active.Index >= 0 ? _active : null;
            }
            set
            {
                _active = value;
                if (value == null) { CurrentCell = null; return; }
                int i = value.Index;
                if (i < 0 || i >= base.Rows.Count) return;
                var col = Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).FirstOrDefault();
                if (col != null) CurrentCell = base.Rows[i].Cells[col.Index];
            }
        }

        /// <summary>Rebuilds the shown columns from band 0 and binds the grid again.</summary>
        private void Rebind()
        {
            if (_initializing) return;
            base.DataSource = null;
            Columns.Clear();
            var band = DisplayLayout.Bands[0];
            foreach (var c in band.Columns.OrderBy(c => c.Header.VisiblePosition))
            {
                var p = _data.Prop(c.Key);
                var type = p?.PropertyType ?? c.DataType;
                DataGridViewColumn dc;
                if (c.EditorComponent is UltraCombo combo) dc = ComboColumn(c, combo);
                else if (type == typeof(bool) || c.Style == ColumnStyle.CheckBox) dc = new DataGridViewCheckBoxColumn();
                else dc = new DataGridViewTextBoxColumn();
                dc.Name = c.Key;
                if (p != null) dc.DataPropertyName = p.Name;
                else dc.SortMode = DataGridViewColumnSortMode.NotSortable;
                if (c.Format != null) dc.DefaultCellStyle.Format = c.Format;
                if (c.CellAppearance?.TextHAlignAsString == "Right") dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight;
                if (c.CellAppearance?.TextHAlignAsString == "Center") dc.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter;
                Columns.Add(dc);
                ApplyColumn(c, dc);
            }
            base.DataSource = _data.Source;
            ApplyLayout();
        }

        // A drop-down column offering the editor combo's texts (and the values already in the data).
        private DataGridViewColumn ComboColumn(UltraGridColumn c, UltraCombo combo)
        {
            var dc = new DataGridViewComboBoxColumn { DisplayStyle = DataGridViewComboBoxDisplayStyle.Nothing, FlatStyle = FlatStyle.Flat };
            FillComboColumn(dc, c.Key, combo);
            combo.Filled -= OnEditorFilled;
            combo.Filled += OnEditorFilled;
            return dc;
        }

        private void FillComboColumn(DataGridViewComboBoxColumn dc, string key, UltraCombo combo)
        {
            var texts = combo.RowTexts();
            for (int i = 0; i < _data.Count; i++)
            {
                var v = _data.RowAt(i).Cells[key].Text;
                if (!texts.Contains(v)) texts.Add(v);
            }
            dc.Items.Clear();
            dc.Items.AddRange(texts.Distinct().Cast<object>().ToArray());
        }

        private void OnEditorFilled(object sender, EventArgs e)
        {
            if (_data.Source == null) return;
            foreach (var c in DisplayLayout.Bands[0].Columns)
                if (c.EditorComponent == sender && Columns.Contains(c.Key) && Columns[c.Key] is DataGridViewComboBoxColumn dc)
                    FillComboColumn(dc, c.Key, (UltraCombo)sender);
        }

        private void ApplyColumn(UltraGridColumn c, DataGridViewColumn dc)
        {
            dc.HeaderText = c.Header.Caption;
            dc.Visible = !c.Hidden;
            if (c.Width > 0) dc.Width = c.Width;
            if (c.CellActivation == Activation.Disabled) dc.DefaultCellStyle.ForeColor = SystemColors.GrayText;
        }

        void IGridOwner.ColumnChanged(UltraGridColumn c)
        {
            if (c.Band == null || c.Band.Index != 0 || !Columns.Contains(c.Key)) return;
            var dc = Columns[c.Key];
            ApplyColumn(c, dc);
            try { dc.DisplayIndex = Math.Min(Math.Max(c.Header.VisiblePosition, 0), Columns.Count - 1); } catch (InvalidOperationException) { }
        }

        /// <summary>Applies the layout settings that change what the grid shows.</summary>
        void IGridOwner.LayoutChanged() { ApplyLayout(); }

        /// <summary>
        /// Only header and row-selector visibility, the RowSelect click action and the
        /// ResizeAllColumns and ExtendLastColumn fit styles are read here. Infragistics applies its
        /// other DisplayLayout settings too, but this stub does not read them.
        /// </summary>
        private void ApplyLayout()
        {
            if (_initializing) return;
            var band = DisplayLayout.Bands[0];
            ColumnHeadersVisible = band.ColHeadersVisible;
            RowHeadersVisible = DisplayLayout.Override.RowSelectors != DefaultableBoolean.False;
            if (DisplayLayout.Override.CellClickAction == CellClickAction.RowSelect) SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            AutoSizeColumnsMode = DisplayLayout.AutoFitStyle == AutoFitStyle.ResizeAllColumns ? DataGridViewAutoSizeColumnsMode.Fill : DataGridViewAutoSizeColumnsMode.None;
            if (DisplayLayout.AutoFitStyle == AutoFitStyle.ExtendLastColumn)
            {
                var last = Columns.Cast<DataGridViewColumn>().Where(c => c.Visible).OrderBy(c => c.DisplayIndex).LastOrDefault();
                if (last != null) last.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill;
            }
            UpdateFooter();
        }

        void IGridOwner.ColumnsChanged() { if (_data.Source != null) Rebind(); }

        // The band's summaries are written in the grid's bottom right corner.
        private void UpdateFooter()
        {
            var summaries = DisplayLayout.Bands[0].Summaries;
            var text = summaries.Count > 0 ? string.Join("   ", summaries.Select(s => s.SummaryText)) : "";
            if (text != _footer) { _footer = text; Invalidate(); }
        }

        /// <summary>
        /// The summary texts are painted as a single line over the cells near the bottom right
        /// corner, whereas Infragistics shows summaries in a footer area beneath the band's
        /// columns.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);
            if (_footer.Length == 0) return;
            var size = TextRenderer.MeasureText(_footer, Font);
            var r = new Rectangle(ClientSize.Width - size.Width - 24, ClientSize.Height - size.Height - 20, size.Width + 4, size.Height + 2);
            e.Graphics.FillRectangle(SystemBrushes.Control, r);
            TextRenderer.DrawText(e.Graphics, _footer, Font, r, SystemColors.ControlText);
        }

        void IGridOwner.RowChanged(UltraGridRow row)
        {
            int i = row.Index;
            if (i >= 0 && i < base.Rows.Count) InvalidateRow(i);
            if (CurrentCell != null && CurrentCell.RowIndex == i) LockCell(i, CurrentCell.ColumnIndex);
            UpdateFooter();
        }

        UIElement IGridOwner.HitTest(Point p)
        {
            var hit = HitTest(p.X, p.Y);
            if (hit.RowIndex < 0 || hit.RowIndex >= _data.Count) return new UIElement();
            var row = _data.RowAt(hit.RowIndex);
            if (hit.Type == DataGridViewHitTestType.Cell)
                return new UIElement(row.Cells[Columns[hit.ColumnIndex].Name], row, DisplayLayout.Bands[0].Columns.Find(Columns[hit.ColumnIndex].Name));
            return new UIElement(row);
        }

        // Unbound columns read and write the values kept per data row.
        protected override void OnCellValueNeeded(DataGridViewCellValueEventArgs e)
        {
            if (e.RowIndex < _data.Count && Columns[e.ColumnIndex].DataPropertyName.Length == 0)
                e.Value = _data.RowAt(e.RowIndex).Cells[Columns[e.ColumnIndex].Name].Value;
            base.OnCellValueNeeded(e);
        }

        protected override void OnCellValuePushed(DataGridViewCellValueEventArgs e)
        {
            if (e.RowIndex < _data.Count && Columns[e.ColumnIndex].DataPropertyName.Length == 0)
                _data.RowAt(e.RowIndex).Cells[Columns[e.ColumnIndex].Name].Value = e.Value;
            base.OnCellValuePushed(e);
        }

        // NoEdit/Disabled (of the column or of the one cell) make the cell read-only while it is current.
        private void LockCell(int row, int col)
        {
            // A Disabled cell can still become current here and is only made read-only, unlike
            // Infragistics, where a Disabled cell cannot be activated at all and only NoEdit cells
            // can be activated but not edited.
            if (row >= 0 && row < _data.Count && row < base.Rows.Count && col >= 0)
                base.Rows[row].Cells[col].ReadOnly = _data.RowAt(row).Cells[Columns[col].Name].Activation != Activation.AllowEdit;
        }

        protected override void OnCellEnter(DataGridViewCellEventArgs e)
        {
            LockCell(e.RowIndex, e.ColumnIndex);
            base.OnCellEnter(e);
        }

        protected override void OnCellBeginEdit(DataGridViewCellCancelEventArgs e)
        {
            if (e.RowIndex < _data.Count && _data.RowAt(e.RowIndex).Cells[Columns[e.ColumnIndex].Name].Activation != Activation.AllowEdit) e.Cancel = true;
            base.OnCellBeginEdit(e);
        }

        protected override void OnCurrentCellDirtyStateChanged(EventArgs e)
        {
            if (IsCurrentCellDirty && CurrentCell is DataGridViewCheckBoxCell) CommitEdit(DataGridViewDataErrorContexts.Commit);
            base.OnCurrentCellDirtyStateChanged(e);
        }

        protected override void OnDataBindingComplete(DataGridViewBindingCompleteEventArgs e)
        {
            base.OnDataBindingComplete(e);
            UpdateFooter();
        }

        protected override void OnDataError(bool displayErrorDialogIfNoHandler, DataGridViewDataErrorEventArgs e)
        {
            base.OnDataError(false, e);
        }

        void ISupportInitialize.BeginInit() { _initializing = true; }
        void ISupportInitialize.EndInit()
        {
            _initializing = false;
            if (_data.Source != null) Rebind(); else ApplyLayout();
        }
    }

    /// <summary>UltraGrid.Selected: the rows the user selected.</summary>
    public class SelectedRows
    {
        private readonly UltraGrid _grid;
        internal SelectedRows(UltraGrid grid) { _grid = grid; }
        public SelectedRowsCollection Rows { get { return new SelectedRowsCollection(_grid); } }
    }

    public class SelectedRowsCollection : System.Collections.Generic.IEnumerable<UltraGridRow>
    {
        private readonly System.Collections.Generic.List<UltraGridRow> _rows;
        internal SelectedRowsCollection(UltraGrid grid)
        {
            int n = grid.Rows.Count;
            _rows = grid.SelectedRows.Cast<DataGridViewRow>()
                .Where(r => !r.IsNewRow && r.Index < n).OrderBy(r => r.Index)
                .Select(r => grid.Rows[r.Index]).ToList();
        }
        public int Count { get { return _rows.Count; } }
        public UltraGridRow this[int index] { get { return _rows[index]; } }
        public System.Collections.Generic.IEnumerator<UltraGridRow> GetEnumerator() { return _rows.GetEnumerator(); }
        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() { return GetEnumerator(); }
    }
}
