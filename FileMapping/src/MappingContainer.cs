/*
 * Builds what a column-mapping step needs for one data file: the mapping loaded from the given
 * file, a template mapping chosen by mapping type and sub-type, a comma-separated list of the
 * template's required column headings, and a summary table of the sample file's columns. The
 * constructor does all of this in a fixed order. The template must load before the required
 * headings are gathered from it, and the sample file must be read before CreateMappingTable walks
 * its columns. Every result is exposed through a public field.
 */
using EVRETIXCommon;
using System;
using System.Data;
using System.IO;

namespace FileMapping
{
    public class MappingContainer
    {
        public AcctingBaseClass.AcctSoftCommon.AccountingSoftwareTypes AccountingSoftwareType;

        public FileDataMapping DataMapping;
        public FileDataMapping TemplateMapping;
        public AcctingBaseClass.AcctSoftCommon.AccountingDataTypes MappingType;
        public AcctingBaseClass.AcctSoftCommon.AccountingDataTypes SubMappingType;
        public DataTable MappingTable;
        public DataTable SampleFile;
        public string RequiredFields;
        public string SampleFileName;
        public MappingContainer(string filename, AcctingBaseClass.AcctSoftCommon.AccountingDataTypes mappingtype, string samplefilename, AcctingBaseClass.AcctSoftCommon.AccountingDataTypes subMappingType, bool isQBO )
        {
            DataMapping = new FileDataMapping(filename);
            SampleFileName = samplefilename;

            string templateFileName = string.Empty;
            RequiredFields = string.Empty;
            // Both abbreviations come from the enum member names through
            // EnumHelper.GetFileAbbreviation, and they become the suffix of the template file
            // name.
            string mappingAbbreviation = EnumHelper<AcctingBaseClass.AcctSoftCommon.AccountingDataTypes>.GetFileAbbreviation(mappingtype.ToString());
            string subMappingAbbreviation = EnumHelper<AcctingBaseClass.AcctSoftCommon.AccountingDataTypes>.GetFileAbbreviation(subMappingType.ToString());
            // isQBO selects the qboMappings folder instead of Mappings, both under the entry
            // assembly's directory. Equal types give a single suffix, ".ztm_{main}". Different
            // types give ".ztm_{main}_{sub}".
            if (isQBO)
            {
                if (mappingtype == subMappingType) templateFileName = string.Format("{0}\\qboMappings\\Selbemex_Template.ztm_{1}", Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location), mappingAbbreviation);
                else templateFileName = string.Format("{0}\\qboMappings\\Selbemex_Template.ztm_{1}_{2}", Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location), EnumHelper<AcctingBaseClass.AcctSoftCommon.AccountingDataTypes>.GetFileAbbreviation(mappingtype.ToString()),subMappingAbbreviation);
            }
            else
            {
                if (mappingtype == subMappingType) templateFileName = string.Format("{0}\\Mappings\\Selbemex_Template.ztm_{1}", Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location), mappingAbbreviation);
                else
                {
                    templateFileName = string.Format("{0}\\Mappings\\Selbemex_Template.ztm_{1}_{2}", Path.GetDirectoryName(System.Reflection.Assembly.GetEntryAssembly().Location), EnumHelper<AcctingBaseClass.AcctSoftCommon.AccountingDataTypes>.GetFileAbbreviation(mappingtype.ToString()), subMappingAbbreviation);
                }
            }
            TemplateMapping = new FileDataMapping(templateFileName);
            DataView dv = new DataView(TemplateMapping.FileMappings);
            // The filter keeps only template rows whose IsRequired column is true.
            dv.RowFilter = "IsRequired=True";
            foreach (DataRowView dr in dv)
            {
                // Every heading is prefixed with a comma, so a non-empty result always starts with
                // one.
                RequiredFields += "," + dr["ColumnHeading"];
            }
            // Strips the leading comma. For example, required headings A and B build ",A,B", which
            // becomes "A,B". With no required rows the string stays empty.
            if (RequiredFields.Length > 0) RequiredFields = RequiredFields.Substring(1);
            MappingType = mappingtype;
            SubMappingType = subMappingType;
            // The extension is upper-cased, so ".csv" and ".CSV" match the same case. Only .xls,
            // .xlsx and .csv extensions assign SampleFile here.
            switch (Path.GetExtension(samplefilename).ToUpper())
            {
                case ".XLS":
                case ".XLSX":
                    SampleFile = ExcelFileReader.CreateTable(samplefilename, false);
                    break;
                case ".CSV":
                    SampleFile = CSVFileReader.CreateTable(samplefilename, false, ",");
                    break;
            }
            MappingTable = CreateMappingTable(TemplateMapping, SampleFile, true);
        }

        /// <summary>
        /// Produces one summary row per sample-file column, pairing the column's first cell with up
        /// to four sample values.
        /// </summary>
        private DataTable CreateMappingTable(FileDataMapping mappingTemplate, DataTable sampleFile, bool hasHeader)
        {
            DataTable summarytable = new DataTable();
            summarytable.Columns.Add("QBObject", typeof(string));
            summarytable.Columns.Add("CSVHeader", typeof(string));
            summarytable.Columns.Add("Value", typeof(string));
            summarytable.Columns.Add("Separator", typeof(string));
            summarytable.Columns.Add("ColumnNbr", typeof(decimal));
            summarytable.Columns.Add("OrderNumber", typeof(int));
            summarytable.Columns.Add("Sample Row 0", typeof(string));
            summarytable.Columns.Add("Sample Row 1", typeof(string));
            summarytable.Columns.Add("Sample Row 2", typeof(string));
            summarytable.Columns.Add("Sample Row 3", typeof(string));
            summarytable.Columns.Add("IsAdded", typeof(bool));
            string heading = "";
            int rownbr = hasHeader ? 1 : 0;
            string row2 = "";
            string row3 = "";
            string row4 = "";
            string row1 = "";
            for (int columnnbr = 0; columnnbr < sampleFile.Columns.Count; columnnbr++)//cycle through data columns
            {
                // The heading and the first sample value are both taken from row 0.
                heading = sampleFile.Rows[0][columnnbr].ToString();

                row1 = sampleFile.Rows[0][columnnbr].ToString();
                // Sample rows past the end of the table are filled with empty strings. A two-row
                // file, for example, leaves row3 and row4 as "".
                row2 = sampleFile.Rows.Count > 1 ? sampleFile.Rows[1][columnnbr].ToString() : "";
                row3 = sampleFile.Rows.Count > 2 ? sampleFile.Rows[2][columnnbr].ToString() : "";
                row4 = sampleFile.Rows.Count > 3 ? sampleFile.Rows[3][columnnbr].ToString() : "";

                // Values are positional in column order: QBObject, Value and Separator start
                // empty, ColumnNbr is the zero-based column index, OrderNumber is 1000 and IsAdded
                // is false.
                summarytable.Rows.Add("", heading, "", "", columnnbr, 1000, row1, row2, row3, row4, false);
            }



            return summarytable;
        }
    }
}
