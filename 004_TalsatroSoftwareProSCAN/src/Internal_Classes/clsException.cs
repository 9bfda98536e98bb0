/*
 * Reports an exception to the user and, depending on its kind, also to a screenshot, the Windows
 * event log and a text log in the TMP folder. ShowException is the entry point. It classifies the
 * exception by its type name into ExceptionEnum, sets the channel flags from that kind, builds one
 * report text from machine, user, application and stack details plus the exception chain, runs
 * each enabled channel, then shows a dialog. All state lives in static fields, so the kind,
 * message and file paths of the last call are what ExceptionToSendToUI and SaveException later
 * read. SaveException bundles the screenshot and log into a password-protected zip and deletes
 * them, so it must run while those files still exist.
 */
using System;
using System.Collections;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using System.Security.Principal;
using System.Text;
using System.Windows.Forms;
using System.Text.RegularExpressions;
using System.Runtime.InteropServices;
using System.Drawing;
using System.Drawing.Imaging;
using C1.C1Zip;
using System.Threading;


namespace Talsatro.Software.ProSCAN.Internal_Classes
{
    /// <summary>
    /// Every member is static and the class holds no instance state. Settings made through the
    /// properties therefore apply process-wide until ShowException overwrites them for a recognised
    /// kind.
    /// </summary>
    public class clsException
    {


        //--------------------------
        //   GDI32.DLL Namespace
        //--------------------------
        [DllImport("gdi32",
                ExactSpelling = true,
                CharSet = CharSet.Ansi,
                SetLastError = true)]
        private static extern int BitBlt(int hDestDC,
                                        int x,
                                        int y,
                                        int nWidth,
                                        int nHeight,
                                        int hSrcDC,
                                        int xSrc,
                                        int ySrc,
                                        int dwRop);
        //--------------------------
        //    User32.DLL Namespace
        //--------------------------
        [DllImport("user32",
                ExactSpelling = true,
                CharSet = CharSet.Ansi,
                SetLastError = true)]
        private static extern int GetDC(int hwnd);
        /// <summary>
        /// Hands back the screen device context that GetDC(0) returned; TakeScreenshotPrivate calls
        /// the two as a pair around the copy.
        /// </summary>
        [DllImport("user32",
                ExactSpelling = true,
                CharSet = CharSet.Ansi,
                SetLastError = true)]
        private static extern int ReleaseDC(int hwnd, int hdc);

        //--------------------------
        //   Private Const
        //--------------------------
        const string _LogName = "ProSCANException.txt";
        /// <summary>
        /// Base name of the screenshot in TMP. It has no extension, so TakeScreenshotPrivate always
        /// appends one.
        /// </summary>
        const string _ScreenshotName = "ProSCANException";

        /// <summary>
        /// Joined to the key with a slash inside the GetConfigString messages, giving text like
        /// &lt;prefix/SomeKey&gt; in the formatted result.
        /// </summary>
        const string _ClassName = "ProSCANExceptionManager";

        //--------------------------
        //   Private Const
        //--------------------------
        const string _strKeyNotPresent = "The key <{0}> is not present in the <appSettings> section of .config file";
        /// <summary>
        /// {0} receives the caught exception's message and {1} the prefixed key; GetConfigString's
        /// catch uses it only when no default was given.
        /// </summary>
        const string _strKeyError = "Error {0} retrieving key <{1}> from <appSettings> section of .config file";

        //--------------------------
        //   Variables
        //--------------------------
        static Exception _Exception;
        /// <summary>
        /// Channel switches read by ShowException. The public properties set them, but a recognised
        /// exception kind overwrites them, and the new values stay for the rest of the process.
        /// </summary>
        static bool _blnLogToEventLog;
        static bool _blnLogToFile;
        static bool _blnLogToEmail;
        static bool _blnLogToScreenshot;
        static bool _blnLogToUI;
        /// <summary>
        /// Outcome flags: each channel method sets its flag true or false on every attempt, and a
        /// channel that did not run keeps its earlier value.
        /// </summary>
        static bool _blnLogToFileOK;
        static bool _blnLogToEmailOK;
        static bool _blnLogToScreenshotOK;
        static bool _blnLogToEventLogOK;
        static bool _blnEmailIncludeScreenshot;
        /// <summary>
        /// JPEG by default, and JPEG is the only format TakeScreenshotPrivate writes; any other
        /// format still gets a .jpeg path, but no image is saved.
        /// </summary>
        static ImageFormat _ScreenshotImageFormat = ImageFormat.Jpeg;
        /// <summary>
        /// Set by TakeScreenshotPrivate and ExceptionToFile respectively. ShowException deletes
        /// these files at its end, and SaveException zips and then deletes them.
        /// </summary>
        static string _ScreenshotFullPath;
        static string _LogFullPath;
        /// <summary>
        /// While false, ShowException switches the mouse cursor and ExceptionToSendToUI shows the
        /// dialog; both recognised groups of kinds set it to false.
        /// </summary>
        static bool _blnConsoleApp;

        /// <summary>
        /// Full report built by ShowException. The event log, the text file and the detailed dialog
        /// text all use this same string.
        /// </summary>
        static string _ExceptionMessage;
        static string _strExceptionType;

        static bool _blnIgnoreDebugErrors;
        /// <summary>
        /// When true, ShowException ends the process right after the dialog returns.
        /// </summary>
        static bool _blnKillAppOnException;

        /// <summary>
        /// Cache for ParentAssembly; once filled by the first lookup it is never recomputed.
        /// </summary>
        static System.Reflection.Assembly _objParentAssembly = null;

        /// <summary>
        /// Folder taken from the TMP environment variable with a trailing backslash, refreshed at
        /// the start of each ShowException call; the screenshot and log paths are built on it.
        /// </summary>
        static string _TempApplicationPath = "";


        /// <summary>
        /// Kind of the exception being handled. ShowException resets it to Unknow first, so a
        /// previous call's kind never carries over.
        /// </summary>
        static Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.Unknow;

        public clsException()
        {
        }

        //--------------------------
        //   Properties
        //--------------------------
        public static bool IgnoreDebugErrors
        {
            get { return _blnIgnoreDebugErrors; }
            set { _blnIgnoreDebugErrors = value; }
        }

        /// <summary>
        /// Backs the same flag that gates the dialog in ShowException; a recognised exception kind
        /// sets it to true whatever was assigned here.
        /// </summary>
        public static bool DisplayDialog
        {
            get { return _blnLogToUI; }
            set { _blnLogToUI = value; }
        }

        public static bool EmailScreenshot
        {
            get { return _blnEmailIncludeScreenshot; }
            set { _blnEmailIncludeScreenshot = value; }
        }

        /// <summary>
        /// Checked only after the dialog, so the user still sees the message before the process is
        /// killed.
        /// </summary>
        public static bool KillAppOnException
        {
            get { return _blnKillAppOnException; }
            set { _blnKillAppOnException = value; }
        }

        public static ImageFormat ScreenshotImageFormat
        {
            get { return _ScreenshotImageFormat; }
            set { _ScreenshotImageFormat = value; }
        }

        public static bool LogToFile
        {
            get { return _blnLogToFile; }
            set { _blnLogToFile = value; }
        }

        public static bool LogToEventLog
        {
            get { return _blnLogToEventLog; }
            set { _blnLogToEventLog = value; }
        }

        public static bool SendEmail
        {
            get { return _blnLogToEmail; }
            set { _blnLogToEmail = value; }
        }

        public static bool TakeScreenshot
        {
            get { return _blnLogToScreenshot; }
            set { _blnLogToScreenshot = value; }
        }

        //--------------------------
        //   Public Method
        //--------------------------
        public static string SaveException(string saveRoot)
        {
            // Gathers the last screenshot and text log into UnexpectedException.Zip under saveRoot
            // and returns the archive path. The file paths come from the static fields filled
            // during ShowException, so the files must still exist when this runs.
            try
            {

                C1ZipFile zipFile = new C1ZipFile();
                string saveFile = "";


                // Adds a missing trailing backslash. For example, C:\Out becomes C:\Out\, so the
                // archive lands inside the folder and not beside it as
                // C:\OutUnexpectedException.Zip.
                if (!saveRoot.EndsWith(@"\"))
                {
                    saveRoot += @"\";
                }



                saveFile = saveRoot + "UnexpectedException.Zip";

                // An existing archive is opened rather than recreated, so entries from earlier
                // calls stay and the new ones are added to them.
                if (!File.Exists(saveFile))
                {
                    zipFile.Create(saveFile);
                }
                else
                {

                    zipFile.Open(saveFile);
                }

                // Entries added after this point are protected with a fixed password.
                zipFile.Password = "ZIP_PASSWORD_PLACEHOLDER";

                zipFile.Entries.Add(_ScreenshotFullPath);
                zipFile.Entries.Add(_LogFullPath);

                zipFile.Close();

                // The originals are removed once they are archived. ShowException's final cleanup
                // checks File.Exists first, so it copes with them already being gone.
                File.Delete(_ScreenshotFullPath);
                File.Delete(_LogFullPath);

                return saveFile;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// Builds the detailed text for the dialog: a French header followed by _ExceptionMessage.
        /// The flag argument is not read, and the result depends on ShowException having filled
        /// _ExceptionMessage first.
        /// </summary>
        static string CreateInfoForDetailledError(bool blnConsoleApp)
        {
            try
            {

                StringBuilder sbDetails = new StringBuilder();

                sbDetails.Append(Environment.NewLine);
                sbDetails.Append(Environment.NewLine);
                sbDetails.Append("Information concernant l'erreur");
                sbDetails.Append(Environment.NewLine);
                sbDetails.Append(Environment.NewLine);

                sbDetails.Append(_ExceptionMessage);

                return sbDetails.ToString();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Order matters here. The kind is found first because it decides the channel flags; the
        /// message is built once and shared by every channel; logging runs before the dialog, so
        /// the files exist while it is shown; the files are deleted last. Any failure outside the
        /// inner logging block ends the application through the outer catch.
        /// </summary>
        public static void ShowException(Exception Exception)
        {
            try
            {
                // If TMP is not set, this is null and EndsWith throws. That lands in the outer
                // catch, which exits the application without any report.
                _TempApplicationPath = Environment.GetEnvironmentVariable("TMP");



                if (!_TempApplicationPath.EndsWith(@"\"))
                {
                    _TempApplicationPath += @"\";
                }
                // Only the short type name is compared with each enum member name. A class named
                // ExpectedScanException in any namespace matches, while a subclass with a
                // different name stays Unknow. Each test is independent and the last match wins.
                _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.Unknow;
                // Attention comparaison se fait dans un sens pas dans l'autre
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedAbbyException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedAbbyException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedLicenceException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedLicenceException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedDalmerenException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedDalmerenException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedParamException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedParamException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedThreadException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedThreadException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanProfileException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanProfileException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.UnexpectedProSCANException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.UnexpectedProSCANException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanOcrEngineException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanOcrEngineException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanOcrEngineException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanOcrEngineException;
                }
                if (Exception.GetType().Name == Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanVerifException.ToString())
                {
                    _ExceptionEnum = Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanVerifException;
                }
               

                // Only these two groups change the log flags. The kind is Unknow when no type name
                // matched on this call, and then no case applies and the flags keep whatever
                // the properties or an earlier call left in them.
                _Exception = Exception;
                switch (_ExceptionEnum)
                {
                    // Expected kinds go to the user only: the screenshot, event-log and file
                    // channels are all switched off, so these exceptions produce no report files.
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedDalmerenException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedAbbyException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedThreadException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedParamException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedLicenceException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanProfileException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanOcrEngineException:
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanVerifException:
                        _Exception = Exception;
                        _blnLogToScreenshot = false;
                        _blnLogToEventLog = false;
                        _blnLogToFile = false;
                        _blnLogToEmail = false;
                        _blnConsoleApp = false;
                        _blnLogToUI = true;
                        break;
                    // An unexpected exception switches every channel on, so one report yields a
                    // screenshot, an event-log entry and a text log in TMP, followed by the
                    // dialog.
                    case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.UnexpectedProSCANException:
                        _Exception = Exception;
                        _blnLogToScreenshot = true;
                        _blnLogToEventLog = true;
                        _blnLogToFile = true;
                        _blnLogToEmail = true;
                        _blnConsoleApp = false;
                        _blnLogToUI = true;
                        break;

                }

                // The report starts with machine, user and application details and the current
                // call stack, then the exception chain. For an exception with one inner exception,
                // the inner's block comes before the outer's.
                _ExceptionMessage = InfoUserAndConfig();
                _ExceptionMessage += CreateExceptionWithAllInfos(Exception);

                _strExceptionType = Exception.GetType().FullName;


                // The wait cursor covers only the logging steps and is restored before the dialog
                // opens.
                if (_blnConsoleApp == false)
                {
                    // Mise du curseur en mode attente

                    Cursor.Current = Cursors.WaitCursor;
                }

                // Gestion des logs
                try
                {
                    // The three channels share one try block, so an exception from an earlier
                    // channel would skip the later ones and be discarded while the dialog still
                    // appears. The screenshot and event-log methods catch their own errors, so
                    // they never stop the channels after them.
                    if (_blnLogToScreenshot)
                        ExceptionToScreenshot();
                    if (_blnLogToEventLog)
                        ExceptionToEventLog();
                    if (_blnLogToFile)
                        ExceptionToFile();

                }
                catch
                {
                }


                if (_blnConsoleApp == false)
                {
                    // Mise du curseur en mode normal
                    Cursor.Current = Cursors.Default;
                }


                // Gestion des erreurs dans l'affichage (UI)
                if (_blnLogToUI)
                    ExceptionToSendToUI();

                // KillApp ends the current process through Process.Kill. The cleanup below comes
                // after it, so on this path the log and screenshot may stay in TMP.
                if (_blnKillAppOnException)
                {
                    KillApp();
                    Application.Exit();
                }

                ////Delet Screenshot and Log
                if (File.Exists(_LogFullPath)) File.Delete(_LogFullPath);
                // Each deletion is guarded because a path may still name a file from an earlier
                // call, or be null when that channel never ran; File.Exists returns false for
                // null.
                if (File.Exists(_ScreenshotFullPath)) File.Delete(_ScreenshotFullPath);   

            }
            catch (Exception ex)
            {
                // Any error escaping the reporting itself closes the application through the
                // message loop instead of being rethrown to the caller.
                Application.Exit();
            }
        }

        //--------------------------
        //   Private Method
        //--------------------------
        internal static string CreateExceptionWithAllInfos(Exception Exception)
        {
            // Formats one exception and, recursively, its inner exceptions, innermost first. For A
            // wrapping B wrapping C the text reads: (Inner Exception), (Inner Exception), C's
            // block, (Outer Exception), B's block, (Outer Exception), A's block.
            StringBuilder sb = new StringBuilder();

            try
            {
                // Si il existe une Inner Exception, 
                // Appel récursif pour AJOUTER l'inner exception

                if (Exception.InnerException != null)
                {
                    sb.Append("(Inner Exception)");
                    sb.Append(Environment.NewLine);

                    sb.Append(CreateExceptionWithAllInfos(Exception.InnerException));

                    sb.Append(Environment.NewLine);
                    sb.Append("(Outer Exception)");
                    sb.Append(Environment.NewLine);
                }


                sb.Append("Exception Source: ");
                // Each property is read in its own try, so a failing read only replaces that value
                // with the error's message and the rest of the block is still written.
                try
                {
                    sb.Append(Exception.Source);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Exception Type: ");
                try
                {
                    sb.Append(Exception.GetType().FullName);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Exception Message: ");
                try
                {
                    sb.Append(Exception.Message);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Exception Target Site: ");
                try
                {
                    // TargetSite can be null, for example for an exception that was created but
                    // never thrown. The resulting NullReferenceException is caught and its message
                    // is written in place of the name.
                    sb.Append(Exception.TargetSite.Name);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                try
                {
                    // This stack comes from the exception itself, unlike the current-stack trace
                    // that InfoUserAndConfig puts at the top of the report.
                    string strStackTrace = AppendStackTrace(Exception);

                    sb.Append(strStackTrace);
                }
                catch (Exception ex) { sb.Append(ex.Message); }


                sb.Append(Environment.NewLine);

                return sb.ToString();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Calls GetInfoUserAndMachine with the stack trace switched on, so the report header
        /// always ends with the call stack of the code running ShowException.
        /// </summary>
        internal static string InfoUserAndConfig()
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                sb.Append(GetInfoUserAndMachine(true));


                return sb.ToString();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Builds the environment part of the report. Each label is appended directly before its
        /// value with no separator. Reads that can fail, such as the machine name or the assembly
        /// data, are wrapped so the failure's message appears instead of the value.
        /// </summary>
        internal static string GetInfoUserAndMachine(bool blnIncludeStackTrace)
        {
            try
            {
                StringBuilder sb = new StringBuilder();

                // Info Computer
                sb.Append("Date et Heure");
                sb.Append(DateTime.Now);
                sb.Append(Environment.NewLine);

                sb.Append("Nom de la machine");
                try
                {
                    sb.Append(Environment.MachineName);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Adresse IP");
                // GetCurrentIP returns null, and appending a null string adds nothing, so this
                // entry carries only its label.
                sb.Append(GetCurrentIP());
                sb.Append(Environment.NewLine);

                sb.Append("version du systeme d'exploitation");
                sb.Append(GetCurrrentOs());
                sb.Append(Environment.NewLine);


                sb.Append("Utilisateur");
                sb.Append(UserIdentity());
                sb.Append(Environment.NewLine);
                sb.Append(Environment.NewLine);

                // Info Application
                sb.Append("Information concernant l'application");
                sb.Append(Environment.NewLine);
                sb.Append(Environment.NewLine);

                sb.Append("Nom");
                try
                {
                    sb.Append(AppDomain.CurrentDomain.FriendlyName);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Chemin");
                try
                {
                    // ParentAssembly is cached after its first call, so the path, version and
                    // build date here all describe the same assembly.
                    sb.Append(ParentAssembly().CodeBase);
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Version");
                try
                {
                    sb.Append(ParentAssembly().GetName().Version.ToString());
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);

                sb.Append("Date de compilation :");
                try
                {
                    // Derived from the assembly's version numbers, with the file's last write time
                    // as fallback; see AssemblyBuildDate.
                    sb.Append(AssemblyBuildDate(ParentAssembly()));
                }
                catch (Exception ex) { sb.Append(ex.Message); }

                sb.Append(Environment.NewLine);
                sb.Append(Environment.NewLine);

                // Ajout de la StackTrace
                if (blnIncludeStackTrace)
                {
                    // The stack captured here is the current one, taken inside the handler, so its
                    // top frames are this class's own methods.
                    sb.Append(AppendStackTrace());
                }

                return sb.ToString();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Returns the first installed encoder whose MIME type equals the argument exactly, or null
        /// when none matches. The comparison is case-sensitive, so image/jpeg and IMAGE/JPEG
        /// differ.
        /// </summary>
        static ImageCodecInfo GetEncoderInfo(string strMimeType)
        {
            try
            {
                int j = 0;
                ImageCodecInfo[] encoders = null;

                encoders = ImageCodecInfo.GetImageEncoders();

                for (j = 0; j < encoders.Length; j++)
                {
                    if (encoders[j].MimeType == strMimeType)
                        return encoders[j];
                }

                return null;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Maps the Windows major and minor version to a readable name; for example, 6.1 gives
        /// Windows 7 or Windows Server 2008 R2. Any pair not listed falls back to the framework's
        /// own version string. It also writes the service pack to the trace listeners.
        /// </summary>
        static string GetCurrrentOs()
        {
            try
            {
                OperatingSystem osInfo = Environment.OSVersion;

                Trace.WriteLine("OS Service Pack: " + osInfo.ServicePack.ToString());

                if ((osInfo.Version.Major == 5) & (osInfo.Version.Minor == 0))
                {
                    return "Windows 2000";
                }
                else if ((osInfo.Version.Major == 5) & (osInfo.Version.Minor == 1))
                {
                    return "Windows XP";
                }
                else if ((osInfo.Version.Major == 5) & (osInfo.Version.Minor == 2))
                {
                    return "Windows Server 2003";
                }
                else if ((osInfo.Version.Major == 6) & (osInfo.Version.Minor == 0))
                {
                    return "Windows Vista or Windows Server 2008";
                }
                else if ((osInfo.Version.Major == 6) & (osInfo.Version.Minor == 1))
                {
                    return "Windows 7 or Windows Server 2008 R2";
                }
                else
                {
                    return Environment.OSVersion.ToString();
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

        }

        /// <summary>
        /// Always returns null; the try and catch wrap no call that can fail.
        /// </summary>
        static string GetCurrentIP()
        {
            try
            {
                string ipAddress = null;

                return ipAddress;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// value is a local set to null and never filled from configuration, so the first branch
        /// always runs. It returns strDefault, or, when strDefault is null, the not-present message
        /// with the prefixed key, such as &lt;prefix/X&gt;.
        /// </summary>
        static string GetConfigString(string strKey, string strDefault)
        {
            try
            {
                string value = null;

                if (value == null)
                {
                    if (strDefault == null)
                    {
                        return String.Format(_strKeyNotPresent, _ClassName + "/" + strKey);
                    }
                    else
                    {
                        return strDefault;
                    }
                }
                else
                {
                    return value;
                }
            }
            catch (Exception ex)
            {
                if (strDefault == null)
                {
                    return String.Format(_strKeyError, ex.Message, _ClassName + "/" + strKey);
                }
                else
                {
                    return strDefault;
                }
            }
        }
        /// <summary>
        /// Str is a local set to null, so the result is always blnDefault. The switch below would
        /// accept 1 or true in any letter case and treat anything else as false.
        /// </summary>
        static bool GetConfigBoolean(string strKey, bool blnDefault)
        {
            string Str = null;

            if (Str == null)
            {
                return blnDefault;
            }
            else
            {
                switch (Str.ToLower())
                {
                    case "1":
                    case "true":
                        return true;
                }
            }

            return false;
        }

        /// <summary>
        /// Terminates the current process through Process.Kill, which is why ShowException calls it
        /// only after the dialog.
        /// </summary>
        static void KillApp()
        {
            try
            { 
                Process.GetCurrentProcess().Kill();
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Prefers the entry assembly. When there is none, for example under an unmanaged host,
        /// GetCallingAssembly returns the assembly of the method calling ParentAssembly, which is
        /// this class's own assembly. The first result is stored in _objParentAssembly and reused.
        /// </summary>
        static System.Reflection.Assembly ParentAssembly()
        {
            try
            {
                if (_objParentAssembly == null)
                {
                    if (Assembly.GetEntryAssembly() == null)
                    {
                        _objParentAssembly = Assembly.GetCallingAssembly();
                    }
                    else
                    {
                        _objParentAssembly = Assembly.GetEntryAssembly();
                    }
                }

                return _objParentAssembly;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        static string UserIdentity()
        {
            try
            {
                string _UserName = null;

                _UserName = WindowsIdentity.GetCurrent().Name;
                if (string.IsNullOrEmpty(_UserName))
                {
                    _UserName = Environment.UserDomainName + "\\" + Environment.UserName;
                }

                return _UserName;
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Builds the short dialog message. Each expected kind gets a prefix naming its area, while
        /// unexpected and unknown kinds get none; then come the exception message and the message
        /// of the direct inner exception only, not of deeper ones. For example, a param exception
        /// with message Bad value and no inner exception gets the Param prefix followed by Bad
        /// value.
        /// </summary>
        static void ExceptionToSendToUI()
        {

            try
            {
                // Affichage en mode console
                if (_blnConsoleApp == false)
                {
                    string strMessage = _Exception.Message;

                    switch (_ExceptionEnum)
                    {
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedAbbyException:
                            strMessage = "Error ProSCAN -- Abby :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedLicenceException:
                            strMessage = "Error ProSCAN -- Licence :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanProfileException:
                            strMessage = "Error ProSCAN  -- ScanProfil :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedDalmerenException:
                            strMessage = "Error ProSCAN -- Ocr :" + strMessage;
                            break;                       
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedParamException:
                            strMessage = "Error ProSCAN -- Param :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedScanException:
                            strMessage = "Error ProSCAN -- Scan :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedThreadException:
                            strMessage = "Error ProSCAN -- Thread :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanOcrEngineException:
                            strMessage = "Error ProSCANOcrEngine -- Thread :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.ExpectedProscanVerifException:
                            strMessage = "Error ProSCANVerif -- Thread :" + strMessage;
                            break;
                        case Talsatro.Software.ProSCAN.Exceptions.ExceptionEnum.UnexpectedProSCANException:
                            break;
                    }

                    if (_Exception.InnerException != null)
                    {
                        strMessage = strMessage + " " + _Exception.InnerException.Message;
                    }
                    // Affichage du message.
                    // Appelle de la methode tierce de AfficheErreur dans le AfficheErreur

                    ClsExceptionManager.ShowDialog(_ExceptionEnum, strMessage, CreateInfoForDetailledError(false));
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }


        /// <summary>
        /// Saves the bitmap as JPEG with the given quality on the encoder's 0 to 100 scale; the
        /// screenshot path passes 80.
        /// </summary>
        static void BitmapToJPEG(Bitmap objBitmap, string strFilename, Int64 lngCompression)
        {
            try
            {
                EncoderParameters eps = new EncoderParameters(1);
                ImageCodecInfo ici = GetEncoderInfo("image/jpeg");

                eps.Param[0] = new EncoderParameter(System.Drawing.Imaging.Encoder.Quality, lngCompression);
                objBitmap.Save(strFilename, ici, eps);

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }



        /// <summary>
        /// Captures the current call stack, with file and line data where symbols exist, and
        /// formats it through the StackTrace overload.
        /// </summary>
        static string AppendStackTrace()
        {
            try
            {
                StackTrace objStackTrace = new StackTrace(true);

                return AppendStackTrace(objStackTrace);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Formats the stack recorded in the exception itself. An exception that was never thrown
        /// has no frames, so only the header lines are produced.
        /// </summary>
        static string AppendStackTrace(Exception objException)
        {
            try
            {
                StackTrace objStackTrace = new StackTrace(objException, true);

                return AppendStackTrace(objStackTrace);
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Writes a header and then one entry per frame, top frame first. Any error, such as a
        /// frame whose method has no declaring type, stops the loop, and the text built so far is
        /// returned instead of an exception.
        /// </summary>
        static string AppendStackTrace(StackTrace objStackTrace)
        {
            StringBuilder sb = new StringBuilder();

            try
            {
                int i = 0;

                sb.Append(Environment.NewLine);
                sb.Append("---- Stack Trace ----");
                sb.Append(Environment.NewLine);

                // The loop runs FrameCount times, so an empty trace leaves just the header and the
                // newlines.
                for (i = 0; i <= objStackTrace.FrameCount - 1; i++)
                {
                    StackFrame objStackFrame = objStackTrace.GetFrame(i);
                    MethodBase objMethodBase = objStackFrame.GetMethod();


                    sb.Append(StackFrameToString(objStackFrame));
                }

                sb.Append(Environment.NewLine);

                return sb.ToString();
            }
            catch (Exception ex)
            {
                return sb.ToString();
            }


        }

        /// <summary>
        /// Formats one frame as namespace.type.method(param As Type, ...) on one line and its
        /// location on the next. The location is file, line, column and IL offset when symbols give
        /// a file name, or the assembly file and native offset otherwise.
        /// </summary>
        static string StackFrameToString(StackFrame sf)
        {
            StringBuilder sb = new StringBuilder();
            int intParam = 0;
            // GetMethod is called before the try, so a failure here is not handled by this
            // method's catch.
            MemberInfo objMember = sf.GetMethod();

            try
            {

                sb.Append(" ");
                sb.Append(objMember.DeclaringType.Namespace);
                sb.Append(".");
                sb.Append(objMember.DeclaringType.Name);
                sb.Append(".");
                sb.Append(objMember.Name);

                // Parametres
                ParameterInfo[] Parameters = sf.GetMethod().GetParameters();
                sb.Append("(");


                intParam = 0;
                foreach (ParameterInfo Param in Parameters)
                {
                    intParam += 1;

                    // intParam counts parameters so the separator is written only before the
                    // second and later ones, for example (a As Int32, b As String).
                    if (intParam > 1)
                    {
                        sb.Append(", ");
                    }

                    sb.Append(Param.Name);
                    sb.Append(" As ");
                    sb.Append(Param.ParameterType.Name);
                }

                sb.Append(")");
                sb.Append(Environment.NewLine);
                sb.Append(" ");

                // Line bumber
                if (sf.GetFileName() == null || sf.GetFileName().Length == 0)
                {
                    // Without a source file, the frame is identified by ParentAssembly's file name
                    // and the native offset; the format pads to five digits, so offset 42 prints
                    // as 00042.
                    sb.Append(Path.GetFileName(ParentAssembly().CodeBase));
                    sb.Append(": N ");
                    sb.Append(String.Format("{0:#00000}", sf.GetNativeOffset()));
                }
                else
                {
                    sb.Append(Path.GetFileName(sf.GetFileName()));
                    sb.Append(": line ");
                    sb.Append(String.Format("{0:#0000}", sf.GetFileLineNumber()));
                    sb.Append(", col ");
                    sb.Append(String.Format("{0:#00}", sf.GetFileColumnNumber()));
                    // The IL offset is added only when the runtime knows it; OFFSET_UNKNOWN marks
                    // frames without one.
                    if (sf.GetILOffset() != StackFrame.OFFSET_UNKNOWN)
                    {
                        sb.Append(", IL ");
                        sb.Append(String.Format("{0:#0000}", sf.GetILOffset()));
                    }
                }

                sb.Append(Environment.NewLine);

                return sb.ToString();

            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Adds Build as days and Revision times two as seconds to the base date parsed below. For
        /// example, Build 3000 with Revision 21600 gives 3000 days plus 43200 seconds, noon on that
        /// day.
        /// </summary>
        static DateTime AssemblyBuildDate(Assembly objAssembly)
        {
            Version objVersion = objAssembly.GetName().Version;
            DateTime dteBuildDate = new DateTime();

            try
            {

                dteBuildDate = Convert.ToDateTime("01/01/2000").AddDays(objVersion.Build).AddSeconds(objVersion.Revision * 2);
                // One hour is added when the current moment, not the build moment, falls in
                // daylight saving time.
                if (TimeZone.IsDaylightSavingTime(DateTime.Now, TimeZone.CurrentTimeZone.GetDaylightChanges(DateTime.Now.Year)))
                {
                    dteBuildDate = dteBuildDate.AddHours(1);
                }

                // The computed date is replaced by the file's write time when it lies in the
                // future, when Build is below 730 (two years after the base), or when Revision is
                // 0. The single | evaluates all three tests.
                if (dteBuildDate > DateTime.Now | objVersion.Build < 730 | objVersion.Revision == 0)
                {
                    dteBuildDate = AssemblyFileTime(objAssembly);
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }

            return dteBuildDate;
        }

        static string GetApplicationPath()
        {
            try
            {

                // If web-application then get an arbitary path for Temp which should not exist
                // /LM/W3SVC/247234083/Root/WebSite1,http://localhost/WebSite1
                if (ParentAssembly().CodeBase.StartsWith("http://"))
                {
                    return "c:\\" + Regex.Replace(ParentAssembly().CodeBase, "[\\/\\\\\\:\\*\\?\\\"\\<\\>\\|]", "_") + ".";

                }

                return System.AppDomain.CurrentDomain.BaseDirectory + System.AppDomain.CurrentDomain.FriendlyName + ".";
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }

        /// <summary>
        /// Reads the last write time of the assembly file; if that read throws, DateTime.MaxValue
        /// is returned instead.
        /// </summary>
        static DateTime AssemblyFileTime(Assembly objAssembly)
        {
            try
            {
                return File.GetLastWriteTime(objAssembly.Location);
            }
            catch (Exception ex)
            {
                return DateTime.MaxValue;
            }
        }

        /// <summary>
        /// Copies the primary screen into a bitmap and saves it under strFilename. The bitmap is
        /// sized from the screen's Right and Bottom to match the copy, which starts at 0,0. Every
        /// error is swallowed, and _ScreenshotFullPath is set only when all steps before it
        /// succeeded.
        /// </summary>
        static void TakeScreenshotPrivate(string strFilename)
        {


            IntPtr srcDC = default(IntPtr);
            int destDC = 0;
            string strExt = null;

            try
            {

                Rectangle objBounds = Screen.PrimaryScreen.Bounds;

                Bitmap objBitmap = new Bitmap(objBounds.Right, objBounds.Bottom);
                Graphics objGraphics = Graphics.FromImage(objBitmap);

                // destDC holds the screen's context and is the copy's source, while srcDC holds
                // the bitmap's context and is its destination.
                destDC = GetDC(0);
                srcDC = objGraphics.GetHdc();

                BitBlt(srcDC.ToInt32(), 0, 0, objBounds.Right, objBounds.Bottom, destDC, 0, 0, 0x00CC0020);
                // The bitmap's context must be released before the bitmap is saved, and the screen
                // context is handed back with ReleaseDC.
                objGraphics.ReleaseHdc(srcDC);
                ReleaseDC(0, destDC);

                // For the default format this gives jpeg. The base name has no extension, so .jpeg
                // is appended and the file lands in TMP with that extension. Any other format also
                // gets .jpeg, but the switch below writes nothing for it.
                strExt = _ScreenshotImageFormat.ToString().ToLower();

                if (Path.GetExtension(strFilename) != "." + strExt)
                {
                    strFilename += ".jpeg";
                }

                switch (strExt)
                {
                    case "jpeg":
                        BitmapToJPEG(objBitmap, strFilename, 80);
                        break;
                    default:
                        break;
                }

                _ScreenshotFullPath = strFilename;


            }

            catch (Exception ex)
            {

            }
        }

        /// <summary>
        /// The flag is set to true whenever TakeScreenshotPrivate returns, and it returns even
        /// after an internal failure because it catches its own errors.
        /// </summary>
        static void ExceptionToScreenshot()
        {
            try
            {
                TakeScreenshotPrivate(_TempApplicationPath + _ScreenshotName);
                _blnLogToScreenshotOK = true;

            }
            catch (Exception ex)
            {
                _blnLogToScreenshotOK = false;
            }
        }

        /// <summary>
        /// Writes the report as an error entry whose source is the app-domain name. This can fail,
        /// for example when that source is not registered and the process may not create it; a
        /// failure only sets the outcome flag to false.
        /// </summary>
        static void ExceptionToEventLog()
        {
            try
            {
                EventLog.WriteEntry(System.AppDomain.CurrentDomain.FriendlyName, Environment.NewLine + _ExceptionMessage, System.Diagnostics.EventLogEntryType.Error);
                _blnLogToEventLogOK = true;
            }
            catch (Exception ex)
            {
                _blnLogToEventLogOK = false;
            }
        }

        /// <summary>
        /// Appends the report and a newline to the log file in TMP, creating it if missing, so
        /// reports from several calls pile up until the file is deleted. Write errors set the
        /// outcome flag to false instead of propagating.
        /// </summary>
        static void ExceptionToFile()
        {
            try
            {
                _LogFullPath = _TempApplicationPath + _LogName;

                try
                {
                    StreamWriter objTextStream = new StreamWriter(_LogFullPath, true);
                    objTextStream.Write(_ExceptionMessage);
                    objTextStream.WriteLine();
                    objTextStream.Close();
                    _blnLogToFileOK = true;
                }
                catch (Exception ex)
                {
                    _blnLogToFileOK = false;
                }
            }
            catch (Exception ex)
            {
                throw ex;
            }
        }
      
    }

}
