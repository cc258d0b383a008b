using System;
using System.Collections.Generic;
using System.Data;
using System.IO;
using System.Text;
using EVRETIXCommon.TranMappings;
using ExcelDataReader;

namespace EVRETIXCommon
{
    /// <summary>Outcome of one wizard step.</summary>
    public enum WizardStepResult { Cancel, Back, Next }

    public static class EnumHelper<T> where T : struct
    {
        /// <summary>
        /// File suffix of an enum member (template files are named ".ztm_" + this): its
        /// Description attribute, else its name; an unknown name throws.
        /// </summary>
        public static string GetFileAbbreviation(string enumMemberName)
        {
            string name = Enum.Parse(typeof(T), enumMemberName).ToString();
            object[] a = typeof(T).GetField(name).GetCustomAttributes(typeof(System.ComponentModel.DescriptionAttribute), false);
            return a.Length > 0 ? ((System.ComponentModel.DescriptionAttribute)a[0]).Description : name;
        }
    }

    /// <summary>A layout or template file: its mapping rows, read from and saved to the file.</summary>
    public class FileDataMapping
    {
        public string FileName;
        public ExcelCSVMappingDataTable FileMappings = new ExcelCSVMappingDataTable();

        /// <summary>An empty or missing file name gives an empty mapping.</summary>
        public FileDataMapping(string fileName)
        {
            FileName = fileName;
            if (!string.IsNullOrEmpty(fileName) && File.Exists(fileName)) FileMappings.ReadXml(fileName);
        }

        public void Save(string fileName)
        {
            FileName = fileName;
            FileMappings.WriteXml(fileName);
        }
    }

    /// <summary>Reads the first sheet of an .xls or .xlsx file into a table of strings.</summary>
    public static class ExcelFileReader
    {
        public static DataTable CreateTable(string fileName, bool hasHeader)
        {
            List<string[]> lines = new List<string[]>();
            using (FileStream stream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
            using (IExcelDataReader reader = ExcelReaderFactory.CreateReader(stream))
            {
                while (reader.Read())
                {
                    string[] line = new string[reader.FieldCount];
                    for (int i = 0; i < line.Length; i++)
                    {
                        object v = reader.GetValue(i);
                        line[i] = v is DateTime ? ((DateTime)v).ToShortDateString() : Convert.ToString(v);
                    }
                    lines.Add(line);
                }
            }
            return CSVFileReader.ToTable(lines, hasHeader);
        }
    }

    /// <summary>Reads a delimited text file (quoted fields allowed) into a table of strings.</summary>
    public static class CSVFileReader
    {
        public static DataTable CreateTable(string fileName, bool hasHeader, string delimiter)
        {
            List<string[]> lines = new List<string[]>();
            foreach (string line in File.ReadAllLines(fileName))
                if (line.Trim().Length > 0) lines.Add(SplitLine(line, delimiter[0]));
            return ToTable(lines, hasHeader);
        }

        static string[] SplitLine(string line, char delimiter)
        {
            List<string> fields = new List<string>();
            StringBuilder field = new StringBuilder();
            bool quoted = false;
            for (int i = 0; i < line.Length; i++)
            {
                char c = line[i];
                if (quoted)
                {
                    if (c != '"') field.Append(c);
                    else if (i + 1 < line.Length && line[i + 1] == '"') field.Append(line[++i]);
                    else quoted = false;
                }
                else if (c == '"') quoted = true;
                else if (c == delimiter) { fields.Add(field.ToString()); field.Clear(); }
                else field.Append(c);
            }
            fields.Add(field.ToString());
            return fields.ToArray();
        }

        /// <summary>Columns are "Column0".. or, with a header, the first line's names.</summary>
        internal static DataTable ToTable(List<string[]> lines, bool hasHeader)
        {
            DataTable table = new DataTable();
            int width = 0;
            foreach (string[] l in lines) width = Math.Max(width, l.Length);
            for (int i = 0; i < width; i++)
            {
                string name = hasHeader && lines.Count > 0 && i < lines[0].Length && lines[0][i] != "" ? lines[0][i] : "Column" + i;
                table.Columns.Add(table.Columns.Contains(name) ? name + "_" + i : name, typeof(string));
            }
            for (int r = hasHeader ? 1 : 0; r < lines.Count; r++)
            {
                DataRow row = table.NewRow();
                for (int i = 0; i < lines[r].Length; i++) row[i] = lines[r][i];
                table.Rows.Add(row);
            }
            return table;
        }
    }
}
