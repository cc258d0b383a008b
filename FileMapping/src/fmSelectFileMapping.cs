/*
 * Two modal dialogs of the layout wizard. fmSelectFileMapping lists the layout file names of one
 * folder and hands back a full path: ShowDialog fixes that folder and fills the list, and
 * GetFileMappingName, called after the dialog closes, joins the folder to the selected name.
 * fmEnterFileMappingName asks for a layout name and turns the way it closes into a
 * WizardStepResult.
 */
using System;
using System.IO;
using System.Windows.Forms;
using AcctSoftCommon = AcctingBaseClass.AcctSoftCommon;

namespace FileMapping
{
    /// <summary>
    /// Lists the saved layouts of the data path. "Use" closes with OK (an existing layout),
    /// "New..." with Yes (create one), "Cancel" with Cancel.
    /// </summary>
    public class fmSelectFileMapping : Form
    {
        internal ListBox lstMappings = new ListBox();
        internal Button btnUse = new Button();
        internal Button btnNew = new Button();
        internal Button btnCancel = new Button();
        /// <summary>
        /// Set by ShowDialog(sampleFileName, ...); GetFileMappingName combines it with the chosen
        /// name.
        /// </summary>
        string folder = string.Empty;

        public fmSelectFileMapping()
        {
            Text = "Select File Layout";
            ClientSize = new System.Drawing.Size(360, 260);
            lstMappings.SetBounds(10, 10, 340, 200);
            btnUse.SetBounds(110, 220, 75, 28);
            btnNew.SetBounds(190, 220, 75, 28);
            btnCancel.SetBounds(275, 220, 75, 28);
            btnUse.Text = "Use";
            btnNew.Text = "New...";
            btnCancel.Text = "Cancel";
            btnNew.DialogResult = DialogResult.Yes;
            btnCancel.DialogResult = DialogResult.Cancel;
            // With nothing selected, Use does nothing, so OK always comes with a selection. New
            // and Cancel close through their own DialogResult values.
            btnUse.Click += (s, e) => { if (lstMappings.SelectedItem != null) DialogResult = DialogResult.OK; };
            Controls.AddRange(new Control[] { lstMappings, btnUse, btnNew, btnCancel });
            // Enter presses Use and Escape presses Cancel.
            AcceptButton = btnUse;
            CancelButton = btnCancel;
        }

        /// <summary>Layout files are "*.zsi" and converted "*.evretix_f_ba" in the FileMappings folder.</summary>
        public DialogResult ShowDialog(string sampleFileName, AcctSoftCommon.AccountingDataTypes mappingType, AcctSoftCommon.AccountingSoftwareTypes acctVersion, string dataPath)
        {
            // QBO layouts live in qboFileMappings and all others in FileMappings. A null data path
            // gives a relative folder.
            folder = Path.Combine(dataPath ?? "", acctVersion == AcctSoftCommon.AccountingSoftwareTypes.QBO ? "qboFileMappings" : "FileMappings");
            Text = "Select File Layout for " + Path.GetFileName(sampleFileName);
            lstMappings.Items.Clear();
            // A missing folder leaves the list empty. Only file names are shown, with .zsi names
            // listed before .evretix_f_ba names.
            if (Directory.Exists(folder))
                foreach (string pattern in new[] { "*.zsi", "*.evretix_f_ba" })
                    foreach (string f in Directory.GetFiles(folder, pattern)) lstMappings.Items.Add(Path.GetFileName(f));
            return ShowDialog();
        }

        /// <summary>Full path of the chosen layout, or "" unless closed with OK.</summary>
        public string GetFileMappingName()
        {
            // Checking DialogResult keeps a close through New or Cancel from returning a selection
            // left in the list.
            return DialogResult == DialogResult.OK && lstMappings.SelectedItem != null ? Path.Combine(folder, lstMappings.SelectedItem.ToString()) : string.Empty;
        }
    }

    /// <summary>First wizard step of a new layout: its name.</summary>
    public class fmEnterFileMappingName : Form
    {
        internal TextBox txtName = new TextBox();
        internal Button btnNext = new Button();
        internal Button btnCancel = new Button();

        public fmEnterFileMappingName()
        {
            Text = "New File Layout";
            ClientSize = new System.Drawing.Size(300, 90);
            Label label = new Label { Text = "Layout name:", AutoSize = true, Location = new System.Drawing.Point(10, 14) };
            txtName.SetBounds(95, 10, 195, 22);
            btnNext.SetBounds(134, 50, 75, 28);
            btnCancel.SetBounds(215, 50, 75, 28);
            btnNext.Text = "Next >";
            btnCancel.Text = "Cancel";
            btnNext.Enabled = false;
            btnNext.DialogResult = DialogResult.OK;
            btnCancel.DialogResult = DialogResult.Cancel;
            // Next is enabled only for a trimmed, non-empty name with no character that is invalid
            // in a file name. For example, "  Bank " passes as "Bank", while "a/b" does not.
            txtName.TextChanged += (s, e) => btnNext.Enabled = MappingName.Length > 0 && MappingName.IndexOfAny(Path.GetInvalidFileNameChars()) < 0;
            Controls.AddRange(new Control[] { label, txtName, btnNext, btnCancel });
            AcceptButton = btnNext;
            CancelButton = btnCancel;
        }

        public string MappingName { get { return txtName.Text.Trim(); } }

        public EVRETIXCommon.WizardStepResult ShowWizardDialog()
        {
            // Any close other than Next, including the window's close box, maps to Cancel; this
            // step never gives Back.
            return ShowDialog() == DialogResult.OK ? EVRETIXCommon.WizardStepResult.Next : EVRETIXCommon.WizardStepResult.Cancel;
        }
    }
}
