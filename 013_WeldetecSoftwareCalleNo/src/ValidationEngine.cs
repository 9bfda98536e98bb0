/*
 * Runs validation over a list of dossiers and stores each dossier's results in that dossier's own
 * database. SetParamConnections validates the parameters and copies them into static fields of
 * General_Class. InitConnectionDossier and InitConnectionCommon also call it, so each call
 * overwrites the settings that every other reader of General_Class sees. A caller adds
 * ValidationDossierItem objects, can share one check selection among them, and opens the wizard
 * form, which receives this engine. WriteAllXmlToDatabase then takes each dossier in turn: it
 * loads that dossier into General_Class, opens the dossier connection and makes sure the D_CALLENO
 * table exists. It then replaces the table's rows with the dossier's DataSet as XML and closes the
 * connection.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.IO;
using System.Collections.Generic;
using System.Xml;
using System.Xml.Linq;
using Weldetec.Software.CalleNo.Exceptions;
using Weldetec.Software.CalleNo.UI;

namespace Weldetec.Software.CalleNo
{
	/// <summary>
	/// ValidationEngine is the top class which set and launch the validations.
	/// </summary>
    public class ValidationEngine
    {
        /// <summary>
        /// Account types as the grid pages compare them; same numbers as enumValidationAcctType.
        /// </summary>
        public enum eValidationAcctType
        {
            Customers = enumValidationAcctType.Customers,
            Suppliers = enumValidationAcctType.Suppliers,
            GeneralAcct = enumValidationAcctType.GeneralAcct,
            Vat = enumValidationAcctType.VATCodes,
            Journal = enumValidationAcctType.Journals,
            DueDate = enumValidationAcctType.DueDates,
            Period = enumValidationAcctType.Periods,
            Merge = enumValidationAcctType.CustSuppMerge,
            Split = enumValidationAcctType.CustSuppSplit,
            DefaultParam = enumValidationAcctType.DefaultParam
        }

        #region Private Fields

        /// <summary>
        /// Set to false as SetParamConnections starts and stays false if validation or preparation
        /// throws; it becomes true only after both succeed.
        /// </summary>
        bool bParametersInitialized;
        /// <summary>
        /// Items keep insertion order, which is the order that WriteAllXmlToDatabase and
        /// SetValidationDossierItemParam visit them.
        /// </summary>
        private List<ValidationDossierItem> _ListValidationDossier;
		/// <summary>
		/// Opened by InitConnectionDossier; CreateDatabase, InsertXmlToDatabase and
		/// GetXmlFromDatabase expect it to be open already when they run.
		/// </summary>
		private OleDbConnection _ConnectionDossier ;
		/// <summary>
		/// Opened by InitConnectionCommon, which uses the common connection string instead of the
		/// dossier one.
		/// </summary>
		private OleDbConnection _ConnectionCommon;

        #endregion
        #region Public properties

        /// <summary>
		/// Gets or sets the dossier connection.
		/// </summary>
		/// <value>The dossier connection.</value>
		public OleDbConnection ConnectionDossier
		{
			get { return _ConnectionDossier; }
			set { _ConnectionDossier = value; }
		}
        /// <summary>
		/// Gets or sets the common connection.
		/// </summary>
		/// <value>The common connection.</value>
		public OleDbConnection ConnectionCommon
		{
			get { return _ConnectionCommon; }
			set { _ConnectionCommon = value; }
		}
		/// <summary>
		/// Gets or sets the ListValidationDossier.
		/// </summary>
		/// <value>The ListValidationDossier.</value>
		public List<ValidationDossierItem> ListValidationDossier
		{
			get { return _ListValidationDossier; }
			set { _ListValidationDossier = value; }
        }
        #endregion
        #region Constructor/Destructor
        /// <summary>
		/// Instantiate a new instance of the <see cref="ValidationEngine"/>  class.
		/// </summary>
		public ValidationEngine(ValidationParamConnection parameters)
		{
			try
			{
				_ListValidationDossier = new List<ValidationDossierItem>();
				// Invalid parameters make the constructor itself throw, before any dossier is
				// added.
				SetParamConnections(parameters);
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
        /// <summary>
		/// Instantiate a new instance of the <see cref="ValidationEngine"/>  class.
		/// </summary>
		public ValidationEngine()
		{
			try
			{
				// Leaves General_Class as it is; InitConnectionDossier and InitConnectionCommon
				// load each dossier's parameters themselves.
				_ListValidationDossier = new List<ValidationDossierItem>();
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
        #region Public Mehods
		/// <summary>
		/// Insert a param item.
		/// </summary>
		/// <param name="dossierItem"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void AddParamDossierItem(ValidationDossierItem dossierItem)
        {
			try
			{
				// Has no duplicate or null check; an item added twice is visited twice, for
				// example written twice by WriteAllXmlToDatabase.
				_ListValidationDossier.Add(dossierItem);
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
        /// <summary>
		/// Set Parameters for the validation.
		/// </summary>
		/// <param name="parameters"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void SetParamConnections(ValidationParamConnection parameters)
        {
            try
            {
                // Cleared first, so a failure partway through leaves the flag false instead of
                // still reporting the earlier parameter set.
                bParametersInitialized = false;
                // Throws before any static field changes, so invalid parameters leave
                // General_Class holding the previous dossier's values.
                parameters.ValidateParameters();

                // These are process-wide static fields, so the dossier configured last decides
                // what every reader of General_Class sees.
                General_Class._Language = parameters.Language;
                General_Class._DBConnectionType = parameters.DBConnectionType;
                General_Class._ConnectPassword = parameters.ConnectPassword;
                General_Class._ConnectUserID = parameters.ConnectUserID;
                General_Class._DSN = parameters.JallavioDSN;
                General_Class._DossierID = parameters.JallavioDossierID;
                General_Class._AccountingYear = parameters.AccountingYear;
                General_Class._JallavioDirectory = parameters.JallavioDirectory;
                General_Class._JallavioRegistryLocation = parameters.JallavioRegistryLocation;
                General_Class._CurrentUser = parameters.CurrentJallavioUser;
                General_Class._TraceFile = parameters.TraceLogFile;
                General_Class._MinimumTraceLevel = parameters.MinimumTraceLevel;
                General_Class.PrepareParameters();
                bParametersInitialized = true;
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
        /// <summary>
		/// Init Connection.
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void InitConnectionDossier(ValidationDossierItem dossierItem)
        {
            try
            {
				// Init all the connection parameters, adapt the connection string to the type
				SetParamConnections(dossierItem.ValidationParamConnection);
                // Close the open connection
                CloseConnectionDossier();
                // Declare the database connection
                _ConnectionDossier = new OleDbConnection();
                // Read after SetParamConnections has reloaded General_Class for this item; the
                // previous connection has been closed and its object is replaced here.
                _ConnectionDossier.ConnectionString = General_Class._ConnectionStringDossier;
                // An open failure such as an unreachable database comes back wrapped in
                // UnexpectedException.
                _ConnectionDossier.Open();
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
        /// <summary>
		/// Init Connection.
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void InitConnectionCommon(ValidationDossierItem dossierItem)
		{
			try
			{
				// Init all the connection parameters, adapt the connection string to the type
				SetParamConnections(dossierItem.ValidationParamConnection);
				// Close the open connection
				CloseConnectionCommon();
				// Declare the database connection
				_ConnectionCommon = new OleDbConnection();
				// Same sequence as for the dossier connection, with the common connection string.
				_ConnectionCommon.ConnectionString = General_Class._ConnectionStringCommon;
				_ConnectionCommon.Open();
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
		/// <summary>
		/// Close the connection
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void CloseConnectionDossier()
        {
            try
            {
                // Does nothing before any connection exists, which lets InitConnectionDossier call
                // it on first use.
                if (_ConnectionDossier == null)
                {
                    return;
                }
				// A connection in any state other than Open is left alone, so a second call does
				// nothing.
				if (_ConnectionDossier.State == ConnectionState.Open)
                {
					_ConnectionDossier.Close();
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
		/// <summary>
		/// Close the connection
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void CloseConnectionCommon()
		{
			try
			{
				if (_ConnectionCommon == null)
				{
					return;
				}
				// Same rule as for the dossier connection: no object or not open means no action.
				if (_ConnectionCommon.State == ConnectionState.Open)
				{
					_ConnectionCommon.Close();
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
		/// <summary>
		/// Set the validation "DossierItemParam".
		/// </summary>
		/// <param name="DossierItemParam"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void SetValidationDossierItemParam(ValidationDossierItemParam DossierItemParam)
        {
			try
			{
				foreach(ValidationDossierItem dossierItem in _ListValidationDossier)
				{
					// Assigns the same object to every item, so a later change to its flags shows
					// in all dossiers; items added after this call keep their own selection.
					dossierItem.ValidationDossierItemParam = DossierItemParam;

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
		/// <summary>
		/// Open the wizard to design and launch the validations
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void OpenWizardValidation()
        {
            
            try
            {
				// With no dossier the wizard is never shown and the caller gets an
				// ExpectedValidationException instead.
				if (_ListValidationDossier.Count == 0)
				{
					throw new ExpectedValidationException("No dossier selected");
				}
				frmValidationWizard create = new frmValidationWizard(this);
                // ShowDialog blocks until the form closes, so this method returns only after the
                // wizard is done.
                create.ShowDialog();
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
        /// <summary>
		/// Write all Xml files in the dossier databases
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void WriteAllXmlToDatabase()
        {            
            // For each dossier the steps must run in this order, because the table check and the
            // insert both use the connection opened for that dossier. An exception on one dossier
            // ends the loop, so later dossiers are not written.
            try
            {
                // Insert each Xml file in the database
                foreach (ValidationDossierItem dossierItem in ListValidationDossier)
                {
                    // Connect to the dossier database
					InitConnectionDossier(dossierItem);
					// Create new table if doesn't exits to hold Xml validation data
					CreateDatabase(dossierItem);
                    // insert data
                    InsertXmlToDatabase(dossierItem);
                    // Close the connection
                    CloseConnectionDossier();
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
		/// <summary>
		/// Write the validation Xml to the dossier database
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		public void InsertXmlToDatabase(ValidationDossierItem dossierItem)
		{
			string strSql = string.Empty;
			// The same fixed table name is used by CreateDatabase and GetXmlFromDatabase.
			string tableName = "D_CALLENO";
			MemoryStream memoryStream = new MemoryStream();
			// Neither value changes in this method, so every row is inserted as not exported, with
			// status 1.
			bool bExported = false;
			Int16 iStatus = 1;
			try
			{
				// delete table Content 
				strSql = string.Format("DELETE FROM {0}", tableName);
				// Empties the table first so it ends up holding only the row about to be inserted.
				using (OleDbCommand cmd = new OleDbCommand())
				{
					cmd.Connection = _ConnectionDossier;
					cmd.CommandText = strSql;
					cmd.ExecuteNonQuery();
				}

                //Load the Xml Doc to bind to a stylesheet.
                dossierItem.ValidationData.DsData.WriteXml("test.xml");
                // The DataSet is written to test.xml in the working directory and reloaded, then
                // given an xml-stylesheet instruction before its root and saved again, so a viewer
                // opening it applies FormattingValidation.xsl.
                XDocument xdoc = XDocument.Load("test.xml");

                XProcessingInstruction xIp = new XProcessingInstruction("xml-stylesheet",
                             "type=\"text/xsl\" href=\"FormattingValidation.xsl\"");
                
                xdoc.Root.AddBeforeSelf(xIp);
                xdoc.Save("test.xml");

                // Copies the stylesheet from ../xsl into the working directory, where the relative
                // href in test.xml looks for it.
                XDocument xslDoc = XDocument.Load("../xsl/FormattingValidation.xsl");
                xslDoc.Save("FormattingValidation.xsl");

                // The bytes stored in the database come from a second, direct write of the
                // DataSet, so they do not carry the stylesheet instruction.
                dossierItem.ValidationData.DsData.WriteXml(memoryStream);

				byte[] data = new byte[memoryStream.Length]; 
				data = memoryStream.ToArray();

				// Access stores a true bit as -1 and SQL Server as 1, hence the two literals. With
				// bExported false both branches insert 0; for Access the text becomes INSERT INTO
				// D_CALLENO ([Exported], [Status], [FileBin]) VALUES (0, 1, @FileBin). Only Access
				// and SQL have an insert branch.
				switch(dossierItem.ValidationParamConnection.DBConnectionType)
				{
					case enumDatabaseConnectionType.Unknown:
						throw new ExpectedParamException("NO DATABASE");
					case enumDatabaseConnectionType.Access:
						// prepare sql cmd
						strSql = string.Format("INSERT INTO {0} ([Exported], [Status], [FileBin]) VALUES ({1}, {2}, @FileBin)", tableName, (bExported == true ? -1 : 0), iStatus);
						using (OleDbCommand cmd = new OleDbCommand(strSql, _ConnectionDossier))
						{
							cmd.CommandType = CommandType.Text;
							// OleDb binds parameters by position, so this single parameter fills
							// the only placeholder; its size is the byte count of the XML.
							OleDbParameter fileParam = new OleDbParameter("@FileBin", OleDbType.LongVarBinary, data.Length);
							fileParam.Value = data;
							cmd.Parameters.Add(fileParam);
							cmd.ExecuteNonQuery();
						}
						break;
					case enumDatabaseConnectionType.SQL:
						// prepare sql cmd
						strSql = string.Format("INSERT INTO {0} ([Exported], [Status], [FileBin]) VALUES ({1}, {2}, ?)", tableName, (bExported == true ? 1 : 0), iStatus);
						// The text uses the positional ? marker that OleDb expects for parameters.
						using (OleDbCommand cmd = new OleDbCommand(strSql, _ConnectionDossier))
						{
							OleDbParameter fileParam = new OleDbParameter("@File", SqlDbType.Image);
							fileParam.Value = data;
							cmd.Parameters.Add(fileParam);
							cmd.ExecuteNonQuery();
						}
						break;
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

        public DataSet GetXmlFromDatabase(ValidationDossierItem dossierItem)
		{
			string strSql = string.Empty;
			string tableName = "D_CALLENO";
			MemoryStream memoryStream = new MemoryStream();
            DataSet dsTemp = new DataSet();
            

			try
			{

				// Only the SQL type is read from; for any other type the DataSet comes back empty.
				switch(dossierItem.ValidationParamConnection.DBConnectionType)
				{
					case enumDatabaseConnectionType.Unknown:
						throw new ExpectedParamException("NO DATABASE");
					case enumDatabaseConnectionType.SQL:
						// prepare sql cmd
						strSql = string.Format("SELECT FileBin FROM {0}", tableName);
						OleDbCommand cmd = new OleDbCommand(strSql, _ConnectionDossier);
                        OleDbDataReader reader = cmd.ExecuteReader();
                        while (reader.Read())
                        {
                            // GetBytes with a null buffer returns the field's length, which sizes
                            // the array before the second call copies the bytes.
                            byte[] data = new byte[reader.GetBytes(reader.GetOrdinal("FileBin"), 0, null, 0, Int32.MaxValue)];
                            reader.GetBytes(reader.GetOrdinal("FileBin"), 0, data, 0, data.Length);
                            MemoryStream stream = new MemoryStream(data);
                            stream.Position = 0;
                            // Each row's XML is merged into the same DataSet, and XmlDoc.xml is
                            // rewritten after every row, so the file finishes with the data of all
                            // rows read.
                            dsTemp.ReadXml(stream);
                            string outputFile = "XmlDoc.xml";
                            using (FileStream fileStream = new FileStream(outputFile, FileMode.Create))
                            {
                                dsTemp.WriteXml(fileStream);
                            }
                            
                        }
						break;
                }
                // With an empty table the DataSet comes back empty rather than null.
                return dsTemp;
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


        /// <summary>
        /// Create new table if doesn't exits to hold Xml validation data
        /// </summary>
        /// <exception cref="UnexpectedException"></exception>
        public void CreateDatabase(ValidationDossierItem dossierItem)
        {
            string strSql = string.Empty;
            string tableName = "D_CALLENO";
            try
            {
				// The CREATE statement is chosen by connection type first; Unknown throws before
				// the schema is queried.
				switch(dossierItem.ValidationParamConnection.DBConnectionType)
				{
					case enumDatabaseConnectionType.Unknown:
						throw new ExpectedParamException("NO DATABASE");
					case enumDatabaseConnectionType.Access:
						 // Access DDL with a COUNTER autonumber key, a SHORT status and an
						 // OLEObject column for the XML bytes.
						 strSql = string.Format("CREATE TABLE {0} ([RecordTag] COUNTER,[Exported] BIT NOT NULL,[Status] SHORT NOT NULL,[FileBin] OLEObject,CONSTRAINT PrimaryKey PRIMARY KEY (RecordTag))", tableName);
						break;
					case enumDatabaseConnectionType.SQL:
						// SQL Server DDL with an IDENTITY key starting at 1 and rising by 1, a
						// SMALLINT status and an Image column for the bytes.
						strSql = string.Format("CREATE TABLE {0} ([RecordTag] INT IDENTITY(1,1),[Exported] BIT NOT NULL,[Status] SMALLINT NOT NULL,[FileBin] Image,PRIMARY KEY (RecordTag))", tableName);
						break;
				}

                // The restrictions are catalog, schema, table name and table type; nulls match any
                // catalog and schema, and "TABLE" leaves out views of the same name.
                DataTable dtSchema = _ConnectionDossier.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, new object[] { null, null, tableName, "TABLE" });
                //if table doesnt exists, create it
                if (dtSchema.Rows.Count == 0)
                {
                    // The CREATE runs only when the schema query returned no row, so an existing
                    // table and its data are kept.
                    using (OleDbCommand cmd = new OleDbCommand())
                    {
						cmd.Connection = _ConnectionDossier;
                        cmd.CommandText = strSql;
                        cmd.ExecuteNonQuery();
                    }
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
