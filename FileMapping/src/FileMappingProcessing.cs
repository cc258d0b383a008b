/*
 * Lets the user choose an existing file mapping or create a new one through dialogs, and returns
 * the mapping file name, or an empty string when nothing is chosen or created. SelectFileMapping
 * shows a selection dialog. When that dialog returns Yes, it wraps the sample file and the mapping
 * type in a MappingContainer and hands it to CreateFileMapping, which asks for a name and then
 * opens the mapping editor.
 */
using AcctSoftCommon = AcctingBaseClass.AcctSoftCommon;
using System.Windows.Forms;

namespace FileMapping
{
    public static class FileMappingProcessing
    {
        public static string SelectFileMapping(string sampleFileName, AcctSoftCommon.AccountingDataTypes mappingType, AcctSoftCommon.AccountingSoftwareTypes acctVersion, string dataPath)
        {
            string mapFileName = string.Empty;
            fmSelectFileMapping selectMapping = new fmSelectFileMapping();
            DialogResult result = selectMapping.ShowDialog(sampleFileName, mappingType, acctVersion, dataPath);
            // OK and any result other than Yes both return whatever name the selection dialog
            // reports.
            if (result == DialogResult.OK)
            {
                mapFileName = selectMapping.GetFileMappingName();
            }
            else if (result == DialogResult.Yes)
            {
                // mapFileName is still empty at this point, and the last argument is true only for
                // QBO.
                MappingContainer mContainer = new MappingContainer(mapFileName, mappingType, sampleFileName, mappingType, acctVersion == AcctSoftCommon.AccountingSoftwareTypes.QBO);
                // CreateFileMapping reads this value and passes it to the editor dialog.
                mContainer.AccountingSoftwareType = acctVersion;

                mapFileName = CreateFileMapping(mContainer, dataPath);
            }
            else
            {
                mapFileName = selectMapping.GetFileMappingName();
            }

            return mapFileName;
        }


        public static string CreateFileMapping(MappingContainer mappingContainer, string dataPath)
        {
            string mappingFileName = string.Empty;
            EVRETIXCommon.WizardStepResult result = EVRETIXCommon.WizardStepResult.Cancel;

            // A null container returns an empty name without showing any dialog.
            if (mappingContainer == null)
            {
                result = EVRETIXCommon.WizardStepResult.Cancel;
            }
            else
            {
                fmEnterFileMappingName fmEnterFileMappingName = new fmEnterFileMappingName();
                result = fmEnterFileMappingName.ShowWizardDialog();
                // A name comes back only if the name step returns Next and the editor then returns
                // OK.
                if (result == EVRETIXCommon.WizardStepResult.Next)
                {
                    string mappingFolderName = mappingContainer.AccountingSoftwareType == AcctSoftCommon.AccountingSoftwareTypes.QBO ? "qboFileMappings" : "FileMappings";
                    fmFileMappings fmFileMappings = new fmFileMappings();
                    if (fmFileMappings.ShowDialog(true, dataPath, fmEnterFileMappingName.MappingName, mappingContainer.SampleFileName, mappingContainer.MappingType, mappingContainer.AccountingSoftwareType) == System.Windows.Forms.DialogResult.OK)
                    {
                        mappingFileName = fmFileMappings.MappingFileName;
                    }
                }
            }

            return mappingFileName;
        }
    }
}
