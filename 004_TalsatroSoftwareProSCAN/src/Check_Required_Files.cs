/*
 * Checks that a fixed set of support files exists under the application's startup folder, and that
 * the files given version numbers meet a minimum four-part file version. The constructor builds
 * two in-memory tables of expected files, one per list, and keeps them in fields for the check
 * methods to read. Check_Files_For_Scanning walks the first table; Check_Files_For_OCR runs that
 * same walk first and then walks the second table. Each walk raises ExpectedParamException at the
 * first missing or too-old file, and exceptions that are not of the ProSCAN types are wrapped in
 * UnexpectedProSCANException.
 */
using System;
using System.IO;
using System.Windows.Forms;
using System.Data;
using System.Diagnostics;
using Talsatro.Software.ProSCAN.Exceptions;


namespace Talsatro.Software.ProSCAN
{
    /// <summary>
    /// Its only state is the two expected-file tables. An instance can run checks as soon as its
    /// constructor returns, and each new instance builds its tables again from the lists in the two
    /// loaders.
    /// </summary>
    class Check_Required_Files
    {
        /// <summary>
        /// Expected files for scanning, one row per file, with columns FileName, FileLocation,
        /// Major, Minor, Build and Private. The constructor fills it once; after that it is only
        /// read, by Check_Files_For_Scanning.
        /// </summary>
        MyDataTable dtDalmerenFiles;
        /// <summary>
        /// Expected files for OCR, with the same column layout as dtDalmerenFiles. Only
        /// Check_Files_For_OCR reads it, and only after the scanning table has passed.
        /// </summary>
        MyDataTable dtTorlatixFiles;

        /// <summary>
        /// Builds both tables up front, so an error in either list definition shows up when the
        /// object is created rather than on the first check.
        /// </summary>
        public Check_Required_Files()
        {
            // The scanning table is built before the OCR table. If the first load throws, the
            // second is never attempted and no instance is returned.
            try
            {
                dtDalmerenFiles = this.LoadDalmerenFiles();
                dtTorlatixFiles = this.LoadTorlatixFiles();
            }
            catch (UnexpectedProSCANException)
            {
                // An UnexpectedProSCANException from a loader is already wrapped, so it is
                // rethrown as is instead of being wrapped a second time.
                throw;
            }
            catch (Exception ex)
            {
                // Any other exception type is wrapped, so callers of the constructor only see the
                // ProSCAN exception type.
                throw new UnexpectedProSCANException(ex);
            }
        }

        private Boolean Check_Minimum_Version(FileVersionInfo fInfo, DataRow drFile)
        {
            try
            {
                //Check if the version is enough
                if (fInfo.FileMajorPart < Convert.ToInt32(drFile["Major"]))
                {
                    // A lower major means the file is too old, whatever the remaining parts hold.
                    return false;
                }
                else
                {
                    // A higher major skips straight to the final true, so minor, build and private
                    // are never looked at.
                    if (fInfo.FileMajorPart == Convert.ToInt32(drFile["Major"]))
                    {
                        // With the same major, a lower minor fails, while a higher minor ends up
                        // at the final true.
                        if (fInfo.FileMinorPart < Convert.ToInt32(drFile["Minor"]))
                        {
                            return false;
                        }
                        else
                        {
                            // Only an exactly equal minor goes on to compare build; any other
                            // minor has already been decided.
                            if (fInfo.FileMinorPart == Convert.ToInt32(drFile["Minor"]))
                            {
                                // With major and minor equal, build decides, unless it is equal as
                                // well.
                                if (fInfo.FileBuildPart < Convert.ToInt32(drFile["Build"]))
                                {
                                    return false;
                                }
                                else
                                {
                                    if (fInfo.FileBuildPart == Convert.ToInt32(drFile["Build"]))
                                    {
                                        // Only when the first three parts are equal does the
                                        // private part matter, and an equal private part still
                                        // passes.
                                        if (fInfo.FilePrivatePart < Convert.ToInt32(drFile["Private"]))
                                        {
                                            return false;
                                        }
                                    }
                                }
                            }
                        }
                    }
                    // Reached whenever no part compared lower, which means the file version equals
                    // or exceeds the minimum.
                    return true;
                }
            }
            catch (Exception ex)
            {
                // Wraps conversion failures from the row cells and anything else raised while
                // comparing.
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Checks each row of the scanning table in order against the files under the application's
        /// startup folder. For each row the full path is the startup path followed by FileLocation
        /// and FileName. The file must exist, and if Major holds a value the file's version must
        /// also pass Check_Minimum_Version. The first failing row throws an exception naming that
        /// path, so later rows are not checked and a call reports at most one problem. The method
        /// returns normally only when every row passes.
        /// </summary>
        public void Check_Files_For_Scanning()
        {
            try
            {
                // These locals are reused for every row. The two version strings only build the
                // error message and take no part in the pass or fail decision.
                string appPath;
                FileVersionInfo fInfo;
                string sFileVersion;
                string sExpVersion;

                //Get All Required Files
                foreach (DataRow drFile in dtDalmerenFiles.Rows)
                {
                    // Read again for each row. Every FileLocation value begins with a backslash,
                    // which provides the separator between the startup folder and the rest of the
                    // path.
                    appPath = Application.StartupPath;
                    //Check existance
                    if (!System.IO.File.Exists(appPath + drFile["FileLocation"] + drFile["FileName"]))
                    {
                        // A missing file ends the whole check at once, and the message carries the
                        // exact path that was tested.
                        throw new ExpectedParamException("File Not Found : " + appPath + drFile["FileLocation"] + drFile["FileName"]);
                    }

                    //Check version
                    if (!Convert.IsDBNull(drFile["Major"]))
                    {

                        // Only rows with a non-DBNull Major get here; the other rows are satisfied
                        // once the file exists. The version is read from the same path that just
                        // passed the existence test.
                        fInfo = FileVersionInfo.GetVersionInfo(appPath + drFile["FileLocation"] + drFile["FileName"]);
                        sFileVersion = fInfo.FileMajorPart + "." + fInfo.FileMinorPart + "." + fInfo.FileBuildPart + "." + fInfo.FilePrivatePart;
                        // Built from the same four row cells that Check_Minimum_Version reads, so
                        // the message shows the threshold that was actually applied.
                        sExpVersion = drFile["Major"] + "." + drFile["Minor"] + "." + drFile["Build"] + "." + drFile["Private"];

                        // A file that exists but is older than its row's minimum stops the check
                        // here.
                        if (!Check_Minimum_Version(fInfo, drFile))
                        {
                            // The message shows the version found in parentheses, then the
                            // expected one. No space is inserted between the closing period and
                            // the word Version.
                            throw new ExpectedParamException("Incorrect version for : " + appPath + drFile["FileLocation"] + drFile["FileName"] + " ("+sFileVersion+")." +
                                                             "Version " + sExpVersion + " expected!");
                        }
                    }
                }
            }
            catch (ExpectedProSCANException)
            {
                // Exceptions of the ProSCAN expected type pass through unchanged instead of
                // reaching the general wrapper below.
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                // Errors that are already wrapped, such as those from Check_Minimum_Version, are
                // rethrown without a second wrapper.
                throw;
            }
            catch (Exception ex)
            {
                // Anything else is wrapped, for example an I/O failure while reading a file's
                // version information.
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Runs the full scanning check first, then applies the same existence and minimum-version
        /// test to each row of the OCR table. The scanning check throws on its first failure, so a
        /// problem in the scanning list is reported before any OCR file is looked at. A normal
        /// return therefore means both lists passed. Names listed in both tables, such as
        /// FREngine.dll and Interop.FREngine.dll, are each checked once per list in a single call.
        /// </summary>
        public void Check_Files_For_OCR()
        {
            try
            {

                // Read once here, because the loop below does not read it again for each row.
                string appPath = Application.StartupPath;

                //First Check KdK Files
                this.Check_Files_For_Scanning();

                // As in the scanning check, these hold per-row values that are only used to build
                // the error message.
                FileVersionInfo fInfo;
                string sFileVersion;
                string sExpVersion;

                //Get All Required Files
                foreach (DataRow drFile in dtTorlatixFiles.Rows)
                {
                    //Check existance
                    if (!System.IO.File.Exists(appPath + drFile["FileLocation"] + drFile["FileName"]))
                    {
                        // Same failure as in the scanning check, raised for the first OCR file
                        // that is missing.
                        throw new ExpectedParamException("File Not Found : " + appPath + drFile["FileLocation"] + drFile["FileName"]);
                    }

                    //Check version
                    if (!Convert.IsDBNull(drFile["Major"]))
                    {
                        // Only rows whose Major is not DBNull get a version check. In this list
                        // FREngine.dll is the only entry built with version numbers.
                        fInfo = FileVersionInfo.GetVersionInfo(appPath + drFile["FileLocation"] + drFile["FileName"]);
                        sFileVersion = fInfo.FileMajorPart + "." + fInfo.FileMinorPart + "." + fInfo.FileBuildPart + "." + fInfo.FilePrivatePart;
                        sExpVersion = drFile["Major"] + "." + drFile["Minor"] + "." + drFile["Build"] + "." + drFile["Private"];

                        // Uses the same part-by-part comparison as the scanning list, so a file
                        // newer than its minimum always passes.
                        if (!Check_Minimum_Version(fInfo, drFile))
                        {
                            throw new ExpectedParamException("Incorrect version for : " + appPath + drFile["FileLocation"] + drFile["FileName"] + " (" + sFileVersion + ")." +
                                                             "Version " + sExpVersion + " expected!");
                        }
                    }
                }
            }
            catch (ExpectedProSCANException)
            {
                // Expected-type exceptions, including any raised by the nested scanning check,
                // leave unchanged.
                throw;
            }
            catch (UnexpectedProSCANException)
            {
                // Already-wrapped errors from the nested scanning check or from the version
                // comparison are not wrapped again.
                throw;
            }
            catch (Exception ex)
            {
                // Any remaining exception is wrapped, so both check methods expose the same
                // exception types to their callers.
                throw new UnexpectedProSCANException(ex);
            }
        }
        /// <summary>
        /// Builds the scanning table. It defines the six columns, stages each expected file as a
        /// FileSystem entry in a ListFileSystem, and then copies every entry into a new row in the
        /// order it was added. That order is the order Check_Files_For_Scanning tests the rows, so
        /// the first missing file in this list is the one reported. Some entries are given four
        /// numbers and others only a name and location; the check methods test the Major cell each
        /// entry produces for DBNull to decide whether that row gets a version check.
        /// </summary>
        private MyDataTable LoadDalmerenFiles()
        {
            try
            {
                // Local table handed back to the constructor, which stores it in dtDalmerenFiles.
                MyDataTable dtFiles = new MyDataTable();
                DataRow dr;
                // Staging list. Entries are appended here and later copied into rows in the same
                // order.
                ListFileSystem rFiles = new ListFileSystem();

                //Create Structure
                dtFiles.Columns.Add("FileName", Type.GetType("System.String"));
                // FileLocation is a path fragment with a leading and a trailing backslash. It is
                // appended straight after the startup folder and before FileName.
                dtFiles.Columns.Add("FileLocation", Type.GetType("System.String"));
                // The four version columns are typed Int32, so each part of a minimum has to fit
                // an int; Check_Minimum_Version reads them back with Convert.ToInt32.
                dtFiles.Columns.Add("Major", Type.GetType("System.Int32"));
                dtFiles.Columns.Add("Minor", Type.GetType("System.Int32"));
                dtFiles.Columns.Add("Build", Type.GetType("System.Int32"));
                dtFiles.Columns.Add("Private", Type.GetType("System.Int32"));

                //Add Files
                rFiles.ListFile.Add(new FileSystem("TDocumentLanguage.xml", @"\DB\"));
                // Data files in the DB subfolder are given only a name and a location, with no
                // version numbers.
                rFiles.ListFile.Add(new FileSystem("TTemplateField.xml", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.DUT", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.FRN", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.GER", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.ITA", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.NOR", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.POR", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.SPA", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.SWE", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("GENERAL.US", @"\DB\"));
                rFiles.ListFile.Add(new FileSystem("RTK.DB", @"\DB\"));
                // GENERAL.SWE is listed twice in this group. Both rows are kept and both are
                // checked, so the same path is simply tested again.
                rFiles.ListFile.Add(new FileSystem("GENERAL.SWE", @"\DB\"));
                // Entries located directly in the startup folder start here, and most of them
                // carry four numbers for a minimum version.
                rFiles.ListFile.Add(new FileSystem("QlmLicenseLib.dll", @"\", 4, 1, 0, 18));
                rFiles.ListFile.Add(new FileSystem("IsLicense40.dll", @"\", 8, 1, 0, 1));
                rFiles.ListFile.Add(new FileSystem("PELMEVEL.Engine.dll", @"\", 7, 0, 0, 1));
                rFiles.ListFile.Add(new FileSystem("PELMEVEL.DAL.dll", @"\", 7, 0, 0, 1));
                rFiles.ListFile.Add(new FileSystem("PELMEVEL.Wrapper.dll", @"\", 7, 0, 0, 1));
                rFiles.ListFile.Add(new FileSystem("VintaSoft.Twain.dll", @"\", 5, 0, 1, 1));
                rFiles.ListFile.Add(new FileSystem("pdf2image.dll", @"\", 2, 1, 0, 1));
                rFiles.ListFile.Add(new FileSystem("pdfout.dll", @"\", 2, 1, 0, 1));
                rFiles.ListFile.Add(new FileSystem("cimage.dll", @"\", 5, 9, 9, 1));
                rFiles.ListFile.Add(new FileSystem("Interop.FREngine.dll", @"\", 1, 0, 0, 0));
                rFiles.ListFile.Add(new FileSystem("Interop.FCEngine.dll", @"\", 1, 0, 0, 0));
                // Given only a name and a location, unlike the entries around it.
                rFiles.ListFile.Add(new FileSystem("pdfimgextract.dll", @"\"));
                rFiles.ListFile.Add(new FileSystem("VALMENO.Image.dll", @"\", 2, 2, 12, 0));
                rFiles.ListFile.Add(new FileSystem("VALMENO.Barcode.dll", @"\", 2, 2, 12, 0));
                rFiles.ListFile.Add(new FileSystem("pdftotext.dll", @"\"));


                // Files in the FREngine subfolder of the startup directory. Their location
                // fragment ends with a backslash, so FileName follows it directly.
                rFiles.ListFile.Add(new FileSystem("Awl.dll", @"\FREngine\", 0, 0, 2, 1574));
                rFiles.ListFile.Add(new FileSystem("Barcode.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Bold.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Bold.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Bold.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Da.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Default.fch", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("DefaultBold.fch", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("DefaultBoldItalic.fch", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("DL81ACE.dll", @"\FREngine\", 8, 1, 0, 6));
                rFiles.ListFile.Add(new FileSystem("DL81AdobeXMP.dll", @"\FREngine\", 8, 1, 0, 7));
                rFiles.ListFile.Add(new FileSystem("DL81AGM.dll", @"\FREngine\", 8, 1, 0, 23));
                rFiles.ListFile.Add(new FileSystem("DL81ARE.dll", @"\FREngine\", 8, 1, 0, 4));
                rFiles.ListFile.Add(new FileSystem("DL81AXE8SharedExpat.dll", @"\FREngine\", 8, 1, 0, 5));
                rFiles.ListFile.Add(new FileSystem("DL81BIB.dll", @"\FREngine\", 8, 1, 0, 4));
                rFiles.ListFile.Add(new FileSystem("DL81BIBUtils.dll", @"\FREngine\", 8, 1, 0, 4));
                rFiles.ListFile.Add(new FileSystem("DL81CoolType.dll", @"\FREngine\", 8, 1, 0, 13));
                rFiles.ListFile.Add(new FileSystem("DL81JP2KLib.dll", @"\FREngine\", 8, 1, 0, 5));
                rFiles.ListFile.Add(new FileSystem("DL81PDFL.dll", @"\FREngine\", 8, 1, 0, 40));
                rFiles.ListFile.Add(new FileSystem("Engine0.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("EngineRes.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("English.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English.amt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Export.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Extra.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("FineNet.dll", @"\FREngine\", 0, 0, 0, 19));
                rFiles.ListFile.Add(new FileSystem("FineObj.dll", @"\FREngine\", 9, 0, 0, 357));
                rFiles.ListFile.Add(new FileSystem("FineObjFC.dll", @"\FREngine\", 9, 0, 0, 357));
                rFiles.ListFile.Add(new FileSystem("FObjEventSrc.dll", @"\FREngine\", 9, 0, 0, 357));
                rFiles.ListFile.Add(new FileSystem("FontSupport.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("French.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French.amt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Address.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Address_City.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Address_PhoneNumber.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Address_PhonePrefixes.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Address_ZipCode.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Currency_ByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_Currency_Names.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_DateTime_MonthByWords.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_HumanProperName.amd", @"\FREngine\"));
                // French_Address_PhonePrefixes.amd appears twice in this group; both rows are
                // copied into the table and both are checked.
                rFiles.ListFile.Add(new FileSystem("French_Address_PhonePrefixes.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_HumanProperName_Initial.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_HumanProperName_Name.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("French_HumanProperName_Surname.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("FREngine.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("FREngine0.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.TorlatixLossless.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.Ccitt.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.Jbig2.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.Jpeg.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.Lzw.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.Packbits.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Codec.Zip.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Bmp.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.DjVu.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Gif.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Jbig2.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Jpeg.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Jpeg2k.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Pcx.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Pdf.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Png.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Tiff.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Format.Wic.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Helper.Djvu.dll", @"\FREngine\", 9, 0, 1, 633));
                rFiles.ListFile.Add(new FileSystem("Image.Helper.Pdf.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Image.Services.Core.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Italic.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Langinfo.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("LangInfoUnicode.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("LicensingRes0.dll", @"\FREngine\", 7, 0, 0, 1799));
                rFiles.ListFile.Add(new FileSystem("LicensingSharedRes.dll", @"\FREngine\", 7, 0, 0, 1799));
                rFiles.ListFile.Add(new FileSystem("Morphology.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("MorphoRes0.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("msvcr71.dll", @"\FREngine\", 7, 0, 3052, 4));
                rFiles.ListFile.Add(new FileSystem("NLCMorphology.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Normal.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.pdi", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Part.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Part.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Part.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Recognizer.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("RecPage.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("RegExp.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Splrt.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Synthesis.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Textlayout.dll", @"\FREngine\", 9, 0, 1, 773));
                rFiles.ListFile.Add(new FileSystem("Underlin.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Underlin.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Underlin.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("unicows.dll", @"\FREngine\", 1, 0, 4018, 0));
                rFiles.ListFile.Add(new FileSystem("vm.dll", @"\FREngine\", 7, 0, 0, 1799));



                // Copies every staged entry into a row. No duplicates are removed, so a repeated
                // name becomes a repeated row.
                foreach (FileSystem fileSystem in rFiles.ListFile)
                {
                    dr = dtFiles.NewRow();
                    dr["FileName"] = fileSystem.sFileName;
                    dr["FileLocation"] = fileSystem.sFileLocation;
                    // Version values are copied as the FileSystem fields hold them; a DBNull in
                    // Major is what tells the check methods to skip the version test.
                    dr["Major"] = fileSystem.iMajor;
                    dr["Minor"] = fileSystem.iMinor;
                    dr["Build"] = fileSystem.iBuild;
                    dr["Private"] = fileSystem.iPrivate;
                    dtFiles.Rows.Add(dr);

                }

                // The table is returned fully filled. Its row order sets the order of the scanning
                // check.
                return dtFiles;
            }
            catch (Exception ex)
            {
                // A failure while building the list, such as a value the Int32 columns reject, is
                // wrapped here. The constructor's first catch then passes it on unchanged.
                throw new UnexpectedProSCANException(ex);
            }

        }

        /// <summary>
        /// Builds the OCR table with the same six columns and the same copy loop as the scanning
        /// loader. Almost every entry here has only a name and a location, so for this list the
        /// check is mainly about whether the files exist. FREngine.dll is the only entry with
        /// version numbers. Some names also appear in the scanning list, and because
        /// Check_Files_For_OCR runs the scanning check first, those files are tested against both
        /// rows.
        /// </summary>
        private MyDataTable LoadTorlatixFiles()
        {
            try
            {
                // Returned to the constructor, which keeps it in dtTorlatixFiles.
                MyDataTable dtFiles = new MyDataTable();
                DataRow dr;
                ListFileSystem rFiles = new ListFileSystem();

                //Create Structure
                dtFiles.Columns.Add("FileName", Type.GetType("System.String"));
                // These column names must match the string keys the check methods read. Renaming
                // one here without changing it there makes the row lookup throw when a check runs.
                dtFiles.Columns.Add("FileLocation", Type.GetType("System.String"));
                dtFiles.Columns.Add("Major", Type.GetType("System.Int32"));
                dtFiles.Columns.Add("Minor", Type.GetType("System.Int32"));
                dtFiles.Columns.Add("Build", Type.GetType("System.Int32"));
                dtFiles.Columns.Add("Private", Type.GetType("System.Int32"));


                // In this list the file is located in the startup folder with no version numbers.
                // The scanning list gives the same file a minimum version, and that row has
                // already been checked by the time this list runs.
                rFiles.ListFile.Add(new FileSystem("Interop.FREngine.dll", @"\"));
                // The only versioned entry in this list. Its numbers are the same as those given
                // to the same file in the scanning list.
                rFiles.ListFile.Add(new FileSystem("FREngine.dll", @"\FREngine\", 9, 0, 1, 773));

                rFiles.ListFile.Add(new FileSystem("Checkmark.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Checkmark.ptv", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Checkmark.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Checkmark.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("CMC7.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("CMC7.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("CMC7.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("CMC7.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("CMC7.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("CMC7.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Dutch.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Dutch.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Dutch.amt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("E13B.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("E13B.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("E13B.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("E13B.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("E13B.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address_Abbreviation.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address_CityOfWorld.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address_Country.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address_PhoneNumber.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address_PhonePrefixes.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Address_ZipCode.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Canada_Address_ZipCode.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_DateTime_MonthByWords.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_HumanProperName.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_HumanProperName_Initial.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_HumanProperName_Name.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_HumanProperName_Surname.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Number.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Number_ByWords.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Uk_Address_City.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Uk_Address_Region.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Uk_Address_ZipCode.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Uk_Currency_ByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Uk_Currency_Names.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Us_Address.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Us_Address_City.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Us_Address_ZipCode.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Us_Currency_Abbreviation.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Us_Currency_ByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_Us_Currency_ByWords.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("English_US_WellKnownCode_SSN.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Erasure.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Erasure.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Fax.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Fax.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Fax.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Fax.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Finnish.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Finnish.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Finnish.amt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Flemmish.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Flemmish.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Flemmish.amt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("FREngine.ini", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("FREngineLM.exe", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("FREngineProcessor.exe", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("FREngineProcessor0.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German.amt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Abbreviation.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address_City.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address_PhoneNumber.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address_PhonePrefixes.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address_Region.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address_Street.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Address_ZipCode.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Currency_ByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Currency_Names.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_DateTime_MonthByWords.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_Firms.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_HumanProperName.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_HumanProperName_Initial.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_HumanProperName_Name.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("German_HumanProperName_SurName.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Index.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Index.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Index.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Index.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Index.str", @"\FREngine\"));
                // Index.pat is listed twice in this group; both rows are kept and both are
                // checked.
                rFiles.ListFile.Add(new FileSystem("Index.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Italic.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Italic.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Italic.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Address_Email.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Address_TopLevelDomain.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_ArabicIndianDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Currency_Abbreviation.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Currency_International.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Currency_Prefixes.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Currency_Suffixes.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_DayByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_DD_MM_YY.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_DD_MM_YYYY.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_MM_DD_YY.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_MM_DD_YYYY.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_MonthByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_DateTime_YearByDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Number_Integer.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Number_Real.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Number_Roman.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Number_TwoDigits.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Number_UnsignedInteger.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Time_12_24hours.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Time_12hours.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_Time_24hours.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Neutral_WellKnownCode_ISBN.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.ccjk", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.cjk", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.ecjk", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.fcjk", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.slp", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Normal.ssc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Numbers.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Occident.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_A.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_A.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_A.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_A.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_A.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_B.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_B.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_B.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_B.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("OCR_B.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Part.slp", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Part.ssc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Printer.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Printer.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Printer.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Printer.spt", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Printer.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("RecPageHP.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Scan0.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("ScanManager.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("ShellVC0.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("ShellVC1.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("StdFonts.mtr", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("StdFonts.psa", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("twain.dat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Typewrit.pat", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Typewrit.ptc", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Typewrit.pts", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Typewrit.str", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Univers.amd", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("Univers.amm", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("VisualComponents.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("VisualComponents0.dll", @"\FREngine\"));
                rFiles.ListFile.Add(new FileSystem("wia.dat", @"\FREngine\"));

                // Files in the Resource\CMap subfolder have names without an extension, so
                // FileName is used exactly as written when the path is built.
                rFiles.ListFile.Add(new FileSystem("78-EUC-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78-EUC-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78ms-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78ms-RKSJ-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78-RKSJ-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("78-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("83pv-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90msp-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90msp-RKSJ-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90ms-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90ms-RKSJ-UCS2", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90ms-RKSJ-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90pv-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90pv-RKSJ-UCS2", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90pv-RKSJ-UCS2C", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("90pv-RKSJ-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Add-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Add-RKSJ-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Add-RKSJ-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Add-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-0", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-1", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-2", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-3", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-4", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-5", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-B5pc", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-ETen-B5", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-H-CID", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-H-Host", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-H-Mac", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-CNS1-UCS2", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-0", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-1", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-2", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-3", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-4", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-5", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-GBK-EUC", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-GBpc-EUC", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-H-CID", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-H-Host", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-GB1-H-Mac", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-Japan1-2", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-Japan1-4", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("Adobe-Korea1-1", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniGB-UCS2-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniGB-UCS2-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniCNS-UCS2-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniCNS-UCS2-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniJIS-UCS2-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniJIS-UCS2-V", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniKS-UCS2-H", @"\FREngine\Resource\CMap\"));
                rFiles.ListFile.Add(new FileSystem("UniKS-UCS2-V", @"\FREngine\Resource\CMap\"));

                // Same copy as in the scanning loader. Row order follows the staging order and
                // sets the order of the OCR check.
                foreach (FileSystem fileSystem in rFiles.ListFile)
                {
                    dr = dtFiles.NewRow();
                    dr["FileName"] = fileSystem.sFileName;
                    dr["FileLocation"] = fileSystem.sFileLocation;
                    dr["Major"] = fileSystem.iMajor;
                    dr["Minor"] = fileSystem.iMinor;
                    dr["Build"] = fileSystem.iBuild;
                    dr["Private"] = fileSystem.iPrivate;
                    dtFiles.Rows.Add(dr);

                }

                // Returned fully filled and only read afterwards, by Check_Files_For_OCR.
                return dtFiles;
            }
            catch (Exception ex)
            {
                // Any failure while building the OCR list is wrapped the same way as in the
                // scanning loader, so the constructor rethrows it unchanged.
                throw new UnexpectedProSCANException(ex);
            }

        }
    }
}
