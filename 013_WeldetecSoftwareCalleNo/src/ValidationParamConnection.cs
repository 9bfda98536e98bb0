/*
 * Holds what is needed to reach one Jallavio dossier database: the connection type, the directory
 * or DSN, the credentials, dossier ID and accounting year, plus language, user and trace settings.
 * ValidateParameters checks the minimum set before ValidationEngine.SetParamConnections copies the
 * values into General_Class.
 */
using System;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo
{

    /// <summary>
    /// Validation Paramater Connection
    /// </summary>
    public class ValidationParamConnection
    {
        #region Private Fields

        /// <summary>
        /// Defaults to Unknown, the zero value, which ValidateParameters rejects, so every instance
        /// must have a type set.
        /// </summary>
        private enumDatabaseConnectionType _DBConnectionType;
        /// <summary>
        /// The string fields start as empty strings rather than null; the checks below treat either
        /// as missing.
        /// </summary>
        private string _JallavioDirectory = "";
        private string _JallavioDSN = "";
        private string _ConnectUserID = "";
        private string _ConnectPassword = "";
        private string _JallavioRegistryLocation = "";
        /// <summary>
        /// Defaults to 0, which ValidateParameters rejects.
        /// </summary>
        private int _JallavioDossierID;
        /// <summary>
        /// Defaults to 0, which passes validation; only -1 is refused.
        /// </summary>
        private int _AccountingYear;
        /// <summary>
        /// Defaults to French, the zero value of enumLanguage.
        /// </summary>
        private enumLanguage _Language;
        private string _CurrentJallavioUser = "";
        private string _TraceLogFile = "";
        /// <summary>
        /// Defaults to Informational, the zero value, not to Unknown, which is -1.
        /// </summary>
        private enumTraceType _MinimumTraceLevel;
        #endregion
        #region Public properties
        /// <summary>
		/// DatabaseConnectionType
		/// </summary>
		public enumDatabaseConnectionType DBConnectionType
		{
			get { return _DBConnectionType; }
			set { _DBConnectionType = value ;}
		}
		/// <summary>
		/// JallavioDirectory.
		/// </summary>
		public string JallavioDirectory
		{
			get { return _JallavioDirectory; }
			set { _JallavioDirectory = value ;}
		}
		/// <summary>
		/// JallavioDSN.
		/// </summary>
		public string JallavioDSN
		{
			get { return _JallavioDSN; }
			set { _JallavioDSN = value ;}
        }
		/// <summary>
		/// ConnectUserID.
		/// </summary>
		public string ConnectUserID
		{
			get { return _ConnectUserID; }
			set { _ConnectUserID = value ;}
		}
		/// <summary>
		/// ConnectPassword.
		/// </summary>
		public string ConnectPassword
		{
			get { return _ConnectPassword; }
			set { _ConnectPassword = value; }
		}
		/// <summary>
		/// JallavioRegistryLocation.
		/// </summary>
		public string JallavioRegistryLocation
		{
			get { return _JallavioRegistryLocation; }
			set { _JallavioRegistryLocation = value; }
		}
		/// <summary>
		/// JallavioDossierId.
		/// </summary>
		public int JallavioDossierID
		{
			get { return _JallavioDossierID; }
			set { _JallavioDossierID = value; }
		}
		/// <summary>
		/// AccountingYear.
		/// </summary>
		public int AccountingYear
		{
			get { return _AccountingYear; }
			set { _AccountingYear = value; }
		}
		/// <summary>
		/// the language.
		/// </summary>
		public enumLanguage Language
		{
			get { return _Language; }
			set { _Language = value; }
		}
		/// <summary>
		/// CurrentJallavioUser.
		/// </summary>
		public string CurrentJallavioUser
		{
			get { return _CurrentJallavioUser; }
			set { _CurrentJallavioUser = value; }
		}
		/// <summary>
		/// TraceLogFile.
		/// </summary>
		public string TraceLogFile
		{
			get { return _TraceLogFile; }
			set { _TraceLogFile = value; }
        }
        /// <summary>
		/// MinimumTraceLevel.
		/// </summary>
		public enumTraceType MinimumTraceLevel
		{
			get { return _MinimumTraceLevel; }
			set { _MinimumTraceLevel = value; }
		}
		#endregion

     
		#region Public Methods

       
		/// <summary>
		/// Check if all the parameters are given to connect to jallavio
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
        public void ValidateParameters()
        {
            try
            {
                // The checks run in this order and stop at the first failure, so an Access setup
                // with no directory and dossier ID 0 reports only the directory.
                if (_DBConnectionType == enumDatabaseConnectionType.Unknown)
                {
                    throw new ExpectedParamException("ValidateParameters : No DB Type selected");
                }
                // The directory is required only for Access and the DSN only for SQL;
                // SQLNTAuthentication needs neither of them here.
                if ((_JallavioDirectory == "" || _JallavioDirectory == null) && _DBConnectionType == enumDatabaseConnectionType.Access)
                {
                    throw new ExpectedParamException("ValidateParameters : Empty Jallavio Directory");
                }
                if ((_JallavioDSN == "" || _JallavioDSN == null) && _DBConnectionType == enumDatabaseConnectionType.SQL)
                {
                    throw new ExpectedParamException("ValidateParameters : Empty Jallavio DSN");
                }
                // Any non-zero ID passes, negative values included.
                if (_JallavioDossierID == 0)
                {
                    throw new ExpectedParamException("ValidateParameters : Invalid DossierID = 0");
                }
                // Only -1 counts as invalid; 0 or any other year passes.
                if (_AccountingYear == -1)
                {
                    throw new ExpectedParamException("ValidateParameters : Invalid AccountingYear = -1");
                }
            }
            catch (ExpectedValidationException)
            {
                throw;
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
        #endregion
    }
}
