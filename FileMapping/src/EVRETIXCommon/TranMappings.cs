/*
 * Defines a typed DataTable whose rows come out as ExcelCSVMappingRow objects, so callers read and
 * write mapping fields through properties instead of column names. The three overrides make rows
 * built through NewRow, and tables built through Clone, the typed row and table. The row's text
 * accessors turn DBNull into null, and its two flags turn DBNull into fixed defaults.
 */
using System;
using System.Data;

namespace EVRETIXCommon.TranMappings
{
    /// <summary>
    /// One row per mapped field of a layout file (old .evretix and new layouts alike). The table
    /// name, columns and the empty XML namespace match BankAccount.TranMappings, so both read
    /// each other's files.
    /// </summary>
    public class ExcelCSVMappingDataTable : DataTable
    {
        public ExcelCSVMappingDataTable() : base("ExcelCSVMapping")
        {
            foreach (string c in new[] { "MappingName", "QBItemName", "DataItemName", "DataType", "ColumnName" })
                Columns.Add(c, typeof(string));
            Columns.Add("IsVisible", typeof(bool));
            Columns.Add("Value", typeof(string));
            Columns.Add("ColumnHeading", typeof(string));
            Columns.Add("IsRequired", typeof(bool));
        }

        /// <summary>
        /// The cast holds because NewRowFromBuilder below builds every row of this table as an
        /// ExcelCSVMappingRow.
        /// </summary>
        public ExcelCSVMappingRow NewExcelCSVMappingRow() { return (ExcelCSVMappingRow)NewRow(); }
        public void AddExcelCSVMappingRow(ExcelCSVMappingRow row) { Rows.Add(row); }
        protected override DataTable CreateInstance() { return new ExcelCSVMappingDataTable(); }
        protected override Type GetRowType() { return typeof(ExcelCSVMappingRow); }
        protected override DataRow NewRowFromBuilder(DataRowBuilder builder) { return new ExcelCSVMappingRow(builder); }
    }

    public class ExcelCSVMappingRow : DataRow
    {
        internal ExcelCSVMappingRow(DataRowBuilder builder) : base(builder) { }

        public string MappingName { get { return this["MappingName"] as string; } set { this["MappingName"] = value; } }
        public string QBItemName { get { return this["QBItemName"] as string; } set { this["QBItemName"] = value; } }
        public string DataItemName { get { return this["DataItemName"] as string; } set { this["DataItemName"] = value; } }
        public string DataType { get { return this["DataType"] as string; } set { this["DataType"] = value; } }
        public string ColumnName { get { return this["ColumnName"] as string; } set { this["ColumnName"] = value; } }
        public string Value { get { return this["Value"] as string; } set { this["Value"] = value; } }
        public string ColumnHeading { get { return this["ColumnHeading"] as string; } set { this["ColumnHeading"] = value; } }
        /// <summary>
        /// A DBNull cell fails the as-cast to bool?, so a row whose IsVisible was never set reads
        /// as visible. IsRequired reads as false in the same case.
        /// </summary>
        public bool IsVisible { get { return this["IsVisible"] as bool? ?? true; } set { this["IsVisible"] = value; } }
        public bool IsRequired { get { return this["IsRequired"] as bool? ?? false; } set { this["IsRequired"] = value; } }
        public bool IsQBItemNameNull() { return IsNull("QBItemName"); }
        public bool IsColumnNameNull() { return IsNull("ColumnName"); }
    }
}
