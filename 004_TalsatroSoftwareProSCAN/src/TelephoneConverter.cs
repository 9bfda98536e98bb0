/*
 * Converts a telephone number between national and international forms, using a fixed table of
 * international prefixes ("00" and "+") and a small table of country codes and national prefixes.
 * Both public conversions first call SetInternalVariables, which decides whether the number starts
 * with an international prefix and keeps a stripped copy. The conversions then read that shared
 * state. NationalNumber works out the country from the digits after the prefix.
 * InternationalNumber needs the country ID given to the constructor or to CountryID for numbers
 * without a prefix. Unexpected exceptions from any method surface as UnexpectedProSCANException,
 * and exceptions that are already of that type are rethrown unchanged.
 */
using System;
using System.Data;
using System.Windows.Forms;

namespace Talsatro.Software.ProSCAN
{
    [Serializable()] 
	internal class TelephoneConverter
	{
		private bool m_bCanConvertToInternational = false;
		/// <summary>
		/// Set by each classification to whether a prefix was matched, or a bare country code was
		/// found while scanning without a prefix. Both conversions read it right after
		/// SetInternalVariables refreshes it.
		/// </summary>
		private bool m_bInternationNumber = false;	
		/// <summary>
		/// When true, a number with no "00" or "+" still counts as international if its leading
		/// digits resolve to a country in the table.
		/// </summary>
		private bool m_bScanCountryCodesWithoutInternatiolPrefix = false;

		/// <summary>
		/// Built by GetPrefixTable in every constructor. Its row order sets both the order in which
		/// prefixes are matched and the order of the strings InternationalNumber returns.
		/// </summary>
		private System.Data.DataTable m_dtPrefixs;	//derived
		/// <summary>
		/// One row per country, holding the dialling code, the country ID and the national trunk
		/// prefix. GetCountryCode, GetNationalPrefix and GetCountryIDProc query it.
		/// </summary>
		private MyDataTable m_dtCountryCodes; //given

		private string m_sNumber = "";
		private string m_sNumberStripped = "";
		private string m_sCountryID = "";
		
		/// <summary>
		/// Holds the matched international prefix, or "" when none was found or when only a bare
		/// country code was recognised; later code uses its length as an offset into
		/// m_sNumberStripped.
		/// </summary>
		private string m_sPrefixFound = "";
		private string m_sCountryCodeFound = "";
		private string m_sNationalPrefixFound = "";


		public TelephoneConverter()
		{
			this.m_sNumber = "";
			this.m_sCountryID = "";

			this.m_dtPrefixs = this.GetPrefixTable();
			this.m_dtCountryCodes = this.GetCountryTable();
		}


		public TelephoneConverter(string sNumber)
		{
			this.m_sNumber = sNumber;
			this.m_sCountryID = "";

			this.m_dtPrefixs = this.GetPrefixTable();
			this.m_dtCountryCodes = this.GetCountryTable();
		}

		public TelephoneConverter(string sNumber, string sCountryID)
		{
			this.m_sNumber = sNumber;
			this.m_sCountryID = sCountryID;

			this.m_dtPrefixs = this.GetPrefixTable();
			this.m_dtCountryCodes = this.GetCountryTable();
		}

		public void ScanCountryCodesWithoutInternatiolPrefix(bool sScan)
		{
			this.m_bScanCountryCodesWithoutInternatiolPrefix = sScan;
		}

		public bool ScanCountryCodesWithoutInternatiolPrefix()
		{
			return this.m_bScanCountryCodesWithoutInternatiolPrefix;
		}

		public void CountryID(string sCountryID)
		{
			this.m_sCountryID = sCountryID;
		}

		public string CountryID()
		{
			return this.m_sCountryID;
		}

		/// <summary>
		/// An empty number gives "". A number without a prefix comes back stripped but otherwise
		/// unchanged. An international number has its prefix and country code replaced by the
		/// country's national prefix.
		/// </summary>
		public string NationalNumber()
		{
			try
			{
				if (this.m_sNumber == "")
				{
					return "";
				}
				else
				{
					this.SetInternalVariables();

					if (!(this.m_bInternationNumber))
					{
						return this.m_sNumberStripped;
					}
					else
					{
						string sCountryIDFound = "";
						// Country detection runs only on the part after the matched prefix, so "+"
						// and "00" numbers resolve the same way.
						sCountryIDFound = this.GetCountryIDProc(this.m_sNumberStripped.Substring(this.m_sPrefixFound.Length, this.m_sNumberStripped.Length - this.m_sPrefixFound.Length));
						this.m_sNationalPrefixFound = this.GetNationalPrefix(sCountryIDFound);
						this.m_sCountryCodeFound = this.GetCountryCode(sCountryIDFound);

						if (sCountryIDFound != "")
						{
							// For the stripped number 0032470123456, prefix "00" and country BE
							// (code "32", national prefix "0") leave 470123456. That does not
							// start with "0", so the else branch returns 0470123456. With the US
							// empty national prefix, the test always passes and the digits after
							// the code are returned unchanged.
							if (this.m_sNumberStripped.Substring(this.m_sPrefixFound.Length + this.m_sCountryCodeFound.Length).Substring(0, this.m_sNationalPrefixFound.Length) == this.m_sNationalPrefixFound)
							{
								return this.m_sNumberStripped.Substring(this.m_sPrefixFound.Length + this.m_sCountryCodeFound.Length);
							}
							else
							{
								return this.m_sNationalPrefixFound + this.m_sNumberStripped.Substring(this.m_sPrefixFound.Length + this.m_sCountryCodeFound.Length);
							}
						}
						else
						{
							// No country matched, so the stripped number is returned with its
							// international prefix still in place.
							return this.m_sNumberStripped;
						}
					}
				}
			}
			catch (Exceptions.UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}

		/// <summary>
		/// The result has one entry per prefix-table row, in table order: for BE and 0470123456 it
		/// is 0032470123456 then +32470123456. An empty number yields a one-element array whose
		/// element is null, and an unresolvable number yields a one-element array with the stripped
		/// number.
		/// </summary>
		public string[] InternationalNumber()
		{
			try
			{
				string[] sReturn = new string[1];

				if (this.m_sNumber == "")
				{
					return sReturn;
				}
				else
				{
					this.SetInternalVariables();
					if (this.m_bInternationNumber)
					{
						sReturn = new string[this.m_dtPrefixs.Rows.Count];

						string sNumberLocal = "";
						// When the prefix is "" (bare country code found by scanning),
						// Substring(0, 0) equals "" and the whole stripped number is kept.
						if (this.m_sNumberStripped.Substring(0, this.m_sPrefixFound.Length) == this.m_sPrefixFound)
						{
							sNumberLocal = this.m_sNumberStripped.Substring(this.m_sPrefixFound.Length);
						}
						else
						{
							sNumberLocal = this.m_sNumberStripped;
						}

						for(int c = 0; c < this.m_dtPrefixs.Rows.Count; c++)
						{
							sReturn[c] = this.m_dtPrefixs.Rows[c]["Prefix"].ToString() + sNumberLocal;
						}
					}
					else
					{
						//set the countrycode first
						string sCountryIDFound = "";

						//now try and find the countryid
						sCountryIDFound = this.m_sCountryID;

						//now we can set the countrycode
						this.m_sCountryCodeFound = this.GetCountryCode(sCountryIDFound);
						this.m_sNationalPrefixFound = this.GetNationalPrefix(sCountryIDFound);

						// Both the country ID and its code must be known to build an international
						// form; otherwise the stripped number is returned alone.
						if ((this.m_sCountryCodeFound != "") && (sCountryIDFound !=""))
						{
							sReturn = new string[this.m_dtPrefixs.Rows.Count];

							string sNumberLocal = "";
							// The leading national trunk prefix is dropped before the country code
							// is added, so 0470123456 becomes 470123456 for BE.
							if (this.m_sNumberStripped.Substring(0, this.m_sNationalPrefixFound.Length) == this.m_sNationalPrefixFound)
							{
								sNumberLocal = this.m_sNumberStripped.Substring(this.m_sNationalPrefixFound.Length);
							}
							else
							{
								sNumberLocal = this.m_sNumberStripped;
							}

							for(int c = 0; c < this.m_dtPrefixs.Rows.Count; c++)
							{
								sReturn[c] = this.m_dtPrefixs.Rows[c]["Prefix"].ToString() + this.m_sCountryCodeFound + sNumberLocal;
							}
						}
						else
						{
							sReturn[0] = this.m_sNumberStripped;
						}
						
					}
				}

				return sReturn;
			}
			catch (Exceptions.UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}

		/// <summary>
		/// Refreshes only the prefix and flag fields, not the stripped number, and converts the "_"
		/// sentinel to "".
		/// </summary>
		public bool IsInternationalNumber()
		{
			try
			{
				this.m_sPrefixFound = this.IsInternationalNumber(this.m_sNumber);
				this.m_bInternationNumber = (this.m_sPrefixFound != "_") ? true : false;
				if (this.m_sPrefixFound == "_")
				{
					this.m_sPrefixFound = "";
				}

				return this.m_bInternationNumber;
			}
			catch (Exceptions.UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}

		}

		/// <summary>
		/// Refreshes the fields every conversion depends on. It must run before any use of
		/// m_sPrefixFound or m_sNumberStripped, because their offsets only match this pass's
		/// result.
		/// </summary>
		private void SetInternalVariables()
		{
			try
			{
				if (this.m_sCountryID == "")
				{
					this.m_bCanConvertToInternational = false;
				}
				else
				{
					this.m_bCanConvertToInternational = true;
				}

				// Classification looks at the number exactly as given, while the stripped copy is
				// made afterwards for the conversions.
				this.m_sPrefixFound = this.IsInternationalNumber(this.m_sNumber);
				this.m_bInternationNumber = (this.m_sPrefixFound != "_") ? true : false;
				if (this.m_sPrefixFound == "_")
				{
					this.m_sPrefixFound = "";
				}

				this.m_sNumberStripped = Global_Class.StripToNumbersAndPlus(this.m_sNumber);
			}
			catch (Exceptions.UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}

		private string GetCountryCode(string sCountryID)
		{
			try
			{
				// Single quotes are doubled so the ID cannot break the DataTable filter
				// expression. A null ID is treated as "". Only the first matching row is used.
				DataRow[] drs = this.m_dtCountryCodes.Select("CountryID = '" + (sCountryID ?? "").Replace("'", "''") + "'");
				if (drs.Length != 0)
				{
					return drs[0]["CountryCode"].ToString();
				}
				else
				{
					return "";
				}
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}

		private string GetNationalPrefix(string sCountryID)
		{
			try
			{
				DataRow[] drs = this.m_dtCountryCodes.Select("CountryID = '" + (sCountryID ?? "").Replace("'", "''") + "'");
				if (drs.Length != 0)
				{
					return drs[0]["NationalPrefix"].ToString();
				}
				else
				{
					return "";
				}
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}

		/// <summary>
		/// Returns the country ID whose code begins the given digits, or "" if none does.
		/// </summary>
		private string GetCountryIDProc(string sStrippedNumber)
		{
			try
			{
				string sTmp = "";
				DataRow[] drs;
				
				do
				{
					// The candidate prefix grows by one character per pass for as long as
					// SelectLeft returns more than one row. Substring throws once the prefix would
					// run past the number, and the catch below wraps that exception.
					sTmp = sStrippedNumber.Substring(0, sTmp.Length + 1);
					drs = this.m_dtCountryCodes.SelectLeft(sTmp, "CountryCode");
				}
				while (drs.Length > 1);

				// The search must end with exactly one row, and the number must begin with that
				// row's full code; a single partial match is therefore rejected.
				if (drs.Length == 1 && sStrippedNumber.StartsWith(drs[0]["CountryCode"].ToString(), StringComparison.Ordinal))
				{
					return drs[0]["CountryID"].ToString();
				}
				else
				{
					return "";
				}
			}
			catch (Exceptions.UnexpectedProSCANException)
			{
				throw;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}
		
		/// <summary>
		/// Returns the matched international prefix, or "" for a bare country code found while
		/// scanning, or the sentinel "_" when the number is not international. Callers map "_" to
		/// "".
		/// </summary>
		private string IsInternationalNumber(string sNumber)
		{
			string sReturn;

			try
			{
				int iPrefixLength;

				foreach (DataRow dr in this.m_dtPrefixs.Rows)
				{
					iPrefixLength = dr["Prefix"].ToString().Length;
					// Substring throws when the number is shorter than the prefix, and the catch
					// wraps that exception.
					if (sNumber.Substring(0, iPrefixLength) == dr["Prefix"].ToString())
					{
						return dr["Prefix"].ToString();
					}
				}

				if (this.m_bScanCountryCodesWithoutInternatiolPrefix && this.GetCountryIDProc(sNumber) != "")
				{
					sReturn = "";
				}
				else
				{ 
					sReturn = "_";
				}
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}

			return sReturn;
		}

		private DataTable GetPrefixTable()
		{
			try
			{
				DataTable dtReturn = new DataTable();
				dtReturn.Columns.Add("Prefix", System.Type.GetType("System.String"));

				DataRow dr = dtReturn.NewRow();
				dr["Prefix"] = "00";
				dtReturn.Rows.Add(dr);
			
				dr = dtReturn.NewRow();
				dr["Prefix"] = "+";
				dtReturn.Rows.Add(dr);

				return dtReturn;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}

		}

		/// <summary>
		/// Codes "352" and "3x" share a first digit, which is why GetCountryIDProc narrows the
		/// search one character at a time.
		/// </summary>
		private MyDataTable GetCountryTable()
		{
			try
			{
				MyDataTable dtReturn = new MyDataTable();
				dtReturn.Columns.Add("CountryCode", System.Type.GetType("System.String"));
				dtReturn.Columns.Add("CountryID", System.Type.GetType("System.String"));
				dtReturn.Columns.Add("NationalPrefix", System.Type.GetType("System.String"));

				DataRow dr = dtReturn.NewRow();
				dr["CountryCode"] = "32";
				dr["CountryID"] = "BE";
				dr["NationalPrefix"] = "0";
				dtReturn.Rows.Add(dr);

			
				dr = dtReturn.NewRow();
				dr["CountryCode"] = "31";
				dr["CountryID"] = "NL";
				dr["NationalPrefix"] = "0";
				dtReturn.Rows.Add(dr);

			
				dr = dtReturn.NewRow();
				dr["CountryCode"] = "352";
				dr["CountryID"] = "LU";
				dr["NationalPrefix"] = "0";
				dtReturn.Rows.Add(dr);

			
				dr = dtReturn.NewRow();
				dr["CountryCode"] = "33";
				dr["CountryID"] = "FR";
				dr["NationalPrefix"] = "0";
				dtReturn.Rows.Add(dr);

			
				dr = dtReturn.NewRow();
				dr["CountryCode"] = "30";
				dr["CountryID"] = "GR";
				dr["NationalPrefix"] = "0";
				dtReturn.Rows.Add(dr);

			
				dr = dtReturn.NewRow();
				// An empty national prefix means nothing is added or stripped when converting US
				// numbers.
				dr["CountryCode"] = "1";
				dr["CountryID"] = "US";
				dr["NationalPrefix"] = "";
				dtReturn.Rows.Add(dr);

			
				dr = dtReturn.NewRow();
				dr["CountryCode"] = "44";
				dr["CountryID"] = "GB";
				dr["NationalPrefix"] = "0";
				dtReturn.Rows.Add(dr);

				return dtReturn;
			}
			catch (Exception catchEx)
			{
				throw new Exceptions.UnexpectedProSCANException(catchEx);
			}
		}
	}
}
