/*
 * Holds process-wide settings for the database connection, dossier, tracing and language as static
 * fields. PrepareParameters turns them into OLE DB connection strings, tests them and reads the
 * dossier's build and language. Callers set the connection type, directory or DSN, dossier number
 * and credentials first, because the connection-string fields are only filled once
 * PrepareParameters has run. RetrieveServerNameFromDSN supplies the server for the SQL types from
 * the ODBC registry entries. The remaining helpers format values as SQL text, replace null or
 * DBNull with defaults, pad numbers with zeros and name the calling code from the stack for
 * tracing.
 */
using System;
using System.Windows.Forms;
using System.Data.OleDb;

using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo
{
    internal static class General_Class
	{
        internal static string _ServerName = "";
        internal static string _DSN = "";
        internal static string _ConnectionStringDossier = "";
        internal static string _ConnectionStringCommon = "";
        internal static string _ConnectionStringNoDB = "";
        internal static string _ConnectUserID = "";
        internal static string _ConnectPassword = "";
        internal static string _JallavioRegistryLocation = "";
		/// <summary>
		/// Unknown makes PrepareParameters stop with an ExpectedParamException before any
		/// connection is tried.
		/// </summary>
		internal static enumDatabaseConnectionType _DBConnectionType = enumDatabaseConnectionType.Unknown;
        /// <summary>
        /// Padded to three digits for the Access file name and to four for the SQL catalog: 7 gives
        /// 007soc.mdb or PW0007SOC.
        /// </summary>
        internal static int _DossierID = 0;
        internal static int _AccountingYear = -1; // Not set


        internal static string _JallavioDossierName = "";
        internal static string _JallavioDirectory = "";
		internal static string _TraceFile;
        /// <summary>
        /// Path handed to the trace listener, captured from the working directory when the static
        /// fields are initialised; _TraceFile only decides whether a listener is added.
        /// </summary>
        internal static string m_sTraceFile = Environment.CurrentDirectory;
        internal static int _BuildJallavio = 0;
        internal static string _CurrentUser = "";
        /// <summary>
        /// Single Tracing instance behind every trace call in this class; the Trace property can
        /// replace it.
        /// </summary>
        private static Tracing _Trace = new Tracing();
        /// <summary>
        /// Stays 1 until PrepareParameters succeeds and copies the machine's processor count here;
        /// the setter can also overwrite it.
        /// </summary>
        private static int _ProcessorCount = 1;

        internal static enumTraceType _MinimumTraceLevel = enumTraceType.Informational;
        /// <summary>
        /// Keeps the enum's default until PrepareParameters reads LangID from the dossier database.
        /// </summary>
        internal static enumLanguage _Language;

        internal static Tracing Trace
        {
            get { return _Trace; }
            set { _Trace = value; }
        }

        /// <summary>
        /// Gets or sets the number of processor available on the machine.
        /// </summary>
        /// <returns>number of processor available on the machine</returns>
        public static int ProcessorCount
        {
            get { return _ProcessorCount; }
            set { _ProcessorCount = value; }
        }

        #region "Function"

        /// <summary>
        /// Builds the connection strings for the chosen database type and opens each one, then
        /// reads the build and language from the dossier database. Needs _DBConnectionType,
        /// _JallavioDirectory, _DossierID and the credentials, plus _DSN for the SQL types. Any
        /// exception other than the expected and unexpected ones is traced and wrapped.
        /// </summary>
        internal static void PrepareParameters()
        {
            try
            {
                if (_TraceFile != "" && _TraceFile != null)
                {
                    _Trace.AddLogFileListener(m_sTraceFile);
                }
                

                // One connection object is reused for every test. ConnectionString can only be
                // changed while the connection is closed, which is why each Open is paired with a
                // Close before the next string is set.
                OleDbConnection DBConnection = new OleDbConnection();

                // A type outside these cases goes straight to the common and dossier tests with
                // whatever strings those fields already hold.
                switch (_DBConnectionType)
                {
                    case enumDatabaseConnectionType.Unknown:
                        throw new ExpectedParamException("NO DATABASE");
                        
                    case enumDatabaseConnectionType.Access:
                        // Access needs no server test. Both files sit in _JallavioDirectory, which
                        // is joined without a separator and so must end with one, and they share
                        // one workgroup file for the user and password.
                        _ConnectionStringCommon = (@"Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + _JallavioDirectory + "common.mdb; Jet OLEDB:System Database=" + _JallavioDirectory + "Weldetec.mdw;" + "User Id=" + _ConnectUserID + ";" + "Password=" + _ConnectPassword);
                        _ConnectionStringDossier = (@"Provider=Microsoft.Jet.OLEDB.4.0; Data Source=" + _JallavioDirectory + General_Class.ZeroUp(_DossierID, 3) + "soc.mdb; Jet OLEDB:System Database=" + _JallavioDirectory + "Weldetec.mdw;" + "User Id=" + _ConnectUserID + ";" + "Password =" + _ConnectPassword);
                        break;
                    case enumDatabaseConnectionType.SQL:

                        // An empty result means no registry entry named the DSN. The
                        // ExpectedParamException then passes through the catch clauses below
                        // unwrapped.
                        _ServerName = RetrieveServerNameFromDSN(_DSN);

                        if (_ServerName == "")
                        {
                            throw new ExpectedParamException("Unable to retrieve server from DSN");
                        }

                        // Three strings: the common catalog, the dossier catalog, and one with no
                        // catalog. The no-catalog string is opened first, so a bad server or login
                        // fails before any catalog is tried.
                        _ConnectionStringCommon = ("Provider=SQLOLEDB;" + "Data Source=" + _ServerName + ";" + "Initial Catalog=PWCOMMON;" + "User Id=" + _ConnectUserID + ";" + "Password=" + _ConnectPassword + ";");
                        _ConnectionStringDossier = ("Provider=SQLOLEDB;" + "Data Source=" + _ServerName + ";" + "Initial Catalog=PW" + General_Class.ZeroUp(_DossierID, 4) + "SOC;" + "User Id=" + _ConnectUserID + ";" + "Password=" + _ConnectPassword + ";");
                        _ConnectionStringNoDB = ("Provider=SQLOLEDB;" + "Data Source=" + _ServerName + ";" + "User Id=" + _ConnectUserID + ";" + "Password=" + _ConnectPassword + ";");

                        DBConnection.ConnectionString = _ConnectionStringNoDB;
                        DBConnection.Open();
                        DBConnection.Close();
                        break;
                    case enumDatabaseConnectionType.SQLNTAuthentication:

                        _ServerName = RetrieveServerNameFromDSN(_DSN);

                        if (_ServerName == "")
                        {
                            throw new ExpectedParamException("Unable to retrieve server from DSN");
                        }

                        // Same three strings with Windows integrated security, so the stored user
                        // ID and password are not used.
                        _ConnectionStringCommon = ("Provider=SQLOLEDB;" + "Data Source=" + _ServerName + ";" + "Initial Catalog=PWCOMMON;" + "Trusted_Connection=yes;");
                        _ConnectionStringDossier = ("Provider=SQLOLEDB;" + "Data Source=" + _ServerName + ";" + "Initial Catalog=PW" + General_Class.ZeroUp(_DossierID, 4) + "SOC;" + "Trusted_Connection=yes;");
                        _ConnectionStringNoDB = ("Provider=SQLOLEDB;" + "Data Source=" + _ServerName + ";" + "Trusted_Connection=yes;");

                        DBConnection.ConnectionString = _ConnectionStringNoDB;
                        DBConnection.Open();
                        DBConnection.Close();
                        break;
                }

                // A failure opening either database reaches the general catch below and is wrapped
                // into UnexpectedException.
                DBConnection.ConnectionString = _ConnectionStringCommon;
                DBConnection.Open();
                DBConnection.Close();

                DBConnection.ConnectionString = _ConnectionStringDossier;
                DBConnection.Open();

                // With no row, _BuildJallavio keeps its previous value. The direct int cast needs
                // Build to come back as a 32-bit integer. A null Build becomes 0 through Nz.
                OleDbDataReader objDBReader = new OleDbCommand("Select [Build] From [D_Version]", DBConnection).ExecuteReader();
                if (objDBReader.HasRows)
                {
                    objDBReader.Read();
                    _BuildJallavio = (int)Nz(objDBReader["Build"], 0);
                    objDBReader.Close();
                }

                DBConnection.Close();

                //Language
                DBConnection.Open();

                // With no row, _Language keeps its earlier value. A null LangID becomes 0 through
                // Nz, and Convert.ToInt32 accepts any numeric column type before the cast to
                // enumLanguage.
                OleDbDataReader DBLanguage = new OleDbCommand("Select [LangID] From [D_DParam]", DBConnection).ExecuteReader();
                if (DBLanguage.HasRows)
                {
                    DBLanguage.Read();
                    _Language = (enumLanguage)Convert.ToInt32(Nz(DBLanguage["LangID"], 0));
                    DBLanguage.Close();
                }

                DBConnection.Close();

                // Reached only when every connection and both queries succeeded.
                _ProcessorCount = Environment.ProcessorCount;
            }
            catch (ExpectedValidationException)
            {
                // ExpectedParamException derives from ExpectedValidationException, so both
                // expected kinds and UnexpectedException are rethrown as they are, keeping their
                // type for callers.
                throw;
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Anything else is traced at Error level and wrapped, with the original kept as
                // the inner exception.
                Trace.SendTraceMessage(enumTraceType.Error, "Error During PrepareParameters", ex.Message);
                throw new UnexpectedException("Error During PrepareParameters : " + ex.Message, ex);
            }
        }

        /// <summary>
        /// Looks the DSN up under HKLM ODBC.ini, then the 32-bit Wow6432Node view, then HKCU,
        /// stopping at the first location where the key exists. A key with a missing or empty
        /// server value yields the DSN name itself, so an empty result means no key was found.
        /// Errors at one location are traced as warnings and the next location is tried. An exact
        /// "(local)" becomes the machine name, and the result is uppercased: DSN Acct whose server
        /// is (local), on machine pc1, gives PC1.
        /// </summary>
        internal static string RetrieveServerNameFromDSN(string strDSN)
        {
            string strServerName = "";

            // First try HKEY_LOCAL_MACHINE
            Microsoft.Win32.RegistryKey objRegKeyLocalMachine = Microsoft.Win32.Registry.LocalMachine;
            try
            {
                objRegKeyLocalMachine = objRegKeyLocalMachine.OpenSubKey(@"SOFTWARE\ODBC\ODBC.ini\" + strDSN);
                if (objRegKeyLocalMachine != null)
                {
                    // A non-string server value makes the cast throw; this is traced and leaves
                    // the name empty, so the next location is tried.
                    strServerName = (((string)objRegKeyLocalMachine.GetValue("server")));
                    if ((strServerName == "") | (strServerName == null))
                    {
                        strServerName = strDSN;
                    }
                }
            }
            catch (Exception ex)
            {
                Trace.SendTraceMessage(enumTraceType.Warning, "Unable to Retrieve ServerName From DSN", ex.Message);
            }

            // Next try HKEY_LOCAL_MACHINE Wow6432Node
            try
            {
                if ((strServerName == "") | (strServerName == null))
                {
                    objRegKeyLocalMachine = Microsoft.Win32.Registry.LocalMachine;
                    objRegKeyLocalMachine = objRegKeyLocalMachine.OpenSubKey(@"SOFTWARE\Wow6432Node\ODBC\ODBC.ini\" + strDSN);
                    if (objRegKeyLocalMachine != null)
                    {
                        strServerName = (((string)objRegKeyLocalMachine.GetValue("server")));
                        if ((strServerName == "") | (strServerName == null))
                        {
                            strServerName = strDSN;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Trace.SendTraceMessage(enumTraceType.Warning, "Unable to Retrieve ServerName From DSN", ex.Message);
            }

            // Next try HKEY_CURRENT_USER
            try
            {
                if ((strServerName == "") | (strServerName == null))
                {
                    Microsoft.Win32.RegistryKey objRegKeyCurrenttUser = Microsoft.Win32.Registry.CurrentUser;
                    objRegKeyCurrenttUser = objRegKeyCurrenttUser.OpenSubKey(@"SOFTWARE\ODBC\ODBC.ini\" + strDSN);
                    if (objRegKeyCurrenttUser != null)
                    {
                        strServerName = (((string)objRegKeyCurrenttUser.GetValue("server")));
                        if ((strServerName == "") | (strServerName == null))
                        {
                            strServerName = strDSN;
                        }
                    }
                }
            }
            catch (Exception ex)
            {
                Trace.SendTraceMessage(enumTraceType.Warning, "Unable to Retrieve ServerName From DSN", ex.Message);
            }


            if (strServerName == "(local)")
            {
                strServerName = Environment.MachineName;
            }

            return (strServerName).ToUpper();

        }

        // Returns the Current running Class
        internal static string GetCurrentClassName()
        {
            try
            {
                // Frame 2 is the caller of whoever called this method. When that frame is
                // Tracing.SendTraceMessage, one more frame is skipped, so a trace names the code
                // that sent it. Returns only the class name with a trailing dot; any failure
                // returns an explanatory text instead of throwing.
                System.Diagnostics.StackFrame objTrace = new System.Diagnostics.StackFrame(2, true);

                if (objTrace.GetMethod().ReflectedType.Name + "." + objTrace.GetMethod().Name == "Tracing.SendTraceMessage")
                {
                    objTrace = new System.Diagnostics.StackFrame(3, true);
                }

                return objTrace.GetMethod().ReflectedType.Name + ".";
            }
            catch (Exception ex)
            {
                return "UNABLE TO RETRIEVE FUNCTIONNAME : " + ex.Message;
            }
        }

        // Returns the Current running FunctionName
        internal static string GetCurrentFunctionName()
        {
            try
            {
                // Same frame choice as GetCurrentClassName, but returns class and method joined by
                // a dot, such as General_Class.PrepareParameters when called from a method that
                // PrepareParameters called.
                System.Diagnostics.StackFrame objTrace = new System.Diagnostics.StackFrame(2, true);

                if (objTrace.GetMethod().ReflectedType.Name + "." + objTrace.GetMethod().Name == "Tracing.SendTraceMessage")
                {
                    objTrace = new System.Diagnostics.StackFrame(3, true);
                }

                return objTrace.GetMethod().ReflectedType.Name + "." + objTrace.GetMethod().Name;
            }
            catch (Exception ex)
            {
                return "UNABLE TO RETRIEVE FUNCTIONNAME : " + ex.Message;
            }
        }

        // Converts ASP bool output to SQL bool (1 or 0)
        /// <summary>
        /// Converts ASP bool output to SQL bool (1 or 0).
        /// </summary>
        internal static string SQLBool(object value)
        {
            try
            {
                // Matches on the runtime type's full name. A string gives 1 only when it is
                // exactly "1", the listed numeric types only when equal to 1, and a bool when
                // true. Null, "true", 1.5 and unlisted types such as decimal or byte all give 0.
                if (value != null)
                {
                    switch (value.GetType().ToString())
                    {
                        case "System.String":
                            if (((string)value) == "1") { return "1"; } else { return "0"; }
                        case "System.Int32":
                            if (((int)value) == 1) { return "1"; } else { return "0"; }
                        case "System.Double":
                            if (((double)value) == 1) { return "1"; } else { return "0"; }
                        case "System.Single":
                            if (((Single)value) == 1) { return "1"; } else { return "0"; }
                        case "System.Int64":
                            if (((Int64)value) == 1) { return "1"; } else { return "0"; }
                        case "System.Int16":
                            if (((Int16)value) == 1) { return "1"; } else { return "0"; }
                        case "System.Boolean":
                            if (((bool)value) == true) { return "1"; } else { return "0"; }
                        default:
                            return "0";
                    }
                }
                else
                {
                    return "0";
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        // Converts ASP String to SQL String
        /// <summary>
        /// Converts ASP String to SQL string
        /// </summary>
        internal static string ConHak(string value)
        {
            try
            {
                // Doubles each single quote so the text can sit inside a quoted SQL literal,
                // without adding the outer quotes: O'Neil becomes O''Neil. A null value throws and
                // comes out wrapped in UnexpectedException.
                return value.Replace("'", "''");
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        // Converts ASP date to SQL date
        /// <summary>
        /// Converts ASP date to SQL date
        /// </summary>
        internal static string SQLDate(DateTime value)
        {
            try
            {
                // Builds a T-SQL convert call with style 101, month then day then year, unpadded
                // and without the time. Day 5 of month 3 gives '3/5/' followed by the year.
                string strDay = value.Day.ToString();
                string strMonth = value.Month.ToString();
                string strYear = value.Year.ToString();
                return (String.Format("convert(datetime,'{0}/{1}/{2}',101)", strMonth, strDay, strYear));
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Returns an adequate SQL string representing this value, to used in query.
        /// </summary>
        internal static string SQL(object value)
        {
            // Null gives the text Null, as do unlisted types such as decimal and any conversion
            // error, which is traced. Strings are only quote-escaped, so the caller adds the
            // surrounding quotes. A double is formatted in the current culture with its comma
            // swapped for a point, so 3,5 becomes 3.5; a float uses the invariant culture.
            if (value == null) { return "Null"; }

            try
            {
                switch (value.GetType().ToString())
                {
                    case "System.String":
                        return ConHak((string)value);
                    case "System.Boolean":
                        return SQLBool(value);
                    case "System.Int32":
                        return value.ToString();
                    case "System.Double":
                        string valueTemp = value.ToString();
                        value = (valueTemp.Replace(',', '.'));
                        return value.ToString();
                    case "System.Single":
                        return ((Single)value).ToString(System.Globalization.CultureInfo.InvariantCulture);
                    case "System.Int64":
                        return value.ToString();
                    case "System.Int16":
                        return value.ToString();
                    case "System.DateTime":
                        return SQLDate((DateTime)value);
                    default:
                        return "Null";
                }
            }
            catch (Exception ex)
            {
                Trace.SendTraceMessage(enumTraceType.Error, "Error in value convertion for SQL query", ex.Message);
                return "Null";
            }

        }

        /// <summary>
        /// Converts NULL to 0 if type is number or to empty string if type is string.
        /// </summary>
        internal static object Nz(object value1)
        {
            try
            {
                // Passes a default of the value's own type to the two-argument Nz, which returns
                // any non-null, non-DBNull value unchanged, so DBNull gives "". A null argument
                // throws on GetType and is wrapped once, and an unlisted type returns the text
                // Null.
                switch (value1.GetType().ToString())
                {
                    case "System.String":
                        return Nz(value1, "");
                    case "System.DBNull":
                        return Nz(value1, "");
                    case "System.Boolean":
                        return Nz(value1, false);
                    case "System.Int32":
                        return Nz(value1, 0);
                    case "System.Double":
                        return Nz(value1, 0.0);
                    case "System.Single":
                        return Nz(value1, 0.0f);
                    case "System.Int64":
                        return Nz(value1, 0L);
                    case "System.Int16":
                        return Nz(value1, (short)0);
                    case "System.DateTime":
                        return Nz(value1, "");
                    default:
                        return "Null";
                }
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Converts null to appropriate value, according to type of value2.
        /// </summary>
        internal static object Nz(object value1, object value2)
        {
            try
            {
                // Returns value1 unless it is null or DBNull, or is an empty string while value2
                // is not null; in those cases value2 is returned. Beyond the empty-string check,
                // the switch matters only when value2 is null: a DBNull value1 then gives "". For
                // example, Nz("", "x") gives x, Nz("a", "x") gives a and Nz(DBNull, 0) gives 0.
                // Nz(null, null) throws on GetType and comes out as UnexpectedException.
                object Value = null;

                if (value1 == null)
                {
                    Value = value2;
                }
                else
                {
                    Value = value1;
                }

                switch (Value.GetType().ToString())
                {
                    case "System.String":
                        Value = "";
                        break;
                    case "System.DBNull":
                        Value = "";
                        break;
                    case "System.Boolean":
                        Value = false;
                        break;
                    case "System.Int32":
                        Value = 0;
                        break;
                    case "System.Double":
                        Value = 0;
                        break;
                    case "System.Single":
                        Value = 0;
                        break;
                    case "System.Int64":
                        Value = 0;
                        break;
                    case "System.Int16":
                        Value = 0;
                        break;
                    case "System.DateTime":
                        Value = System.DBNull.Value;
                        break;
                    default:
                        Value = "";
                        break;
                }

                if (value1 != null && value1 != (object)System.DBNull.Value)
                {
                    if (Value.GetType().ToString() == "System.String")
                    {
                        if (value1.Equals(Value) && value2 != null)
                        {
                            return value2;
                        }
                        else
                        {
                            return value1;
                        }
                    }
                    else
                    {
                        return ((value1));
                    }
                }
                else
                {
                    if (value2 != null)
                    {
                        return ((value2));
                    }
                    else
                    {
                        return Value;
                    }
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Augments the length of integer string up to "iNum" with the prefix "0" .
        /// </summary>
        /// <returns>the zero prefix integer</returns>
        internal static string ZeroUp(int iIn, int iNum)
        {
            try
            {
                // Formats the number in the current culture before padding. 7 with 3 gives 007,
                // while 1234 with 3 stays 1234, since nothing is ever cut.
                return (ZeroUp(iIn.ToString(), iNum));
            }
            catch (UnexpectedException)
            {
                throw;
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }
        /// <summary>
        /// Augments the length of string up to "iNum" with the prefix "0".
        /// </summary>
        /// <returns>this zeroup integer string</returns>
        internal static string ZeroUp(string strIn, int iNum)
        {
            try
            {
                // Adds iNum minus the length in leading zeros. A string already that long or
                // longer, or a zero or negative iNum, comes back unchanged; null throws and is
                // wrapped.
                if (strIn.Length < (iNum))
                {
                    return (new string(Convert.ToChar("0"), iNum - strIn.Length) + strIn);
                }
                else
                {
                    return strIn;
                }
            }
            catch (Exception ex)
            {
                throw new UnexpectedException(ex);
            }
        }

        #endregion

    }

}
