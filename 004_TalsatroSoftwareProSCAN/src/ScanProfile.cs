// The choices of the scanning wizard (ScanProfileUI) that the Scanning class works from, with the preset
// the wizard keeps in the registry under the Jallavio location (Settings\ProSCAN, as the last directory).
using System;
using System.Collections.Generic;
using Microsoft.Win32;
using Talsatro.Software.ProSCAN.Exceptions;

namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Holds the wizard's choices as public fields with defaults: Unknown for every enum,
    /// resolution 240, divide factor 1 and empty scanner name and barcode. Only part of these
    /// fields goes through the preset methods.
    /// </summary>
    public class ScanProfile
    {
        public bool bCancelPressed;
        public bool bDeleteFile;
        public bool bDuplex;
        public bool bOCRAfterScan;
        public bool bSavePreferences;
        public bool bVerificationAfterOCR;
        public double dDivideResolution = 1;
        public int iResolution = 240;
        public enumDocumentBatchType oBatchType = enumDocumentBatchType.Unknown;
        public enumScanProfileDocumentType oDocumentType = enumScanProfileDocumentType.Unknown;
        public enumScanProfileSeparatorType oSeparatorType = enumScanProfileSeparatorType.Unknown;
        public enumScanProfileSource oSource = enumScanProfileSource.Unknown;
        public List<string> sFileList = new List<string>();
        public string sScannerName = "";
        public string sSpecialBarcode = "";

        /// <summary>
        /// SavePresetToRegistry pairs these names with its values array by index, so an added name
        /// needs a value at the same position there and a case in LoadPresetFromRegistry; each
        /// registry value is named "Preset_" plus the entry.
        /// </summary>
        static readonly string[] PresetNames = { "Duplex", "OCRAfterScan", "VerificationAfterOCR", "Resolution", "BatchType", "DocumentType", "SeparatorType", "Source", "ScannerName", "SpecialBarcode" };

        /// <summary>
        /// For reading, this returns null when the base key is missing, and the OpenSubKey result
        /// is null when Settings\ProSCAN is missing. For writing, it creates both levels as needed.
        /// Only the Settings\ProSCAN subkey is returned.
        /// </summary>
        RegistryKey PresetKey(bool writable)
        {
            RegistryKey key = Registry.CurrentUser.OpenSubKey(Global_Class.m_sJallavioRegistryLocation, writable);
            if (key == null)
            {
                if (!writable) return null;
                key = Registry.CurrentUser.CreateSubKey(Global_Class.m_sJallavioRegistryLocation);
            }
            return writable ? key.CreateSubKey("Settings\\ProSCAN") : key.OpenSubKey("Settings\\ProSCAN");
        }

        /// <summary>Reads the saved preset over the current values; values never saved stay as they are.</summary>
        public void LoadPresetFromRegistry()
        {
            // A null key means no preset is stored, so every field keeps its current value.
            RegistryKey key = PresetKey(false);
            if (key == null) return;
            using (key)
            {
                foreach (string name in PresetNames)
                {
                    string v = key.GetValue("Preset_" + name) as string;
                    // A value that is missing, or not stored as a string, is skipped and leaves
                    // its field unchanged.
                    if (v == null) continue;
                    switch (name)
                    {
                        // Parse throws on a malformed value, for example "yes" for a boolean or a
                        // name not in the enum. That stops the loop: fields read before it keep
                        // their loaded values and later ones stay unchanged.
                        case "Duplex": bDuplex = bool.Parse(v); break;
                        case "OCRAfterScan": bOCRAfterScan = bool.Parse(v); break;
                        case "VerificationAfterOCR": bVerificationAfterOCR = bool.Parse(v); break;
                        case "Resolution": iResolution = int.Parse(v); break;
                        case "BatchType": oBatchType = (enumDocumentBatchType)Enum.Parse(typeof(enumDocumentBatchType), v); break;
                        case "DocumentType": oDocumentType = (enumScanProfileDocumentType)Enum.Parse(typeof(enumScanProfileDocumentType), v); break;
                        case "SeparatorType": oSeparatorType = (enumScanProfileSeparatorType)Enum.Parse(typeof(enumScanProfileSeparatorType), v); break;
                        case "Source": oSource = (enumScanProfileSource)Enum.Parse(typeof(enumScanProfileSource), v); break;
                        case "ScannerName": sScannerName = v; break;
                        case "SpecialBarcode": sSpecialBarcode = v; break;
                    }
                }
            }
        }

        public void SavePresetToRegistry()
        {
            using (RegistryKey key = PresetKey(true))
            {
                // Convert.ToString writes booleans as "True"/"False" and enums by name, the forms
                // bool.Parse and Enum.Parse read back. bDeleteFile, bSavePreferences,
                // bCancelPressed, dDivideResolution and sFileList are not saved.
                object[] values = { bDuplex, bOCRAfterScan, bVerificationAfterOCR, iResolution, oBatchType, oDocumentType, oSeparatorType, oSource, sScannerName, sSpecialBarcode };
                for (int i = 0; i < PresetNames.Length; i++)
                    key.SetValue("Preset_" + PresetNames[i], Convert.ToString(values[i]), RegistryValueKind.String);
            }
        }

        /// <summary>Checks the profile holds what scanning needs: a source, a batch and document type, files to import, a separator.</summary>
        public void ValidateParameters()
        {
            // The checks run in this order and the first failure throws, so a profile missing both
            // source and batch type reports only the source.
            if (oSource == enumScanProfileSource.Unknown) throw new ExpectedScanProfileException("No source selected");
            if (oBatchType == enumDocumentBatchType.Unknown) throw new ExpectedScanProfileException("No batch type selected");
            if (oDocumentType == enumScanProfileDocumentType.Unknown) throw new ExpectedScanProfileException("No document type selected");
            // A file list is required only for the FileSystem source; any other source passes with
            // an empty or null list.
            if (oSource == enumScanProfileSource.FileSystem && (sFileList == null || sFileList.Count == 0)) throw new ExpectedScanProfileException("No files selected");
            // A separator is required only for this document type; for other document types an
            // Unknown separator is accepted.
            if (oDocumentType == enumScanProfileDocumentType.MultiInvoiceMultiPageWithSeparator && oSeparatorType == enumScanProfileSeparatorType.Unknown)
                throw new ExpectedScanProfileException("No separator selected");
        }
    }
}
