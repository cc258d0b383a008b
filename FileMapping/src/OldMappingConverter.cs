/*
 * Converts each old mapping file found in a folder into the current mapping-table format and
 * writes it to a new folder. Each file is read as XML into an ExcelCSVMappingDataTable. Per row,
 * DataItemName and DataType are rewritten from the old item name, and letter-prefixed one-based
 * column references become zero-based indexes. A hidden HasHeader constant row is then appended,
 * the table is written under the new name, and the source is renamed. If any step of a file's
 * conversion throws, that source gets an error suffix instead, and the loop moves on to the next
 * file.
 */
using System;
using System.Collections.Generic;
using System.Windows.Forms;
using System.IO;
using EVRETIXCommon.TranMappings;

namespace FileMapping
{
    /// <summary>
    /// Upgrades old ".evretix" mapping files to the current format and backs up or copies related
    /// vendor and customer files.
    /// </summary>
    public class OldMappingConverter
    {
        /// <summary>
        /// Does nothing when the old folder does not exist. The extension is appended verbatim
        /// after the base name, so for example ".xml" turns "Bank.evretix" into "Bank.xml".
        /// </summary>
        public static void ConvertOldFileMappings(string oldFileMappingsPath, string newFileMappingsPath, string extension)
        {
            if (Directory.Exists(oldFileMappingsPath))
            {
                // The search pattern means only ".evretix" files reach the loop, so the
                // vendor/customer branch below is never entered from this list.
                string[] files = Directory.GetFiles(oldFileMappingsPath, "*.evretix");

                foreach (string f in files)
                {
                    // Skips only files whose path contains both "EVRETIX" and "Standard".
                    if ((Path.GetExtension(f).ToLower().Equals(".evretix") == true) && (f.Contains("EVRETIX") == false || f.Contains("Standard") == false))
                    {
                        try
                        {
                            ExcelCSVMappingDataTable mappingTable = new ExcelCSVMappingDataTable();

                            // ReadXml fills the typed table from the file. A read failure falls
                            // through to the catch below.
                            mappingTable.ReadXml(f);

                            foreach (ExcelCSVMappingRow row in mappingTable.Rows)
                            {
                                // Rows with a null QBItemName keep their existing DataItemName and
                                // DataType.
                                if(row.IsQBItemNameNull() == false)
                                {
                                    // Each old item name maps to a target item name, mostly dotted
                                    // reference paths such as "AccountRef.FullName", together with
                                    // a type of Decimal, Date, String or Boolean.
                                    switch (row.QBItemName)
                                    {
                                        case "Amount":
                                            row.DataItemName = "Amount";
                                            row.DataType = "Decimal";
                                            break;
                                        case "Name":
                                            // Only DataItemName is cleared for "Name". DataType
                                            // keeps whatever value it already had.
                                            row.DataItemName = "";
                                            break;
                                        case "TranDate":
                                            row.DataItemName = "TxnDate";
                                            row.DataType = "Date";
                                            break;
                                        case "RefNo":
                                            row.DataItemName = "RefNumber";
                                            row.DataType = "String";
                                            break;
                                        case "Payee":
                                            row.DataItemName = "PayeeEntityRef.FullName";
                                            row.DataType = "String";
                                            break;
                                        case "Billable":
                                            row.DataItemName = "Billable";
                                            row.DataType = "Boolean";
                                            break;
                                        case "Account":
                                            row.DataItemName = "AccountRef.FullName";
                                            row.DataType = "String";
                                            break;
                                        case "Memo":
                                            row.DataItemName = "Memo";
                                            row.DataType = "String";
                                            break;
                                        case "CustomerJob":
                                            row.DataItemName = "CustomerRef.FullName";
                                            row.DataType = "String";
                                            break;
                                        case "TranClass":
                                            row.DataItemName = "ClassRef.FullName";
                                            row.DataType = "String";
                                            break;
                                        case "BankAccount":
                                            row.DataItemName = "BankAccountRef.FullName";
                                            row.DataType = "String";
                                            break;
                                        case "ItemRef":
                                            row.DataItemName = "ItemRef.FullName";
                                            row.DataType = "String";
                                            break;
                                        case "Quantity":
                                            row.DataItemName = "Quantity";
                                            row.DataType = "Decimal";
                                            break;
                                        case "ToBePrinted":
                                            row.DataItemName = "IsToBePrinted";
                                            row.DataType = "Boolean";
                                            break;
                                        default:
                                            // Unrecognised names are carried over unchanged and
                                            // typed as String.
                                            row.DataItemName = row.QBItemName;
                                            row.DataType = "String";
                                            break;
                                    }
                                }
                                if(row.IsColumnNameNull() == false)
                                {
                                    // Every comma-separated entry loses its first character and is
                                    // reduced by one, so "C3,C5" becomes "2,4". A remainder that
                                    // is not an integer makes int.Parse throw, and the file is
                                    // renamed with the error suffix.
                                    string[] arr = row.ColumnName.Split(',');
                                    List<string> arlist = new List<string>();
                                    foreach (string c in arr)
                                    {
                                        int csvcol = int.Parse(c.Substring(1)) - 1;
                                        arlist.Add(csvcol.ToString());
                                    }
                                    row.ColumnName = string.Join(",", arlist);
                                }
                            }

                            // The appended row is a hidden Constant named HasHeader that records
                            // whether the source data has a header line.
                            ExcelCSVMappingRow has_header_row = mappingTable.NewExcelCSVMappingRow();
                            has_header_row.MappingName = "HasHeader";
                            has_header_row.DataItemName = "HasHeader";
                            has_header_row.ColumnName = "0";
                            has_header_row.IsVisible = false;
                            has_header_row.DataType = "Constant";
                            // A base name ending in "_N" gives "0", which means no header. Any
                            // other name gives "1". For example, "Bank_N.evretix" yields "0".
                            has_header_row.Value = Path.GetFileNameWithoutExtension(f).EndsWith("_N") ? "0" : "1";

                            mappingTable.AddExcelCSVMappingRow(has_header_row);

                            // The output folder is created on demand before the first write.
                            if (Directory.Exists(newFileMappingsPath) == false)
                                Directory.CreateDirectory(newFileMappingsPath);
                            String fn = Path.GetFileName(f);
                            // Drops the 8-character ".evretix", e.g. "Bank.evretix" becomes
                            // "Bank" plus extension.
                            fn = fn.Substring(0, fn.Length - 8);
                            string savepath = newFileMappingsPath + "\\" + fn + extension;
                            mappingTable.WriteXml(savepath);
                            // The source is renamed with a tick suffix so it no longer matches
                            // "*.evretix" and is not converted again.
                            File.Move(f, f + "backup" + DateTime.Now.Ticks.ToString());
                        }
                        catch (Exception)
                        {
                            // The error suffix also carries the current tick count, which keeps
                            // repeated failures from colliding on the same name.
                            File.Move(f, f + "error" + DateTime.Now.Ticks.ToString());
                        }
                    }
                    else if ((Path.GetExtension(f).ToLower().Equals(".evretix_vendor") == true) || (Path.GetExtension(f).ToLower().Equals(".evretix_customer") == true))
                    {
                        // A vendor or customer file is copied only when the target does not exist
                        // yet, and the source is renamed to a backup after the copy. When the
                        // target already exists, the source is left untouched.
                        string newPath = newFileMappingsPath + Path.GetFileName(f);
                        if (File.Exists(newPath) == false)
                        {
                            File.Copy(f, newPath);
                            File.Move(f, f + "backup" + DateTime.Now.Ticks.ToString());
                        }
                    }
                }
            }
        }
    }
}
