/*
 * Scans one accounting dossier's database for missing, invalid or clashing data and records each
 * finding as a row holding a current value and a suggested value, with one named DataTable per
 * check inside one DataSet. ExecuteValidation runs the checks that the dossier item's switches
 * turn on. Each check calls CreateDataTable to replace the shared _DtData, opens the dossier
 * connection through the engine, runs OleDb queries and adds rows through AddRowToDataTable. It
 * then adds the finished table to _DsData and closes the connection. A check returns at once if
 * its table name is already in _DsData, so a repeated call keeps the first result.
 * IsValidDataTable later reads those tables back, possibly after their values were edited, and
 * throws ExpectedValidationException at the first rule that is broken.
 */
using System;
using System.Data;
using System.Data.OleDb;
using System.Windows.Forms;
using Weldetec.Software.CalleNo.Exceptions;

namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// One instance serves one dossier. The item given to the constructor supplies the connection
    /// and the DossierId of every row. ExecuteValidation takes its own item only for the switches
    /// and the output file name, so the two should be the same dossier.
    /// </summary>
    public class ValidationData
    {
        /// <summary>
        /// Supplies ConnectionDossier. Every method that queries calls InitConnectionDossier first
        /// and CloseConnectionDossier after its last query.
        /// </summary>
        private ValidationEngine _ValidationEngine;
        /// <summary>
        /// Passed to InitConnectionDossier on every open. It is also read for the JallavioDossierID
        /// stamped on each row and for the Language that picks the wording column.
        /// </summary>
        private ValidationDossierItem _ValidationDossierItem;        
        /// <summary>
        /// Within this class it is only created and then saved by ExecuteValidation. The public
        /// property lets a caller replace or fill it before that save.
        /// </summary>
        private ValidationXml _Xml;
        /// <summary>
        /// The table currently being built. CreateDataTable replaces it, and both AddRowToDataTable
        /// overloads and CopyDataRow write into whatever it holds at that moment, so checks must
        /// not overlap. After a check adds it to _DsData, the field still points at that same table
        /// until the next CreateDataTable.
        /// </summary>
        private DataTable _DtData;
        /// <summary>
        /// Scratch table for query results, replaced before each fill. AllGeneralAccount hands this
        /// object to its caller, and any later query in this instance assigns a new table to the
        /// field without touching the returned one.
        /// </summary>
        private DataTable _DtWorkData;
        /// <summary>
        /// Finished result tables. The presence of a table name here is what makes each check skip
        /// itself on a later call.
        /// </summary>
        private DataSet _DsData;
        /// <summary>
        /// '#'-separated list of accepted two-letter country codes, filled by the constructor and
        /// searched with IndexOf by the customer and supplier checks.
        /// </summary>
        private string _Countries=string.Empty;

        /// <summary>
        /// Replacing the set also resets which checks count as done, because every check tests for
        /// its table name in whatever set this property holds.
        /// </summary>
        public DataSet DsData
        {
            get { return (_DsData); }
            set { _DsData = value; }
        }

        public DataTable DtData
        {
            get { return (_DtData); }
            set { _DtData = value; }
        }

        public ValidationXml Xml
        {
            get { return (_Xml); }
            set { _Xml = value; }
        }

        /// <summary>
        /// Keeps the engine and dossier item for later connections and row stamping, and builds an
        /// empty XML holder and DataSet; no database work happens here.
        /// </summary>
        public ValidationData(ValidationEngine validationEngine, ValidationDossierItem validationDossierItem)
        {
            try
            {
                _ValidationEngine            = validationEngine;
                _ValidationDossierItem       = validationDossierItem;                            
                _Xml                         = new ValidationXml();
                _DsData                      = new DataSet();
                // The list begins and ends with '#', so searching for "#" + code + "#" finds a
                // code only as a whole entry. For example, "BE" becomes "#BE#" and is found, while
                // "XX" becomes "#XX#" and is not.
                _Countries                   = "#AD#AE#AF#AG#AI#AL#AM#AN#AO#AQ#AR#AS#AT#AU#AW#AX#AZ#BA#BB#BD#BE#BF#BG#BH#BI#BJ#BM#BN#BO#BR#BS#BT#BV#BW#BY#BZ#CA#CC#CD#CF#CG#CH#CI#CK#" + 
                                              "CL#CM#CN#CO#CR#CS#CU#CV#CX#CY#CZ#DE#DJ#DK#DM#DO#DZ#EC#EE#EG#EH#ER#ES#ET#FI#FJ#FK#FM#FO#FR#GA#GB#GD#GE#GF#GG#GH#GI#GL#GM#GN#GP#GQ#GR#GS#GT#GU#GW#GY#HK#HM#HN#HR#HT#HU#ID#IE#IL#IM#IN#IO#IQ#IR#IS#IT#JE#JM#JO#JP#KE#KG#KH#KI#KM#KN#KP#KR#KW#KY#KZ#LA#LB#LC#LI#LK#LR#LS#LT#LU#LV#LY#MA#" +
                                              "MC#MD#ME#MG#MH#MK#ML#MM#MN#MO#MP#MQ#MR#MS#MT#MU#MV#MW#MX#MY#MZ#NA#NC#NE#NF#NG#NI#NL#NO#NP#NR#NU#NZ#OM#PA#PE#PF#PG#PH#PK#PL#PM#PN#PR#PS#PT#PW#PY#QA#RE#RO#RS#RU#RW#SA#SB#SC#SD#SE#SG#SH#SI#SJ#SK#SL#SM#SN#SO#SR#ST#SV#SY#" +
                                              "SZ#TC#TD#TF#TG#TH#TJ#TK#TL#TM#TN#TO#TR#TT#TV#TW#TZ#UA#UG#UM#US#UY#UZ#VA#VC#VE#VG#VI#VN#VU#WF#WS#YE#YT#ZA#ZM#ZW#SU#";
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
                // The same three catches appear in every method: the project's two exception types
                // pass through unchanged, and any other exception is wrapped, so callers only ever
                // handle ExpectedValidationException and UnexpectedException.
                throw new UnexpectedException(ex);
            }
        }

        /// <summary>
        /// Runs the selected checks in a fixed order and then writes the XML file. Customers and
        /// suppliers come first, and one of the merge or split tables is always built, whatever the
        /// switches say. Any exception stops the remaining checks and skips the file write, but the
        /// tables already added to DsData stay there.
        /// </summary>
        public void ExecuteValidation(ValidationDossierItem dossierItem)
        {            
            try
            {
                if (dossierItem.ValidationDossierItemParam.Customer)
                {
                    ValidationCustomers();
                }
                if (dossierItem.ValidationDossierItemParam.Supplier)
                {
                    ValidationSuppliers();
                }
                // No switch guards this pair. MergeCustSupp only decides whether ids shared by a
                // customer and a supplier are kept as one id or split into two.
                if (dossierItem.ValidationDossierItemParam.MergeCustSupp)
                {
                    CreateMergeCustSuppDataTable();
                }
                else
                {
                    CreateSplitCustSuppDataTable();
                }
                if (dossierItem.ValidationDossierItemParam.GeneralAccount)
                {
                    ValidationGenerals();
                }
                if (dossierItem.ValidationDossierItemParam.VATCode)
                {
                    ValidationVATCodes();
                }
                if (dossierItem.ValidationDossierItemParam.DueDate)
                {
                    ValidationDueDates();
                }
                if (dossierItem.ValidationDossierItemParam.Journal)
                {
                    ValidationJournals();
                }
                if (dossierItem.ValidationDossierItemParam.Period)
                {
                    ValidationPeriods();
                }
                if (dossierItem.ValidationDossierItemParam.DefaultParam)
                {
                    ValidationDefaultParam();
                }
                // The file goes to the root of drive C and is named after the dossier id; dossier
                // 42, for example, writes c:\42.xml. It is written on every successful call, even
                // when every switch is off.
                _Xml.saveXml(string.Format(@"c:\{0}.xml", dossierItem.ValidationParamConnection.JallavioDossierID));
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
        /// Lists every id that exists as both a customer and a supplier and proposes keeping the id
        /// unchanged for both sides.
        /// </summary>
        public void CreateMergeCustSuppDataTable()
        {
            String DossierID    = string.Empty;

            try
            {
                // A table named MergeCustSupp already in the set means this ran before, so it
                // returns without opening a connection.
                if (DsData.Tables.Contains("MergeCustSupp")) return;
                
                // Must come before any AddRowToDataTable call, because the rows go into whatever
                // table _DtData holds.
                CreateDataTable("MergeCustSupp");                
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);                
                
                // The inner join returns only ids present in both tables. For example, customer
                // 100 and supplier 100 give one row, while customer 101 with no supplier 101 gives
                // none.
                string Query        = "SELECT C.CustID, S.SuppID FROM D_AcctCustomer C inner join D_AcctSupplier S ON C.custid = S.suppid ";

                _DtWorkData = new DataTable();                
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }

                foreach (DataRow dr in _DtWorkData.Rows)
                {
                    // For shared id 100 this adds two rows keyed "100": field CustID and field
                    // SuppID, each with Value "100" and Suggestion "100". "System.Int32" is stored
                    // only as text in the ValueType column.
                    DossierID = string.Format("{0}", dr["CustID"]);
                    AddRowToDataTable(DossierID, "CustID", string.Format("{0}", dr["CustID"]), "System.Int32", DossierID);
                    AddRowToDataTable(DossierID, "SuppID", string.Format("{0}", dr["SuppID"]), "System.Int32", DossierID);
                }

                // Adding the table comes after all rows are filled. If anything throws earlier, no
                // MergeCustSupp table exists, and the next call builds it again from scratch.
                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Uses the same join as the merged variant, but proposes that the supplier side get a new
        /// id so the customer and supplier records become distinct.
        /// </summary>
        public void CreateSplitCustSuppDataTable()
        {
            String DossierID = string.Empty;
            String DossierID1 = string.Empty;

            try
            {
                if (DsData.Tables.Contains("SplitCustSupp")) return;

                CreateDataTable("SplitCustSupp");                
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

                string Query = "SELECT C.CustID, S.SuppID FROM D_AcctCustomer C inner join D_AcctSupplier S ON C.custid = S.suppid ";

                _DtWorkData = new DataTable();                
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }

                foreach (DataRow dr in _DtWorkData.Rows)
                {
                    DossierID = string.Format("{0}", dr["CustID"]);
                    // The supplier suggestion appends the character "1" to the id text, so shared
                    // id 100 gives CustID suggestion "100" and SuppID suggestion "1001".
                    // IsValidDataTable later checks that such suggestions are not already used by
                    // any customer or supplier.
                    DossierID1 = string.Format("{0}1", dr["CustID"]);
                    AddRowToDataTable(DossierID, "CustID", string.Format("{0}", dr["CustID"]), "System.Int32", DossierID);
                    AddRowToDataTable(DossierID, "SuppID", string.Format("{0}", dr["SuppID"]), "System.Int32", DossierID1);
                }

                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Checks customer master data in two passes. The first pass handles customers with a blank
        /// required field or an IBAN without a BIC. The second pass rechecks the country code of
        /// every customer that has one.
        /// </summary>
        public void ValidationCustomers()
        {
            String DossierID    = string.Empty;
            string Countries    = string.Empty;

            try
            {
                // A Customers table already present means the check ran before, so it returns
                // without querying.
                if (DsData.Tables.Contains("Customers")) return;

                CreateDataTable("Customers");
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);               

                // Selects a customer when any of its address fields is blank or NULL, or when any
                // of the five IBAN slots is filled while the matching BIC is blank or NULL.
                string Query  = "SELECT * FROM D_AcctCustomer WHERE ";
                       Query += "(Address = '' OR Address IS NULL) ";
                       Query += "OR (ZipCodeID = '' OR ZipCodeID IS NULL) ";
                       Query += "OR (City = '' OR City IS NULL)";
                       Query += "OR (CountryID = '' OR CountryID IS NULL) ";
                       Query += "OR (IBAN1<>'' AND (BIC1 ='' OR BIC1 IS NULL)) ";
                       Query += "OR (IBAN2<>'' AND (BIC2 ='' OR BIC2 IS NULL)) ";
                       Query += "OR (IBAN3<>'' AND (BIC3 ='' OR BIC3 IS NULL)) ";
                       Query += "OR (IBAN4<>'' AND (BIC4 ='' OR BIC4 IS NULL)) ";
                       Query += "OR (IBAN5<>'' AND (BIC5 ='' OR BIC5 IS NULL)) ";

                _DtWorkData = new DataTable();                
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }

                // Each selected customer can add several rows, one per problem field, all keyed by
                // its CustID. Value holds the current content and Suggestion the proposed
                // replacement.
                foreach (DataRow dr in _DtWorkData.Rows)
	            {
                    DossierID = string.Format("{0}", dr["CustID"]);

                    // string.Format turns a DBNull into an empty string, so NULL and '' fields are
                    // treated alike. A missing zip gets the suggestion "1000" and a missing city
                    // gets "Unknown".
                    if (string.Format("{0}", dr["ZipCodeID"]) == string.Empty) AddRowToDataTable(DossierID, "ZipCodeID", string.Format("{0}", dr["ZipCodeID"]), "System.String", "1000");
                    if (string.Format("{0}", dr["City"]) == string.Empty) AddRowToDataTable(DossierID, "City", string.Format("{0}", dr["City"]), "System.String", "Unknown");
  
                    // A blank country gets the suggestion "BE". A filled country that is not in
                    // the code list also gets "BE", but its row's Value is left empty rather than
                    // showing the current code.
                    if (string.Format("{0}", dr["CountryID"]) == string.Empty) 
                    {
                        AddRowToDataTable(DossierID,                               "CountryID",    string.Format("{0}", dr["CountryID"]), "System.String", "BE");
                    }
                    else
                    {
                        // For example, "FR" becomes "#FR#", which is found, so no row is added.
                        // "be" becomes "#be#", which the case-sensitive search does not find, so a
                        // row is added.
                        Countries = string.Format("#{0}#", dr["CountryID"]);
                        if (_Countries.IndexOf(Countries) == -1)
                        {
                            AddRowToDataTable(DossierID,                               "CountryID",    string.Empty, "System.String", "BE");
                        }
                    }

                    // DataRow ToString on a DBNull gives an empty string, so a NULL IBAN counts as
                    // absent. Only filled IBANs with an empty BIC get a BIC row, with the
                    // suggestion "Unknown".
                    if (dr["IBAN1"].ToString() != string.Empty && dr["BIC1"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC1", string.Format("{0}", dr["BIC1"]), "System.String", "Unknown");
                    if (dr["IBAN2"].ToString() != string.Empty && dr["BIC2"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC2", string.Format("{0}", dr["BIC2"]), "System.String", "Unknown");
                    if (dr["IBAN3"].ToString() != string.Empty && dr["BIC3"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC3", string.Format("{0}", dr["BIC3"]), "System.String", "Unknown");
                    if (dr["IBAN4"].ToString() != string.Empty && dr["BIC4"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC4", string.Format("{0}", dr["BIC4"]), "System.String", "Unknown");
                    if (dr["IBAN5"].ToString() != string.Empty && dr["BIC5"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC5", string.Format("{0}", dr["BIC5"]), "System.String", "Unknown");
	            }

                // This pass reaches customers whose other fields were complete and who were
                // therefore never selected by the first query, so their country code is checked
                // too.
                Query = "SELECT CustID, CountryID FROM D_AcctCustomer WHERE (CountryID <> '' AND CountryID IS NOT NULL)";
                _DtWorkData = new DataTable(); 
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }
                foreach (DataRow dr in _DtWorkData.Rows)
                {
                    DossierID = string.Format("{0}", dr["CustID"]);

                    // Codes that are not exactly two characters are rejected before the list
                    // lookup. For example, "BEL" gets a CountryID row suggesting "BE", and so does
                    // "X".
                    if (string.Format("{0}", dr["CountryID"]).Length != 2)
                    {
                        AddRowToDataTable(DossierID, "CountryID", string.Empty, "System.String", "BE");
                    }
                    else
                    {
                        Countries = string.Format("#{0}#", dr["CountryID"]);
                        if (_Countries.IndexOf(Countries) == -1)
                        {
                            AddRowToDataTable(DossierID, "CountryID", string.Empty, "System.String", "BE");
                        } 
                    }
                }
                
                // Adding the table and closing the connection happen only when both passes
                // succeed. On a failure neither step runs here.
                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Applies the same two-pass rules as ValidationCustomers to D_AcctSupplier, keying rows by
        /// SuppID and writing them to the Suppliers table.
        /// </summary>
        public void ValidationSuppliers()
        {
            String DossierID    = string.Empty;
            string Countries    = string.Empty;

            try
            {
                // A Suppliers table already present means this check already ran.
                if (DsData.Tables.Contains("Suppliers")) return;

                CreateDataTable("Suppliers");            
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

                // Uses the same blank-field and IBAN-without-BIC filter as the customer query.
                string Query  = "SELECT * FROM D_AcctSupplier WHERE ";
                       Query += "(Address = '' OR Address IS NULL) ";
                       Query += "OR (ZipCodeID = '' OR ZipCodeID IS NULL) ";
                       Query += "OR (City = '' OR City IS NULL)";
                       Query += "OR (CountryID = '' OR CountryID IS NULL) ";
                       Query += "OR (IBAN1<>'' AND (BIC1 ='' OR BIC1 IS NULL)) ";
                       Query += "OR (IBAN2<>'' AND (BIC2 ='' OR BIC2 IS NULL)) ";
                       Query += "OR (IBAN3<>'' AND (BIC3 ='' OR BIC3 IS NULL)) ";
                       Query += "OR (IBAN4<>'' AND (BIC4 ='' OR BIC4 IS NULL)) "; 
                       Query += "OR (IBAN5<>'' AND (BIC5 ='' OR BIC5 IS NULL)) ";                                               

                _DtWorkData = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }

                foreach (DataRow dr in _DtWorkData.Rows)
	            {
                    // Rows are keyed by SuppID, so a supplier and a customer with the same id
                    // produce identical keys in their separate tables.
                    DossierID = string.Format("{0}", dr["SuppID"]);                    
                    
                    if (string.Format("{0}", dr["ZipCodeID"]) == string.Empty) AddRowToDataTable(DossierID, "ZipCodeID", string.Format("{0}", dr["ZipCodeID"]), "System.String", "1000");
                    if (string.Format("{0}", dr["City"])      == string.Empty) AddRowToDataTable(DossierID, "City",      string.Format("{0}", dr["City"]),      "System.String", "Unknown");
  
                    // A blank country gets the suggestion "BE". An unlisted code also gets "BE",
                    // with the row's Value left empty.
                    if (string.Format("{0}", dr["CountryID"]) == string.Empty) 
                    {
                        AddRowToDataTable(DossierID,                               "CountryID",    string.Format("{0}", dr["CountryID"]), "System.String", "BE");
                    }
                    else
                    {
                        Countries = string.Format("#{0}#", dr["CountryID"]);
                        if (_Countries.IndexOf(Countries) == -1)
                        {
                            AddRowToDataTable(DossierID,                               "CountryID",    string.Empty, "System.String", "BE");
                        }
                    }

                    // Adds a BIC row suggesting "Unknown" for each filled IBAN whose BIC is empty
                    // or NULL.
                    if (dr["IBAN1"].ToString() != string.Empty && dr["BIC1"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC1", string.Format("{0}", dr["BIC1"]), "System.String", "Unknown");
                    if (dr["IBAN2"].ToString() != string.Empty && dr["BIC2"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC2", string.Format("{0}", dr["BIC2"]), "System.String", "Unknown");
                    if (dr["IBAN3"].ToString() != string.Empty && dr["BIC3"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC3", string.Format("{0}", dr["BIC3"]), "System.String", "Unknown");
                    if (dr["IBAN4"].ToString() != string.Empty && dr["BIC4"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC4", string.Format("{0}", dr["BIC4"]), "System.String", "Unknown");
                    if (dr["IBAN5"].ToString() != string.Empty && dr["BIC5"].ToString() == string.Empty)  AddRowToDataTable(DossierID, "BIC5", string.Format("{0}", dr["BIC5"]), "System.String", "Unknown");
	            }
                
                // Rechecks every supplier that has a country code, including suppliers the first
                // query did not select.
                Query = "SELECT SuppID, CountryID FROM D_AcctSupplier WHERE (CountryID <> '' AND CountryID IS NOT NULL)";                
                _DtWorkData = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }
                foreach (DataRow dr in _DtWorkData.Rows)
                {
                    DossierID = string.Format("{0}", dr["SuppID"]);

                    // A code of any length other than two is rejected without the list lookup, and
                    // its row suggests "BE".
                    if (string.Format("{0}", dr["CountryID"]).Length != 2)
                    {
                        AddRowToDataTable(DossierID, "CountryID", string.Empty, "System.String", "BE");
                    }
                    else
                    {
                        Countries = string.Format("#{0}#", dr["CountryID"]);
                        if (_Countries.IndexOf(Countries) == -1)
                        {
                            AddRowToDataTable(DossierID, "CountryID", string.Empty, "System.String", "BE");
                        } 
                    }
                }

                // The table joins the set only after both passes have finished.
                _DsData.Tables.Add(_DtData);                
                _ValidationEngine.CloseConnectionDossier();    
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
        /// Returns the GeneralIDs of accounts with Type 0, 5 or 6. It opens and closes its own
        /// connection and does not add anything to DsData. The returned object is the shared work
        /// table, which later queries in this instance replace rather than clear.
        /// </summary>
        public DataTable AllGeneralAccount()
        {
            _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

            string Query = "SELECT GeneralID FROM D_AcctGeneral WHERE Type = 0 or Type = 5 or Type = 6";
            _DtWorkData = new DataTable();
            using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
            {
                adapter.Fill(_DtWorkData);
            }
            _ValidationEngine.CloseConnectionDossier();

            return _DtWorkData;
        }

        /// <summary>
        /// Builds thirteen fixed rows, _DefaultB through _DefaultN, that propose default accounts.
        /// Each proposal is either an account read from the dossier's parameter tables or, when
        /// that account is blank, the first Type 0 general account.
        /// </summary>
        public void ValidationDefaultParam()
        {
            string FirstAccountingYear = string.Empty;
            string ExchangeWinAccountID = string.Empty;
            string ExchangeLostAccountID = string.Empty;
            string LoseAccountID = string.Empty;
            string WinAccountID = string.Empty;
            string ResultAccountID = string.Empty;

            try
            {
                // A DefaultParam table already present means the defaults were built before.
                if (DsData.Tables.Contains("DefaultParam")) return;

                CreateDataTable("DefaultParam");
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

                // GetFirstGeneralAccount opens the connection itself and closes it when no account
                // is found. The connection is therefore opened again on the next line before the
                // parameter queries.
                FirstAccountingYear = GetFirstGeneralAccount();
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

                string Query = "SELECT * FROM D_DParam";
                OleDbCommand cmdMake = new OleDbCommand(Query, _ValidationEngine.ConnectionDossier);
                OleDbDataReader drMake = null;
                drMake = cmdMake.ExecuteReader();

                // If D_DParam holds several rows, the values of the last row win. If it holds
                // none, both exchange ids stay empty and their rows get an empty suggestion.
                while (drMake.Read())
                {
                    ExchangeWinAccountID = drMake["DefChangeWinAcctID"].ToString();
                    if (string.IsNullOrEmpty(ExchangeWinAccountID)) ExchangeWinAccountID = FirstAccountingYear;
                    ExchangeLostAccountID = drMake["DefChangeLoseAcctID"].ToString();
                    if (string.IsNullOrEmpty(ExchangeLostAccountID)) ExchangeLostAccountID = FirstAccountingYear; 
                }
                drMake.Close();

                // The parameter table name is built from General_Class._AccountingYear passed
                // through ZeroUp with width 2, inserted between "A_" and "_AParam".
                Query = string.Format("select * FROM A_{0}_AParam", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                cmdMake = new OleDbCommand(Query, _ValidationEngine.ConnectionDossier);
                drMake = cmdMake.ExecuteReader();
                while (drMake.Read())
                {
                    LoseAccountID = drMake["LoseAcctID"].ToString();
                    if (string.IsNullOrEmpty(LoseAccountID)) LoseAccountID = FirstAccountingYear;
                    WinAccountID = drMake["WinAcctID"].ToString();
                    if (string.IsNullOrEmpty(WinAccountID)) WinAccountID = FirstAccountingYear;
                    ResultAccountID = drMake["ResultAcctID"].ToString();
                    if (string.IsNullOrEmpty(ResultAccountID)) ResultAccountID = FirstAccountingYear;
                }
                drMake.Close();
                
                // Every default row starts with an empty Value. IsValidDataTable("DefaultParam")
                // therefore throws "All fields must be filled" until each Value has been set.
                AddRowToDataTable("_DefaultB", "CodaFileUnknownAccount",        "",   "System.String", FirstAccountingYear);
                AddRowToDataTable("_DefaultC", "Exchange Profit Account",       "",   "System.String", ExchangeWinAccountID);
                AddRowToDataTable("_DefaultD", "Exchange Loss Account",         "",   "System.String", ExchangeLostAccountID);
                AddRowToDataTable("_DefaultE", "Discount Recieved Account",     "",   "System.String", FirstAccountingYear);
                AddRowToDataTable("_DefaultF", "Discount Given Account",        "",   "System.String", FirstAccountingYear);
                AddRowToDataTable("_DefaultG", "Surcharge Recieved Account",    "",   "System.String", FirstAccountingYear);
                AddRowToDataTable("_DefaultH", "Surcharge Given Account",       "",   "System.String", FirstAccountingYear);
                AddRowToDataTable("_DefaultI", "Other Profit Account",          "",   "System.String", FirstAccountingYear);
                AddRowToDataTable("_DefaultJ", "Other Loss Account",            "",   "System.String", FirstAccountingYear);
                // The result account fills both the profit and the loss closing-balance rows,
                // while the win and lose accounts fill the two profit and loss rows.
                AddRowToDataTable("_DefaultK", "Closing Balance Account Profit",                   "",   "System.String", ResultAccountID);
                AddRowToDataTable("_DefaultL", "Closing Profit/Loss Account Profit",               "",   "System.String", WinAccountID);
                AddRowToDataTable("_DefaultM", "Closing Balance Account Loss",                     "",   "System.String", ResultAccountID);
                AddRowToDataTable("_DefaultN", "Closing Profit/Loss Account Loss",                 "",   "System.String", LoseAccountID);
                           
                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Proposes waiting accounts, fills in missing wording in the dossier's language, and
        /// proposes digit-only replacements for non-numeric general account ids.
        /// </summary>
        public void ValidationGenerals()
        {
            String DossierID = string.Empty;
            String GeneralId = string.Empty;

            try
            {
                // A GeneralAcct table already present means this check already ran.
                if (DsData.Tables.Contains("GeneralAcct")) return;

                CreateDataTable("GeneralAcct");                
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

                string RootWaitingCust      = "499";
                               
                // The comparison is done on the GeneralID text, so "5" and "4990" both count as >=
                // "499" while "45" does not. TOP 1 with no ORDER BY takes whichever matching row
                // the database returns first.
                string Query       = string.Format("SELECT TOP 1 GeneralID FROM D_AcctGeneral WHERE GeneralID >= '{0}' AND Type = 0", RootWaitingCust);

                _DtWorkData = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }

                foreach (DataRow dr in _DtWorkData.Rows)
                {
                    GeneralId = string.Format("{0}", dr["GeneralID"]);
                    // The same account is suggested for both the customer and the supplier waiting
                    // rows. If no account matches, neither row is added, and IsValidDataTable then
                    // skips both waiting-account checks.
                    AddRowToDataTable("_WAITINGCUST", "Waiting Account Customer", "", "System.String", GeneralId);
                    AddRowToDataTable("_WAITINGSUPP", "Waiting Account Supplier", "", "System.String", GeneralId);
                }

                Query       = "SELECT GeneralID, WordingFR, WordingNL, WordingUS, WordingGR FROM D_AcctGeneral";

                _DtWorkData = new DataTable();                
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }         
                foreach (DataRow dr in _DtWorkData.Rows)
	            {
                    DossierID = string.Format("{0}", dr["GeneralID"]);

                    // Only the wording column of the dossier's language is tested. Any other
                    // language value leaves wording unchecked, and a blank wording gets the
                    // suggestion "Unknown".
                    switch (_ValidationDossierItem.ValidationParamConnection.Language)
                    {
                        case enumLanguage.French:
                            if (string.Format("{0}", dr["WordingFR"]) == string.Empty) AddRowToDataTable(DossierID, "DefaultWording",    string.Format("{0}", dr["WordingFR"]), "System.String", "Unknown");
                            break;
                        case enumLanguage.Dutch:
                            if (string.Format("{0}", dr["WordingNL"]) == string.Empty) AddRowToDataTable(DossierID, "DefaultWording",    string.Format("{0}", dr["WordingNL"]), "System.String", "Unknown");
                            break;
                        case enumLanguage.English:
                            if (string.Format("{0}", dr["WordingUS"]) == string.Empty) AddRowToDataTable(DossierID, "DefaultWording",    string.Format("{0}", dr["WordingUS"]), "System.String", "Unknown");
                            break;
                        case enumLanguage.German:
                            if (string.Format("{0}", dr["WordingGR"]) == string.Empty) AddRowToDataTable(DossierID, "DefaultWording",    string.Format("{0}", dr["WordingGR"]), "System.String", "Unknown");
                            break;                                
                        default:
                            break;
                    }                                        

                    // IsNumeric accepts anything Double.Parse accepts in the current culture, so
                    // ids such as "1E3" or " 600 " are not flagged.
                    if (!IsNumeric(string.Format("{0}", dr["GeneralID"])))
                    {
                        GeneralId                = string.Format("{0}", dr["GeneralID"]);
                        char[] temp              = GeneralId.ToCharArray();
                        // Keeps only the digit characters. For example, "60A1" gives the
                        // suggestion "601", and an id with no digits at all gives an empty
                        // suggestion.
                        temp                     = Array.FindAll<char>(temp, (c => (char.IsDigit(c))));
                        GeneralId                = new string(temp);
                        AddRowToDataTable(DossierID, "GeneralID",         string.Format("{0}", dr["GeneralID"]), "System.String", GeneralId);
                    }  
                }
                
                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Checks VAT codes for the current accounting year in three steps. It proposes new keys
        /// for duplicated codes and proposes account 411-or-above for codes whose VAT accounts are
        /// missing.
        /// </summary>
        public void ValidationVATCodes()
        {
            string DossierID    = string.Empty;
            string JrnlType     = string.Empty;
            string JrnlSubType  = string.Empty;
            DataTable dtTmp     = null;
            string GeneralId    = string.Empty;
            string Suggestion   = string.Empty;

            try
            {
                // A VATCodes table already present means this check already ran.
                if (DsData.Tables.Contains("VATCodes")) return;

                CreateDataTable("VATCodes");                
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);                
                
                // Returns each VATCode that appears on more than one row of the year's table.
                string Query    = string.Format("select VATCode FROM A_{0}_VATCode group by VATCode having count(*) > 1", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                dtTmp           = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(dtTmp);
                }
                
                if (dtTmp.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtTmp.Rows)
                    {
                        DossierID   = string.Format("{0}", dr["VATCode"]);
                        // Each duplicated code is fetched again with a parameter to get its
                        // journal type and subtype. Every matching row then gets a NewKey
                        // suggestion that joins the three values, so code "21", type "1" and
                        // subtype "0" give "2110".
                        Query       = string.Format("SELECT VATCode, JrnlType, JrnlSubType FROM A_{0}_VATCode WHERE VATCode = ?", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                        _DtWorkData = new DataTable();
                        using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                        {
                            adapter.SelectCommand.Parameters.AddWithValue("@VATCode", DossierID);
                            adapter.Fill(_DtWorkData);
                        }

                        foreach (DataRow drW in _DtWorkData.Rows)
                        {
                            DossierID     = string.Format("{0}", drW["VATCode"]);
                            JrnlType      = string.Format("{0}", drW["JrnlType"]);
                            JrnlSubType   = string.Format("{0}", drW["JrnlSubType"]);
                            Suggestion    = string.Format("{0}{1}{2}", DossierID, JrnlType, JrnlSubType);
                            AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "NewKey", string.Empty, "System.String", Suggestion);
                        }
                    }
                }

                // Lower bound for the account suggested when VAT accounts are missing; it is
                // compared as text, like the waiting-account bound.
                string Generic = "411";

                // Selects codes whose deductible, credit and non-deductible accounts are all
                // blank, NULL or '000', and whose VatType is outside 2 to 7.
                Query = string.Format("select VATCode, JrnlType, JrnlSubType FROM A_{0}_VATCode WHERE (VATDAcctID = '' OR VATDAcctID IS NULL OR VATDAcctID = '000') AND (VATCAcctID = '' OR VATCAcctID IS NULL OR VATCAcctID = '000') AND (VATNDAcctID = '' OR VATNDAcctID IS NULL OR VATNDAcctID = '000') AND ( VatType not between 2 and 7)", General_Class.ZeroUp(General_Class._AccountingYear, 2)); 
                dtTmp = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(dtTmp);
                }

                if (dtTmp.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtTmp.Rows)
                    {
                        DossierID = string.Format("{0}", dr["VATCode"]);
                        JrnlType = string.Format("{0}", dr["JrnlType"]);
                        JrnlSubType = string.Format("{0}", dr["JrnlSubType"]);

                        // Journal type and sub type must be numeric
                        Convert.ToInt16(JrnlType);
                        // The parsed values are discarded. A type or subtype that is not numeric,
                        // including an empty one from NULL, throws FormatException, which is
                        // wrapped as UnexpectedException and abandons the whole check before the
                        // table is added.
                        Convert.ToInt16(JrnlSubType);

                        // This query does not depend on the current code, so every listed code
                        // receives the same suggested account. If no account matches, no row is
                        // added for that code.
                        Query = string.Format("SELECT TOP 1 GeneralID FROM D_AcctGeneral WHERE GeneralID >= '{0}' AND Type = 0", Generic);
                        _DtWorkData = new DataTable();
                        using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                        {
                            adapter.Fill(_DtWorkData);
                        }

                        foreach (DataRow drW in _DtWorkData.Rows)
                        {
                            GeneralId = string.Format("{0}", drW["GeneralID"]);
                            // Each code gets one row, displayed as code:type:subtype, suggesting
                            // the single account found.
                            AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "VATAcctID", string.Empty, "System.String", GeneralId);
                        }
                    }
                }

                // Selects codes with VATType 2 to 7 and a zero rate whose deductible and credit
                // accounts are both blank, NULL or '000'.
                Query = string.Format("select VATCode, JrnlType, JrnlSubType FROM A_{0}_VATCode WHERE (VATDAcctID = '' OR VATDAcctID IS NULL OR VATDAcctID = '000') AND (VATCAcctID = '' OR VATCAcctID IS NULL OR VATCAcctID = '000') AND ( VatRate = 0) AND ( VATType between 2  AND 7)", General_Class.ZeroUp(General_Class._AccountingYear, 2)); 
                dtTmp = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(dtTmp);
                }

                if (dtTmp.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtTmp.Rows)
                    {
                        DossierID = string.Format("{0}", dr["VATCode"]);
                        JrnlType = string.Format("{0}", dr["JrnlType"]);
                        JrnlSubType = string.Format("{0}", dr["JrnlSubType"]);

                        // Journal type and sub type must be numeric
                        Convert.ToInt16(JrnlType);
                        Convert.ToInt16(JrnlSubType);

                        Query = string.Format("SELECT TOP 1 GeneralID FROM D_AcctGeneral WHERE GeneralID >= '{0}' AND Type = 0", Generic);
                        _DtWorkData = new DataTable();
                        using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                        {
                            adapter.Fill(_DtWorkData);
                        }

                        foreach (DataRow drW in _DtWorkData.Rows)
                        {
                            GeneralId = string.Format("{0}", drW["GeneralID"]);
                            // This branch adds two rows per code, one for the deductible account
                            // and one for the credit account, both suggesting the same general
                            // account.
                            AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "VATDAcctID", string.Empty, "System.String", GeneralId);
                            AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "VATCAcctID", string.Empty, "System.String", GeneralId);
                        }

                    }
                }

                
                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Creates an empty DueDates table and adds it, so later calls skip this check and
        /// IsValidDataTable finds no rows to check.
        /// </summary>
        public void ValidationDueDates()
        {            
            try
            {
                if (DsData.Tables.Contains("DueDates")) return; 
                
                CreateDataTable("DueDates");                
                _DsData.Tables.Add(_DtData);                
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
        /// Checks the year's journals in four steps: duplicated journal ids, type 1 and 2 journals
        /// with subtype 0 that need splitting, bank journals without bank numbers, and the
        /// document-number year digits of every journal. It then appends two fixed advanced-journal
        /// rows.
        /// </summary>
        public void ValidationJournals()
        {
            string DossierID            = string.Empty;
            string JrnlType             = string.Empty;
            string JrnlSubType          = string.Empty;
            string BankFormat           = string.Empty;
            string BankNum              = string.Empty;
            string IBAN                 = string.Empty;
            DataTable dtTmp             = null;
            DataTable dtTmpBBAN         = null;
            string DisplayKey           = string.Empty;
            string Suggestion           = string.Empty;
            DataRow[] rows;
            int iLen = 0;

            try
            {
                // A Journals table already present means this check already ran.
                if (DsData.Tables.Contains("Journals")) return;

                CreateDataTable("Journals");                
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);

                string Query    = string.Format("select JrnlID FROM A_{0}_Journal group by JrnlID having count(*) > 1", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                dtTmp           = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(dtTmp);
                }

                if (dtTmp.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtTmp.Rows)
                    {
                        DossierID   = string.Format("{0}", dr["JrnlID"]);
                        // Each duplicated JrnlID is fetched again with a parameter. Every matching
                        // row gets a NewKey suggestion made of id, type and subtype, so "V", "1"
                        // and "0" give "V10".
                        Query       = string.Format("SELECT JrnlID, Type, SubType FROM A_{0}_Journal WHERE JrnlID = ?", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                        _DtWorkData = new DataTable();
                        using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                        {
                            adapter.SelectCommand.Parameters.AddWithValue("@JrnlID", DossierID);
                            adapter.Fill(_DtWorkData);
                        }

                        foreach (DataRow drW in _DtWorkData.Rows)
                        {
                            DossierID   = string.Format("{0}", drW["JrnlID"]);
                            JrnlType    = string.Format("{0}", drW["Type"]);
                            JrnlSubType = string.Format("{0}", drW["SubType"]);
                            Suggestion  = string.Format("{0}{1}{2}", DossierID, JrnlType, JrnlSubType);
                            AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "NewKey", string.Empty, "System.String", Suggestion);
                        }
                    }
                }

                // Selects type 1 or 2 journals whose subtype is 0. Each is meant to end up with
                // two keys, ending in 1 and 2.
                Query    = string.Format("select JrnlID, Type, SubType FROM A_{0}_Journal where ((Type = 1 OR Type = 2) And SubType = 0)", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                _DtWorkData = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(_DtWorkData);
                }

                if (_DtWorkData.Rows.Count > 0)
                {
                    foreach (DataRow dr in _DtWorkData.Rows)
                    {
                        DossierID = string.Format("{0}", dr["JrnlID"]);
                        JrnlType = string.Format("{0}", dr["Type"]);
                        JrnlSubType = string.Format("{0}", dr["SubType"]);
                        Suggestion = string.Format("{0}{1}{2}", DossierID, JrnlType, JrnlSubType);

                        // Two or more rows already in the table for this id means the first step
                        // listed it as a duplicate. Those rows have their DisplayKey and
                        // Suggestion rewritten to id plus type plus "1".
                        rows = _DtData.Select(string.Format("KeyId1 = '{0}'", DossierID));
                        if (rows.Length >= 2)
                        {
                            //The journal id has already been added, but has a different type. 
                            foreach (DataRow drRow in rows)
                            {
                                // For example, duplicated id "V" with types 1 and 2 ends with
                                // DisplayKeys "V:1:1" and "V:2:1" and Suggestions "V11" and "V21".
                                drRow["DisplayKey"] = string.Format("{0}:{1}:{2}", drRow["KeyId1"], drRow["KeyId2"], 1);
                                drRow["Suggestion"] = string.Format("{0}{1}{2}",   drRow["KeyId1"], drRow["KeyId2"], 1);
                            }
                        }
                        else
                        {
                            // For id "VEN" with type "1", this adds a NewKey row with DisplayKey
                            // "VEN:1:1" and Suggestion "VEN11", then a SplitJrnl row with
                            // "VEN:1:2" and "VEN12". Both rows overwrite the DisplayKey that
                            // AddRowToDataTable set from the subtype.
                            DisplayKey = string.Format("{0}:{1}:{2}", DossierID, JrnlType,1);
                            Suggestion = string.Format("{0}", string.Concat(DossierID, JrnlType, 1));
                            DataRow rowNew = AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "NewKey", string.Empty, "System.String", Suggestion);
                            rowNew["DisplayKey"] = DisplayKey;
                            rowNew["Suggestion"] = Suggestion;

                            DisplayKey = string.Format("{0}:{1}:{2}", DossierID, JrnlType, 2);
                            Suggestion = string.Format("{0}", string.Concat(DossierID, JrnlType, 2));
                            DataRow rowSplit = AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "SplitJrnl", string.Empty, "System.String", Suggestion);
                            rowSplit["DisplayKey"] = DisplayKey;
                            rowSplit["Suggestion"] = Suggestion;
                            
                        }
                    }
                }

                // Selects bank journals, type 4 with subtype 0, that lack a BankNum or an IBAN.
                Query = string.Format("select JrnlID, Type, SubType, BankFormat, BankNum, IBAN FROM A_{0}_Journal where type = 4 and SubType = 0 AND ((BankNum = '' OR BankNum IS NULL) OR (IBAN = '' OR IBAN IS NULL))", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                dtTmp = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(dtTmp);
                }

                if (dtTmp.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtTmp.Rows)
                    {
                        DossierID   = string.Format("{0}", dr["JrnlID"]);
                        JrnlType    = string.Format("{0}", dr["Type"]);
                        JrnlSubType = string.Format("{0}", dr["SubType"]);
                        BankFormat  = string.Format("{0}", dr["BankFormat"]);
                        BankNum     = string.Format("{0}", dr["BankNum"]);
                        IBAN        = string.Format("{0}", dr["IBAN"]);

                        // A journal already in the table with the same id, type and subtype is
                        // skipped, so journals flagged by the earlier steps get no bank rows.
                        rows = _DtData.Select(string.Format("KeyId1 = '{0}' AND (KeyId2 = '{1}' OR KeyId2 = '{1}') AND KeyId3 = '{2}'", DossierID, JrnlType, JrnlSubType));
                        if (rows.Length <= 0)
                        {
                            // The first row of D_BankAccounts supplies both suggestions. When that
                            // table is empty, the missing fields still get rows, with empty
                            // suggestions.
                            Query       = "SELECT TOP 1 [AccountBBAN], [AccountIBAN] FROM D_BankAccounts";
                            dtTmpBBAN = new DataTable();
                            using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                            {
                                adapter.Fill(dtTmpBBAN);
                            }
                            foreach (DataRow drW in dtTmpBBAN.Rows)
                            {
                                if (BankNum == string.Empty)    AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "BankNum", string.Empty, "System.String", string.Format("{0}", drW["AccountBBAN"].ToString()));
                                if (IBAN == string.Empty)       AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "IBAN",    string.Empty, "System.String", string.Format("{0}", drW["AccountIBAN"].ToString()));
                            }
                            if (dtTmpBBAN.Rows.Count == 0)
                            {
                                if (BankNum == string.Empty)    AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "BankNum", string.Empty, "System.String", string.Format("{0}", ""));
                                if (IBAN == string.Empty)       AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "IBAN",    string.Empty, "System.String", string.Format("{0}", ""));  
                            }
                        }
                    }
                }

                // Lists every journal id of the year in order. Each id is then queried again with
                // a parameter to read its type, subtype and doc value.
                Query = string.Format("select JrnlID FROM A_{0}_Journal order by JrnlID", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                dtTmp = new DataTable();
                using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                {
                    adapter.Fill(dtTmp);
                }

                if (dtTmp.Rows.Count > 0)
                {
                    foreach (DataRow dr in dtTmp.Rows)
                    {
                        DossierID = string.Format("{0}", dr["JrnlID"]);
                        Query = string.Format("SELECT JrnlID, Type, SubType, doc FROM A_{0}_Journal WHERE JrnlID = ?", General_Class.ZeroUp(General_Class._AccountingYear, 2));
                        _DtWorkData = new DataTable();
                        using (OleDbDataAdapter adapter = new OleDbDataAdapter(Query, _ValidationEngine.ConnectionDossier))
                        {
                            adapter.SelectCommand.Parameters.AddWithValue("@JrnlID", DossierID);
                            adapter.Fill(_DtWorkData);
                        }

                        foreach (DataRow drW in _DtWorkData.Rows)
                        {
                            DossierID = string.Format("{0}", drW["JrnlID"]);
                            JrnlType = string.Format("{0}", drW["Type"]);
                            JrnlSubType = string.Format("{0}", drW["SubType"]);

                            // The suggestion is the number of characters in doc beyond six. A doc
                            // of 8 characters gives "2", and one of 6 or fewer characters,
                            // including an empty or NULL doc, gives "0".
                            iLen = drW["doc"].ToString().Length - 6;
                            if (iLen > 0)
                            {
                                Suggestion = iLen.ToString();
                            }
                            else
                            {
                                Suggestion = "0";
                            }

                            AddRowToDataTable(DossierID, JrnlType, JrnlSubType, "Year numbers in Doc", string.Empty, "System.String", Suggestion);
                        }
                    }
                }

                
                // Two fixed rows suggest the journal codes "ADVS" and "ADVP" for advanced sales
                // and purchases, with their Values left empty.
                AddRowToDataTable("_SALESADVANCED", "Advanced Sales Journal", "", "System.String", "ADVS");
                AddRowToDataTable("_PURCHASEADVANCED", "Advanced Purchase Journal", "", "System.String", "ADVP");

                _DsData.Tables.Add(_DtData);
                _ValidationEngine.CloseConnectionDossier();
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
        /// Like ValidationDueDates, this only adds an empty Periods table so the check counts as
        /// done.
        /// </summary>
        public void ValidationPeriods()
        {            
            try
            {
                if (DsData.Tables.Contains("Periods")) return;

                CreateDataTable("Periods");                
                _DsData.Tables.Add(_DtData);                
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
        /// Replaces _DtData with a new empty table under the given name. The rows of the previous
        /// table are left untouched, whether or not that table was already added to the set.
        /// </summary>
        private void CreateDataTable(string tableName)
        {
            try
            {
                _DtData = new DataTable(tableName);
                // DossierId is an Int32 column, so the JallavioDossierID assigned by
                // AddRowToDataTable must convert to an integer. The other eight columns hold
                // strings.
                _DtData.Columns.Add("DossierId",    Type.GetType("System.Int32"));
                _DtData.Columns.Add("KeyId1",       Type.GetType("System.String"));
                _DtData.Columns.Add("KeyId2",       Type.GetType("System.String"));
                _DtData.Columns.Add("KeyId3",       Type.GetType("System.String"));
                _DtData.Columns.Add("Field",        Type.GetType("System.String"));
                _DtData.Columns.Add("Value",        Type.GetType("System.String"));
                _DtData.Columns.Add("ValueType",    Type.GetType("System.String"));
                _DtData.Columns.Add("DisplayKey",   Type.GetType("System.String"));
                _DtData.Columns.Add("Suggestion",   Type.GetType("System.String"));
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
        /// Adds a row keyed by up to three values and returns it, so callers can overwrite
        /// DisplayKey or Suggestion. The DisplayKey joins the three keys with colons, so keys
        /// ("21", "1", "0") give "21:1:0".
        /// </summary>
        private DataRow AddRowToDataTable(string keyId1, string keyId2, string keyId3, string field, string value, string valueType, string suggestion)
        {        
            try
            {
                DataRow row = _DtData.NewRow();
                row["DossierId"] = _ValidationDossierItem.ValidationParamConnection.JallavioDossierID;
                row["KeyId1"] = keyId1;
                row["KeyId2"] = keyId2;
                row["KeyId3"] = keyId3;
                row["Field"] = field;
                row["Value"] = value;
                row["ValueType"] = valueType;
                row["DisplayKey"] = string.Format("{0}:{1}:{2}", keyId1, keyId2, keyId3);
                row["Suggestion"] = suggestion;
                _DtData.Rows.Add(row);
                return row;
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
        /// Single-key form: KeyId2 and KeyId3 are empty and the DisplayKey is the key alone, so
        /// "_DefaultB" displays as "_DefaultB".
        /// </summary>
        private DataRow AddRowToDataTable(string keyId1, string field, string value,string valueType,string suggestion)
        {
            try
            {
                DataRow row = _DtData.NewRow();                
                row["DossierId"]    = _ValidationDossierItem.ValidationParamConnection.JallavioDossierID;
                row["KeyId1"]       = keyId1;
                row["KeyId2"]       = string.Empty;
                row["KeyId3"]       = string.Empty;
                row["Field"]        = field;
                row["Value"]        = value;
                row["ValueType"]    = valueType;
                row["DisplayKey"]   = string.Format("{0}", keyId1);
                row["Suggestion"]   = suggestion;
                _DtData.Rows.Add(row);
                return row;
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
        /// Adds a copy of a row to _DtData, replacing only DisplayKey and Suggestion. Each column
        /// of _DtData is read from the source row by name, so a source row that lacks one of those
        /// columns makes the indexer throw.
        /// </summary>
        private void CopyDataRow(DataRow row,String displayKeyValue,String suggestion)
        {
            try
            {
                DataRow newRow = _DtData.NewRow();

                foreach (DataColumn col in _DtData.Columns)
                {
                    if (col.ColumnName == "DisplayKey")
                    {
                        newRow[col.ColumnName] = displayKeyValue;
                    }
                    else if (col.ColumnName == "Suggestion")
                    {
                        newRow[col.ColumnName] = suggestion;
                    }
                    else
                    {
                        newRow[col.ColumnName] = row[col.ColumnName];
                    }
                }                               

                _DtData.Rows.Add(newRow);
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
        /// Get the first general account
        /// </summary>
        public string GetFirstGeneralAccount()
        {
            try
            {
                // Opens the dossier connection and returns the GeneralID of the first Type 0
                // account that the query yields.
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);                
                string commandTxt = "SELECT Top 1 GeneralID FROM D_AcctGeneral Where Type=0";
                OleDbCommand cmdMake = new OleDbCommand(commandTxt, _ValidationEngine.ConnectionDossier);
                OleDbDataReader drMake = null;
                drMake = cmdMake.ExecuteReader();
                while (drMake.Read())
                {
                    return drMake["GeneralID"].ToString();
                }
                drMake.Close();
                _ValidationEngine.CloseConnectionDossier();
                // With no Type 0 account, the reader and connection are closed and an empty string
                // is returned. ValidationDefaultParam then uses that empty string as its fallback
                // account.
                return "";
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
        /// Returns true when a general account with exactly this id exists. A null id is searched
        /// as an empty string, and the method opens and closes its own connection.
        /// </summary>
        public bool IsValidGeneralAccount(string GeneralAccount)
        {
            bool result = true;
            try
            {
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);
                string commandTxt = "SELECT GeneralID FROM D_AcctGeneral Where GeneralId=? ";
                OleDbCommand cmdMake = new OleDbCommand(commandTxt, _ValidationEngine.ConnectionDossier);
                cmdMake.Parameters.AddWithValue("@GeneralId", GeneralAccount ?? string.Empty);
                OleDbDataReader drMake = null;
                drMake = cmdMake.ExecuteReader();
                if (drMake.HasRows)
                {
                    drMake.Close();
                }
                else
                {
                    drMake.Close();
                    result = false;
                }
                _ValidationEngine.CloseConnectionDossier();
                return result;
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
        /// Throws ExpectedValidationException at the first broken rule. The empty-value test
        /// applies only to the named table. The waiting-account, GeneralID, split-supplier and
        /// VAT-key checks run on every call for whichever of those tables are present.
        /// </summary>
        public void IsValidDataTable(string tableName)
        {
            try
            {
                string GeneralId;
                DataRow[] rows;
                //Check if everything is filled
                if (_DsData.Tables.Contains(tableName))
                {
                    foreach (DataRow dr in _DsData.Tables[tableName].Rows)
                    {
                        // A Value that is empty or NULL fails, so any row whose Value was never
                        // filled in blocks the named table.
                        if (string.Format("{0}", dr["Value"]) == string.Empty)
                        {
                            throw new ExpectedValidationException("All fields must be filled");
                        }
                    }
                }

                //Check if the waiting account customer and supplier are correct
                if (_DsData.Tables.Contains("GeneralAcct"))
                {
                    // Both waiting-account values must name existing general accounts; when the
                    // rows are absent the test is skipped.
                    rows = _DsData.Tables["GeneralAcct"].Select("KeyId1 = '_WAITINGCUST'");
                    if (rows.Length > 0)
                    {                        
                        GeneralId = rows[0]["Value"].ToString();
                        if (!IsValidGeneralAccount(GeneralId))
                        {
                            throw new ExpectedValidationException("Waiting Account not correct");
                        }
                    }

                    rows = _DsData.Tables["GeneralAcct"].Select("KeyId1 = '_WAITINGSUPP'");
                    if (rows.Length > 0)
                    {
                        GeneralId = rows[0]["Value"].ToString();
                        if (!IsValidGeneralAccount(GeneralId))
                        {
                            throw new ExpectedValidationException("Waiting Account not correct");
                        }
                    }

                    // Each proposed GeneralID must not already exist as an account and must appear
                    // only once among GeneralID rows. For example, two rows both set to "601" make
                    // the Select return two rows and throw.
                    foreach (DataRow dr in _DsData.Tables["GeneralAcct"].Select("Field ='GeneralID'"))
                    {
                        if (IsValidGeneralAccount(dr["Value"].ToString()))
                        {
                            throw new ExpectedValidationException("The Id is not correct :" + dr["Value"].ToString() + " . A General account with this ID already exists");
                        }
                        else
                        {
                            if (dr["Value"].ToString() != "")
                            {
                                rows = _DsData.Tables["GeneralAcct"].Select(string.Format("Field ='GeneralID' and Value = '{0}'", dr["Value"].ToString())); 
                                if (rows.Length > 1)
                                {
                                    throw new ExpectedValidationException("The Id is not correct :" + dr["Value"].ToString() + " . A General account with this ID is used more than once");  
                                }
                            }
                        }
                    }
                }

                if (_DsData.Tables.Contains("SplitCustSupp"))
                {
                    // Each proposed supplier id must match no current customer and no current
                    // supplier, and must be unique among SuppID rows. IsValidCustomer and
                    // IsValidSupplier return false when a matching record exists.
                    foreach (DataRow dr in _DsData.Tables["SplitCustSupp"].Select("Field ='SuppID'"))
                    {
                        if (!IsValidCustomer(dr["Value"].ToString()))
                        {
                            throw new ExpectedValidationException("The Id is not correct :" + dr["Value"].ToString() + " . A Customer with this ID already exists");
                        }
                        if (!IsValidSupplier(dr["Value"].ToString()))
                        {
                            throw new ExpectedValidationException("The Id is not correct :" + dr["Value"].ToString() + " . A Supplier with this ID already exists");
                        }

                        if (dr["Value"].ToString() != "")
                        {
                            rows = _DsData.Tables["SplitCustSupp"].Select(string.Format("Field ='SuppID' and Value = '{0}'", dr["Value"].ToString())); 
                            if (rows.Length > 1)
                            {
                                throw new ExpectedValidationException("The Id is not correct :" + dr["Value"].ToString() + " . A account with this ID is used more than once");  
                            }
                        }
                    }
                }

               //Check VATCodes checker
                if (_DsData.Tables.Contains("VatCodes"))
                {
                    // Each non-empty NewKey value in the VAT table must be unique, so two
                    // duplicated codes both renamed to "2110" are rejected.
                    foreach (DataRow dr in _DsData.Tables["VatCodes"].Select("Field ='NewKey'"))
                    {
                        
                        if (dr["Value"].ToString() != "")
                        {
                            rows = _DsData.Tables["VatCodes"].Select(string.Format("Field ='NewKey' and Value = '{0}'", dr["Value"].ToString()));
                            if (rows.Length > 1)
                            {
                                throw new ExpectedValidationException("The Id is not correct :" + dr["Value"].ToString() + " . A account with this ID is used more than once");
                            }
                        }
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

        /// <summary>
        /// Returns true when no customer has this id, which is the opposite sense to
        /// IsValidGeneralAccount. A null id is searched as an empty string.
        /// </summary>
        public bool IsValidCustomer(string Customer)
        {
            bool result = true;
            try
            {
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);
                string commandTxt = "SELECT CustID FROM D_AcctCustomer Where CustID=? ";
                OleDbCommand cmdMake = new OleDbCommand(commandTxt, _ValidationEngine.ConnectionDossier);
                cmdMake.Parameters.AddWithValue("@CustID", Customer ?? string.Empty);
                OleDbDataReader drMake = null;
                drMake = cmdMake.ExecuteReader();
                if (drMake.HasRows)
                {
                    drMake.Close();
                    result = false;
                }
                else
                {
                    drMake.Close();
                }
                _ValidationEngine.CloseConnectionDossier();
                return result;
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
        /// Returns true when no supplier has this id. It opens and closes its own connection, like
        /// IsValidCustomer.
        /// </summary>
        public bool IsValidSupplier(string Supplier)
        {
            bool result = true;
            try
            {
                _ValidationEngine.InitConnectionDossier(_ValidationDossierItem);
                string commandTxt = "SELECT SuppID FROM D_AcctSupplier Where SuppId=? ";
                OleDbCommand cmdMake = new OleDbCommand(commandTxt, _ValidationEngine.ConnectionDossier);
                cmdMake.Parameters.AddWithValue("@SuppId", Supplier ?? string.Empty);
                OleDbDataReader drMake = null;
                drMake = cmdMake.ExecuteReader();
                if (drMake.HasRows)
                {
                    drMake.Close();
                    result = false;
                }
                else
                {
                    drMake.Close();
                }
                _ValidationEngine.CloseConnectionDossier();
                return result;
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
        /// Null and DateTime values give false, and the boxed numeric types and Boolean give true.
        /// Anything else is tested by whether Double.Parse accepts its text in the current culture,
        /// so "12" and "1E3" give true while "12a" gives false.
        /// </summary>
        public static bool IsNumeric(object Expression)
        {
            // Returns True if Expression can be evaluated as a number
            try
            {
                if (Expression == null || Expression is DateTime)
                    return false;

                if (Expression is Int16 || Expression is Int32 || Expression is Int64 || Expression is Decimal || Expression is Single || Expression is Double || Expression is Boolean)
                {
                    return true;
                }                

                try
                {
                    if (Expression is string)
                    {
                        Double.Parse(Expression as string); 
                    }
                    else
                    {
                        Double.Parse(Expression.ToString());
                    }
                    return true;
                }
                catch
                { } // just dismiss errors but return false
                return false;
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
    }
}
