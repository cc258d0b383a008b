/*
 * Tests that old mapping files are converted to the new layout, that a CSV or Excel statement
 * becomes a summary table of its columns, and that the dialog flow picks or creates a mapping.
 * Each test gets its own temp directory, which Dispose removes. The dialog tests queue form
 * actions on a WinForms timer before calling the blocking method, so the actions run while its
 * modal dialogs are open.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using EVRETIXCommon.TranMappings;
using FileMapping;
using Xunit;
using Types = AcctingBaseClass.AcctSoftCommon.AccountingDataTypes;
using Soft = AcctingBaseClass.AcctSoftCommon.AccountingSoftwareTypes;

public class FileMappingTests : IDisposable
{
    // The test exe is made the entry assembly, so MappingContainer finds Mappings\ beside it.
    static void Main() { }
    /// <summary>
    /// Runs once before any test; ExecuteAssembly only calls the empty Main, so loading has no
    /// other effect.
    /// </summary>
    static FileMappingTests() { AppDomain.CurrentDomain.ExecuteAssembly(typeof(FileMappingTests).Assembly.Location); }

    /// <summary>
    /// xUnit builds a new instance for each test, and the GUID keeps each test's directory apart.
    /// </summary>
    readonly string dir = Path.Combine(Path.GetTempPath(), "fmt" + Guid.NewGuid().ToString("N"));
    public FileMappingTests() { Directory.CreateDirectory(dir); }
    public void Dispose() { Directory.Delete(dir, true); }

    string Csv()
    {
        string f = Path.Combine(dir, "bank.csv");
        // The quoted "Coffee, Shop" holds a comma, so the reader must honour quotes to keep three
        // columns; there are only two data rows.
        File.WriteAllText(f, "Date,Description,Amount\n01/15/2024,\"Coffee, Shop\",-4.50\n01/16/2024,Payroll,1200.00\n");
        return f;
    }

    static void OldLayout(string file, string qbItem, string column)
    {
        ExcelCSVMappingDataTable t = new ExcelCSVMappingDataTable();
        ExcelCSVMappingRow r = t.NewExcelCSVMappingRow();
        r.MappingName = qbItem; r.QBItemName = qbItem; r.ColumnName = column; r.IsVisible = true;
        t.AddExcelCSVMappingRow(r);
        t.WriteXml(file);
    }

    [Fact]
    public void ConvertOldFileMappings_RewritesLayoutAndBacksUpSource()
    {
        string old = Path.Combine(dir, "old"), target = Path.Combine(dir, "new");
        Directory.CreateDirectory(old);
        // Only the Bank_N file is expected to be converted and backed up; the _Y file is expected
        // to stay in the old folder under its own name.
        OldLayout(Path.Combine(old, "Bank_N.evretix"), "TranDate", "A1,B3");
        OldLayout(Path.Combine(old, "_EVRETIX-Standard_Format_Y.evretix"), "Amount", "A2");

        OldMappingConverter.ConvertOldFileMappings(old, target, ".evretix_f_ba");

        ExcelCSVMappingDataTable t = new ExcelCSVMappingDataTable();
        t.ReadXml(Path.Combine(target, "Bank_N.evretix_f_ba"));
        ExcelCSVMappingRow date = (ExcelCSVMappingRow)t.Rows[0], header = (ExcelCSVMappingRow)t.Rows[1];
        // The old TranDate item becomes TxnDate with column "0,2", and a hidden HasHeader constant
        // row with value 0 follows it.
        Assert.Equal(new[] { "TxnDate", "Date", "0,2" }, new[] { date.DataItemName, date.DataType, date.ColumnName });
        Assert.Equal(new[] { "HasHeader", "Constant", "0" }, new[] { header.DataItemName, header.DataType, header.Value });
        Assert.False(header.IsVisible);
        string[] left = Directory.GetFiles(old).Select(Path.GetFileName).ToArray();
        // The backup name begins with the source name plus "backup", and StartsWith lets any
        // suffix follow.
        Assert.Contains(left, f => f.StartsWith("Bank_N.evretixbackup"));
        Assert.Contains("_EVRETIX-Standard_Format_Y.evretix", left);
    }

    [Fact]
    public void ConvertOldFileMappings_BadColumnRenamesToError()
    {
        OldLayout(Path.Combine(dir, "Bad.evretix"), "Amount", "AX");
        OldMappingConverter.ConvertOldFileMappings(dir, Path.Combine(dir, "new"), ".evretix_f_ba");
        // GetFiles is not recursive, so Single shows the bad file was renamed in place and left no
        // other file beside it.
        Assert.StartsWith("Bad.evretixerror", Path.GetFileName(Directory.GetFiles(dir).Single()));
    }

    [Fact]
    public void MappingContainer_Csv_RequiredFieldsAndSummaryRows()
    {
        MappingContainer c = new MappingContainer("", Types.Entity, Csv(), Types.Entity, false);
        // Only Date and Amount are required, so Description can stay unmapped.
        Assert.Equal("Date,Amount", c.RequiredFields);
        Assert.Equal(3, c.MappingTable.Rows.Count);
        DataRow payee = c.MappingTable.Rows[1];
        // One summary row per CSV column; Description's ColumnNbr is decimal 1, and Sample Row 3
        // is empty because the file has only two data rows.
        Assert.Equal(new object[] { "Description", 1m, "Coffee, Shop", "Payroll", "" }, new[] { payee["CSVHeader"], payee["ColumnNbr"], payee["Sample Row 1"], payee["Sample Row 2"], payee["Sample Row 3"] });
    }

    [Fact]
    public void MappingContainer_Excel_SummaryRows()
    {
        MappingContainer c = new MappingContainer("", Types.Entity, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Statement.xlsx"), Types.Entity, false);
        Assert.Equal(5, c.MappingTable.Rows.Count);
        // Amounts come back as strings with trailing zeros dropped, for example -4.50 as "-4.5".
        Assert.Equal(new object[] { "Amount", "-4.5", "1200" }, new[] { c.MappingTable.Rows[1]["CSVHeader"], c.MappingTable.Rows[1]["Sample Row 1"], c.MappingTable.Rows[1]["Sample Row 2"] });
    }

    // Runs each step on the first shown form of its type, in order, while the dialogs are modal.
    static void Drive(params KeyValuePair<Type, Action<Form>>[] steps)
    {
        // The queue keeps the steps in order, and a step runs only once a visible form of its type
        // is open.
        Queue<KeyValuePair<Type, Action<Form>>> queue = new Queue<KeyValuePair<Type, Action<Form>>>(steps);
        Timer timer = new Timer { Interval = 50 };
        timer.Tick += (s, e) =>
        {
            // Once every step has run, the timer stops so it no longer polls.
            if (queue.Count == 0) { timer.Stop(); return; }
            // Visible keeps a form that exists but is not yet shown from being driven.
            Form f = Application.OpenForms.Cast<Form>().LastOrDefault(x => x.GetType() == queue.Peek().Key && x.Visible);
            // A step is dequeued only when its form is found, so it waits across ticks until then.
            if (f != null) queue.Dequeue().Value(f);
        };
        timer.Start();
    }

    static KeyValuePair<Type, Action<Form>> On<T>(Action<T> a) where T : Form
    {
        // The cast wraps a typed action so that steps for different form types fit in one queue.
        return new KeyValuePair<Type, Action<Form>>(typeof(T), f => a((T)f));
    }

    [Fact]
    public void SelectFileMapping_OkReturnsChosenLayout()
    {
        Directory.CreateDirectory(Path.Combine(dir, "FileMappings"));
        File.WriteAllText(Path.Combine(dir, "FileMappings", "Chase.zsi"), "<DocumentElement />");
        // Drive must come first, because SelectFileMapping blocks in the modal dialog, and the
        // timer ticks run from that dialog's message loop.
        Drive(On<fmSelectFileMapping>(f => { f.lstMappings.SelectedIndex = 0; f.btnUse.PerformClick(); }));
        Assert.Equal(Path.Combine(dir, "FileMappings", "Chase.zsi"), FileMappingProcessing.SelectFileMapping(Csv(), Types.Entity, Soft.NotSet, dir));
    }

    [Fact]
    public void SelectFileMapping_NewLayoutIsSavedOnceRequiredFieldsAreSet()
    {
        string message = null;
        Drive(On<fmSelectFileMapping>(f => f.btnNew.PerformClick()),
              On<fmEnterFileMappingName>(f => { f.txtName.Text = "Chase"; f.btnNext.PerformClick(); }),
              On<fmFileMappings>(f =>
              {
                  // The first save, with only Amount set, must fail and leave the missing Date in
                  // the message; the second save, with Date set too, goes through.
                  f.fields.Rows[1]["Column"] = "3: Amount";
                  f.btnSave.PerformClick();
                  message = f.lblMessage.Text;
                  f.fields.Rows[0]["Column"] = "1: Date";
                  f.btnSave.PerformClick();
              }));
        string file = FileMappingProcessing.SelectFileMapping(Csv(), Types.Entity, Soft.NotSet, dir);

        Assert.Equal("Required: Date", message);
        Assert.Equal(Path.Combine(dir, "FileMappings", "Chase.zsi"), file);
        ExcelCSVMappingDataTable t = new EVRETIXCommon.FileDataMapping(file).FileMappings;
        // Choosing "1: Date" and "3: Amount" is saved as columns 0 and 2, followed by a HasHeader
        // row of 0.
        Assert.Equal(new[] { "TxnDate=0", "Amount=2", "HasHeader=0" }, t.Rows.Cast<ExcelCSVMappingRow>().Select(r => r.DataItemName + "=" + r.ColumnName));
    }

    [Fact]
    public void CreateFileMapping_CancelledNameStepReturnsEmpty()
    {
        Drive(On<fmEnterFileMappingName>(f => f.btnCancel.PerformClick()));
        // Cancelling the name step makes CreateFileMapping return an empty string instead of a
        // path.
        Assert.Equal("", FileMappingProcessing.CreateFileMapping(new MappingContainer("", Types.Entity, Csv(), Types.Entity, false), dir));
    }
}
