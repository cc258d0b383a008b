/*
 * Edits one layout as pairs of template field and file column: one grid lists the template fields,
 * each with a combo box of the sample file's columns, next to a read-only grid of the sample.
 * ShowDialog must run first, because it fixes the target file, builds the MappingContainer, fills
 * the choice list and pre-selects columns from the stored layout. Saving turns each combo text
 * back into a zero-based column number by its position in that same list. It writes one row per
 * chosen field plus a HasHeader row, and closes with OK only once the file is written.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Windows.Forms;
using EVRETIXCommon;
using EVRETIXCommon.TranMappings;
using AcctSoftCommon = AcctingBaseClass.AcctSoftCommon;

namespace FileMapping
{
    /// <summary>
    /// Layout editor over a MappingContainer: each template field gets a column of the sample
    /// file. Save refuses while a required field has none and writes the layout as
    /// "&lt;name&gt;.zsi" in the data path's FileMappings folder.
    /// </summary>
    public class fmFileMappings : Form
    {
        internal DataGridView dgvFields = new DataGridView();
        internal DataGridView dgvSample = new DataGridView();
        internal CheckBox chkHasHeader = new CheckBox();
        internal Label lblMessage = new Label();
        internal Button btnSave = new Button();
        internal Button btnCancel = new Button();
        /// <summary>
        /// Holds one row per template field, in template order; btnSave_Click relies on row i here
        /// matching template row i.
        /// </summary>
        internal DataTable fields = new DataTable();
        internal MappingContainer container;
        /// <summary>
        /// Index 0 is the empty entry and index k is the file's column k - 1, so the same list
        /// converts in both directions.
        /// </summary>
        List<string> choices = new List<string>();
        /// <summary>
        /// Full path of the .zsi file, set by ShowDialog and used by the save handler.
        /// </summary>
        string fileName;

        public string MappingFileName { get; private set; }

        public fmFileMappings()
        {
            ClientSize = new System.Drawing.Size(700, 420);
            fields.Columns.Add("Field", typeof(string));
            fields.Columns.Add("Required", typeof(bool));
            fields.Columns.Add("Column", typeof(string));
            dgvFields.SetBounds(10, 10, 330, 360);
            dgvSample.SetBounds(350, 10, 340, 360);
            // Columns are added by hand and bound by DataPropertyName, so the grid shows only
            // these three.
            dgvFields.AutoGenerateColumns = false;
            dgvFields.AllowUserToAddRows = dgvSample.AllowUserToAddRows = false;
            dgvSample.ReadOnly = true;
            dgvFields.Columns.Add(new DataGridViewTextBoxColumn { DataPropertyName = "Field", HeaderText = "Field", ReadOnly = true });
            dgvFields.Columns.Add(new DataGridViewCheckBoxColumn { DataPropertyName = "Required", HeaderText = "Required", ReadOnly = true, Width = 60 });
            dgvFields.Columns.Add(new DataGridViewComboBoxColumn { DataPropertyName = "Column", HeaderText = "File column", Width = 150 });
            chkHasHeader.SetBounds(10, 380, 180, 24);
            chkHasHeader.Text = "First row is a heading";
            chkHasHeader.Checked = true;
            lblMessage.SetBounds(190, 385, 320, 24);
            lblMessage.ForeColor = System.Drawing.Color.Red;
            btnSave.SetBounds(530, 380, 75, 28);
            btnCancel.SetBounds(615, 380, 75, 28);
            btnSave.Text = "Save";
            btnCancel.Text = "Cancel";
            btnCancel.DialogResult = DialogResult.Cancel;
            btnSave.Click += btnSave_Click;
            // The sample grid shows only each column's heading and sample rows.
            dgvSample.DataBindingComplete += (s, e) =>
            {
                foreach (string c in new[] { "QBObject", "Value", "Separator", "ColumnNbr", "OrderNumber", "IsAdded" })
                    if (dgvSample.Columns.Contains(c)) dgvSample.Columns[c].Visible = false;
            };
            Controls.AddRange(new Control[] { dgvFields, dgvSample, chkHasHeader, lblMessage, btnSave, btnCancel });
            CancelButton = btnCancel;
        }

        public DialogResult ShowDialog(bool isNew, string dataPath, string mappingName, string sampleFileName, AcctSoftCommon.AccountingDataTypes mappingType, AcctSoftCommon.AccountingSoftwareTypes acctSoftType)
        {
            bool isQBO = acctSoftType == AcctSoftCommon.AccountingSoftwareTypes.QBO;
            // The QBO software type keeps layouts in qboFileMappings and any other type in
            // FileMappings. For example, data path D and name Bank give D\FileMappings\Bank.zsi. A
            // null data path gives a relative folder.
            fileName = Path.Combine(Path.Combine(dataPath ?? "", isQBO ? "qboFileMappings" : "FileMappings"), mappingName + ".zsi");
            container = new MappingContainer(isNew ? "" : fileName, mappingType, sampleFileName, mappingType, isQBO);
            container.AccountingSoftwareType = acctSoftType;
            Text = "File Layout: " + mappingName;

            // Choice i + 1 is the file's column i, shown as "i + 1: heading"; choice 0 is none.
            choices.Clear();
            choices.Add("");
            // For example, ColumnNbr 0 with heading Date becomes "1: Date" at index 1.
            foreach (DataRow r in container.MappingTable.Rows)
                choices.Add((Convert.ToInt32(r["ColumnNbr"]) + 1) + ": " + r["CSVHeader"]);
            ((DataGridViewComboBoxColumn)dgvFields.Columns[2]).Items.Clear();
            ((DataGridViewComboBoxColumn)dgvFields.Columns[2]).Items.AddRange(choices.ToArray());

            // Clearing keeps the columns, so a second call reuses the table.
            fields.Clear();
            foreach (ExcelCSVMappingRow t in container.TemplateMapping.FileMappings.Rows)
            {
                // -1 means no stored column. A field mapped more than once keeps its last match,
                // and a comma list keeps only its first number: "3,5" gives 3, which is the choice
                // "4: ...".
                int column = -1;
                foreach (ExcelCSVMappingRow m in container.DataMapping.FileMappings.Rows)
                {
                    // Any HasHeader value other than "0", including a missing one, checks the box.
                    if (m.DataItemName == "HasHeader") chkHasHeader.Checked = m.Value != "0";
                    else if (m.DataItemName == t.DataItemName && !m.IsColumnNameNull()) column = int.Parse(m.ColumnName.Split(',')[0]);
                }
                // A stored column beyond the sample's columns falls back to the empty choice, so
                // that field loads unassigned.
                fields.Rows.Add(t.ColumnHeading, t.IsRequired, column >= 0 && column + 1 < choices.Count ? choices[column + 1] : "");
            }
            dgvFields.DataSource = fields;
            dgvSample.DataSource = container.MappingTable;
            return ShowDialog();
        }

        void btnSave_Click(object sender, EventArgs e)
        {
            // EndEdit commits a combo change that is still being edited; without it the last pick
            // would be missing from fields.
            dgvFields.EndEdit();
            List<string> missing = new List<string>();
            // An IndexOf below 1 catches both the empty choice (0) and text that is not in the
            // list (-1).
            foreach (DataRow f in fields.Rows)
                if ((bool)f["Required"] && choices.IndexOf(f["Column"].ToString()) < 1) missing.Add((string)f["Field"]);
            if (missing.Count > 0)
            {
                lblMessage.Text = "Required: " + string.Join(", ", missing);
                return;
            }

            // Starting from an empty mapping means fields left unassigned do not appear in the
            // saved layout.
            FileDataMapping mapping = new FileDataMapping("");
            for (int i = 0; i < fields.Rows.Count; i++)
            {
                // Converting back, "4: Amount" at index 4 gives column 3, while the empty choice
                // gives -1 and the field is skipped.
                int column = choices.IndexOf(fields.Rows[i]["Column"].ToString()) - 1;
                if (column < 0) continue;
                // Indexing the template by i needs fields row i to still be template row i, which
                // is how ShowDialog built them.
                ExcelCSVMappingRow t = (ExcelCSVMappingRow)container.TemplateMapping.FileMappings.Rows[i];
                ExcelCSVMappingRow row = mapping.FileMappings.NewExcelCSVMappingRow();
                row.MappingName = t.MappingName;
                row.DataItemName = t.DataItemName;
                row.DataType = t.DataType;
                row.ColumnHeading = t.ColumnHeading;
                // Only the single column number is written, so a comma list that ShowDialog read
                // comes back as its first entry.
                row.ColumnName = column.ToString();
                row.IsVisible = true;
                mapping.FileMappings.AddExcelCSVMappingRow(row);
            }
            // The header flag is stored as a hidden Constant row whose Value is "1" or "0";
            // ShowDialog reads this same row back.
            ExcelCSVMappingRow header = mapping.FileMappings.NewExcelCSVMappingRow();
            header.MappingName = header.DataItemName = "HasHeader";
            header.ColumnName = "0";
            header.IsVisible = false;
            header.DataType = "Constant";
            header.Value = chkHasHeader.Checked ? "1" : "0";
            mapping.FileMappings.AddExcelCSVMappingRow(header);

            // The folder may not exist yet for a first layout, and CreateDirectory does nothing if
            // it already exists.
            Directory.CreateDirectory(Path.GetDirectoryName(fileName));
            mapping.Save(fileName);
            MappingFileName = fileName;
            // Setting DialogResult closes the modal form. The early return above leaves the form
            // open with the message shown.
            DialogResult = DialogResult.OK;
        }
    }
}
