/*
 * Bundles one dossier's connection parameters, its choice of checks and the ValidationData object
 * that runs them. ExecuteValidation and GettingGenerals both build that ValidationData on first
 * use from the engine passed in and this item, then reuse it, so an engine given on a later call
 * is ignored. ExecuteValidation maps an integer account-type code to one ValidationData operation.
 * GettingGenerals returns the general accounts as a DataTable. Failures leave the methods as
 * ExpectedValidationException or UnexpectedException, with any other exception wrapped in the
 * latter.
 */
using System;
using System.IO;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// Validation Dossier Item
    /// </summary>
    public class ValidationDossierItem
    {
        #region Private Fields

        /// <summary>
        /// The constructor gives a fresh instance whose type is Unknown and whose dossier ID is 0,
        /// so ValidateParameters rejects it until both are filled in.
        /// </summary>
        private ValidationParamConnection _ValidationParamConnection;
        /// <summary>
        /// Starts as a new selection in which only DefaultParam is true;
        /// ValidationEngine.SetValidationDossierItemParam can replace it with one instance shared
        /// by all dossiers.
        /// </summary>
        private ValidationDossierItemParam _ValidationDossierItemParam;
        /// <summary>
        /// Null until the first ExecuteValidation or GettingGenerals call builds it; setting it
        /// back to null makes the next call build a new one.
        /// </summary>
        private ValidationData _ValidationData;
        private string _XmlFile;
        /// <summary>
        /// Read by WriteXmlToDisk, which writes it out only when it holds at least one byte.
        /// </summary>
        private MemoryStream _MemoryStream;

        #endregion
        #region Public properties
        /// <summary>
		/// Gets or sets the validation param connection.
		/// </summary>
		/// <value>The param connection.</value>
		public ValidationParamConnection ValidationParamConnection
		{
			get { return _ValidationParamConnection; }
			set { _ValidationParamConnection = value; }
		}
		/// <summary>
		/// Gets or sets Validation Dossier Item param.
		/// </summary>
		/// <value>The dossier item param.</value>
		public ValidationDossierItemParam ValidationDossierItemParam
		{
			get { return _ValidationDossierItemParam; }
			set { _ValidationDossierItemParam = value; }
		}
        /// <summary>
		/// Gets or sets the validation data.
		/// </summary>
		/// <value>The validation data.</value>
		public ValidationData ValidationData
		{
			get { return _ValidationData; }
			set { _ValidationData = value; }
		}
        /// <summary>
		/// Gets or sets the xml output file.
		/// </summary>
		/// <value>The Xml file.</value>
		public string XmlFile
		{
			get { return _XmlFile; }
			set { _XmlFile = value; }
		}
        #endregion

        #region Constructor/Destructor
        /// <summary>
		/// Instantiate a new instance of the <see cref="ValidationDossierItem"/>  class.
		/// </summary>
		public ValidationDossierItem()
		{
			try
			{
				_ValidationParamConnection = new ValidationParamConnection();
				_ValidationDossierItemParam = new ValidationDossierItemParam();
				_ValidationData = null;
				_XmlFile = string.Empty;
				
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
				// Any other failure is wrapped, so callers only have to handle the two project
				// exception types.
				throw new UnexpectedException(ex);
			}
        }
        #endregion

        #region Public Mehods
        /// <summary>
		/// Execute the validation of the given account type.
		/// </summary>
		/// <param name="engineValidation"></param>
		/// <param name="validationAcctType"></param>
		/// <exception cref="UnexpectedException"></exception>
		public void ExecuteValidation(ValidationEngine engineValidation, int validationAcctType)
		{
			try
			{
                if (_ValidationData == null)
                {
                    _ValidationData = new ValidationData(engineValidation, this);
                }
				// The cast does not check the range, so a code that matches none of the cases
				// below falls through the switch and nothing runs, with no error.
				ENUM_ACCT_TYPE acctType = (ENUM_ACCT_TYPE)validationAcctType;

				switch (acctType)
				{
					case ENUM_ACCT_TYPE.Customers:
						_ValidationData.ValidationCustomers();
						break;
					case ENUM_ACCT_TYPE.Suppliers:
						_ValidationData.ValidationSuppliers();
						break;

					// The merge and split codes build a combined or divided customer/supplier
					// table instead of running a check.
					case ENUM_ACCT_TYPE.MergeCustomersSuppliers:
						_ValidationData.CreateMergeCustSuppDataTable();
						break;
                    case ENUM_ACCT_TYPE.SplitCustomersSuppliers:
                        _ValidationData. CreateSplitCustSuppDataTable();
                        break;

					case ENUM_ACCT_TYPE.Generals:
						_ValidationData.ValidationGenerals();
						break;

					case ENUM_ACCT_TYPE.VATCodes:
						_ValidationData.ValidationVATCodes();
						break;

					case ENUM_ACCT_TYPE.Journals:
						_ValidationData.ValidationJournals();
						break;

					case ENUM_ACCT_TYPE.DueDates:
						_ValidationData.ValidationDueDates();
						break;

					case ENUM_ACCT_TYPE.Periods:
						_ValidationData.ValidationPeriods();
                        break;

                    case ENUM_ACCT_TYPE.DefaultParam:
                        _ValidationData.ValidationDefaultParam();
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
        /// <summary>
		/// Get the general Account on a dossier.
		/// </summary>
		/// <param name="engineValidation"></param>
		public System.Data.DataTable GettingGenerals(ValidationEngine engineValidation)
		{
			try
			{
				 if (_ValidationData == null)
                {
                    _ValidationData = new ValidationData(engineValidation, this);
                }
				// Uses the same ValidationData as ExecuteValidation, so the general accounts come
				// from the engine that first created it.
				return _ValidationData.AllGeneralAccount();
				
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
		/// Write Xml file to disk for debugging
		/// </summary>
		/// <exception cref="UnexpectedException"></exception>
		private void WriteXmlToDisk()
		{
			try
			{
				if (_MemoryStream.Length > 0)
				{
					// Named after the dossier ID at the root of drive C; for dossier 42 the path
					// is C:\42.xml, and FileMode.Create overwrites an earlier file of that name.
					string fileName = string.Format("C:\\{0}.xml", _ValidationParamConnection.JallavioDossierID);
					FileStream fileStream = new FileStream(fileName, FileMode.Create, FileAccess.Write);
					byte[] data = new byte[_MemoryStream.Length];
					// Reads from the stream's current position into a buffer sized to its full
					// length, then writes the buffer and closes both streams.
					_MemoryStream.Read(data, 0, (Int32)_MemoryStream.Length);
					fileStream.Write(data, 0, data.Length);
					fileStream.Close();
					_MemoryStream.Close();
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
