/*
 * Builds a small fixed-layout window in code: two captioned text boxes with browse buttons, three
 * job buttons and a result label. Each job is a lambda that returns a string. AddButton runs it on
 * click and writes either that string or the caught exception's message into the label, so no
 * failure escapes the click handler. The text boxes are read only when a job runs, so edits made
 * to them later take effect.
 */
using System;
using System.IO;
using System.Windows.Forms;
using AcctSoftCommon = AcctingBaseClass.AcctSoftCommon;

[assembly: System.Runtime.CompilerServices.InternalsVisibleTo("FileMapping.Tests")]

namespace FileMapping
{
    /// <summary>
    /// Runs the library's jobs on a chosen sample file and data path: select or create a layout,
    /// convert the old layouts of a folder.
    /// </summary>
    public class Form1 : Form
    {
        TextBox txtSample = new TextBox();
        TextBox txtDataPath = new TextBox();
        Label lblResult = new Label();

        public Form1()
        {
            Text = "File Mapping";
            ClientSize = new System.Drawing.Size(520, 150);
            // The default data path is a FileMapping folder under the user's application data
            // folder, and the folder is not created here.
            txtDataPath.Text = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "FileMapping");
            AddRow(10, "Sample file:", txtSample, () => { using (OpenFileDialog d = new OpenFileDialog { Filter = "CSV/Excel|*.csv;*.xls;*.xlsx" }) if (d.ShowDialog() == DialogResult.OK) txtSample.Text = d.FileName; });
            AddRow(40, "Data path:", txtDataPath, () => { using (FolderBrowserDialog d = new FolderBrowserDialog()) if (d.ShowDialog() == DialogResult.OK) txtDataPath.Text = d.SelectedPath; });
            // Both jobs use the Entity data type. Create passes an empty layout name and false as
            // its last argument.
            AddButton(10, "Select layout", () => FileMappingProcessing.SelectFileMapping(txtSample.Text, AcctSoftCommon.AccountingDataTypes.Entity, AcctSoftCommon.AccountingSoftwareTypes.NotSet, txtDataPath.Text));
            AddButton(165, "Create layout", () => FileMappingProcessing.CreateFileMapping(new MappingContainer("", AcctSoftCommon.AccountingDataTypes.Entity, txtSample.Text, AcctSoftCommon.AccountingDataTypes.Entity, false), txtDataPath.Text));
            AddButton(320, "Convert old layouts", () =>
            {
                // Cancelling the folder dialog returns an empty string, so the label shows only
                // "Result: ". Otherwise the old layouts are converted into the data path's
                // FileMappings folder, passing .evretix_f_ba, and that folder is reported.
                using (FolderBrowserDialog d = new FolderBrowserDialog { Description = "Folder of the old .evretix layouts" })
                    if (d.ShowDialog() != DialogResult.OK) return "";
                    else OldMappingConverter.ConvertOldFileMappings(d.SelectedPath, Path.Combine(txtDataPath.Text, "FileMappings"), ".evretix_f_ba");
                return "converted into " + Path.Combine(txtDataPath.Text, "FileMappings");
            });
            lblResult.SetBounds(10, 110, 500, 30);
            Controls.Add(lblResult);
        }

        void AddRow(int top, string caption, TextBox box, Action browse)
        {
            // Each browse button sits at the right edge of its box's line. Rows start at 10 and
            // 40, and AddButton places the job buttons below them at 75.
            Button b = new Button { Text = "...", Bounds = new System.Drawing.Rectangle(480, top, 30, 23) };
            b.Click += (s, e) => browse();
            box.SetBounds(90, top, 385, 23);
            Controls.AddRange(new Control[] { new Label { Text = caption, Bounds = new System.Drawing.Rectangle(10, top + 3, 80, 20) }, box, b });
        }

        void AddButton(int left, string caption, Func<string> job)
        {
            Button b = new Button { Text = caption, Bounds = new System.Drawing.Rectangle(left, 75, 150, 28) };
            b.Click += (s, e) =>
            {
                try { lblResult.Text = "Result: " + job(); }
                catch (Exception ex) { lblResult.Text = "Error: " + ex.Message; }
            };
            Controls.Add(b);
        }
    }
}
