/*
 * Normalises a VAT number to a country ID and its stored form, checking the length and character
 * layout for each country. GetVATNumber passes the input to GetVATNumberAndFormat, which writes
 * both results into the instance fields by reference. It then copies them into a new
 * VATNumberReturn. Each call overwrites the previous result. Rejected input leaves both values
 * empty.
 */
using System;

namespace Talsatro.Software.ProSCAN
{
	/// <summary>
	/// Result pair; both fields are "" when the input was not recognised.
	/// </summary>
	[Serializable()] internal class VATNumberReturn
	{
		public string VATNumber = "";
		public string CountryID = "";
	}

	[Serializable()] internal class VATNumberConverter
	{
		private string m_sVATNumberIn = "";
		private string m_sVATNumberOut = "";
		private string m_sCountryID = "";

		public VATNumberConverter(string sVatNumber)
		{
			this.m_sVATNumberIn = sVatNumber;
		}

		/// <summary>
		/// The ref arguments are the instance fields themselves, so the returned object reflects
		/// this call only because it is built immediately afterwards.
		/// </summary>
		public VATNumberReturn GetVATNumber(string sVATNumber)
		{
			this.GetVATNumberAndFormat(sVATNumber, ref m_sVATNumberOut, ref m_sCountryID);
			VATNumberReturn myReturn = new VATNumberReturn();
			myReturn.CountryID = this.m_sCountryID;
			myReturn.VATNumber = this.m_sVATNumberOut;

			return myReturn;
		}

		public VATNumberReturn GetVATNumber()
		{
			return this.GetVATNumber(this.m_sVATNumberIn);
		}

		/// <summary>
		/// Input is uppercased, trimmed and reduced to letters and digits. All-digit input of 9 or
		/// 10 characters is taken as Belgian. Other input is dispatched on its first two letters.
		/// Most accepted forms are stored as digits only, without the country letters. A null input
		/// makes ToUpper throw, which is wrapped.
		/// </summary>
		private void GetVATNumberAndFormat(string sVatNumberIn, ref string sVatNumberOut, ref string sCountryID)
		{
			try
			{
				string sVatNumber = sVatNumberIn.ToUpper();
				string sNumbersOnly = "";
				double dblCheck = 0;

				{
					sVatNumber = sVatNumber.Trim();
					sVatNumber = Global_Class.StripToNumbersAndLetters(sVatNumber);

					// With C# precedence, the | binds tighter than &&, so this reads as numeric
					// AND length 9 or 10: 123456789 becomes BE, 0123456789.
					if (double.TryParse(sVatNumber, out dblCheck) && sVatNumber.Length == 9 | (sVatNumber.Length == 10))
					{
						sCountryID = "BE";
						if (sVatNumber.Length == 9)
						{
							sVatNumberOut = "0" + sVatNumber;
						}
						else
						{
							sVatNumberOut = sVatNumber;
						}
					}
					else
					{
						// Fewer than 3 characters cannot hold a country prefix plus a number, so
						// both results are cleared before Substring is reached.
						if (sVatNumber.Length < 3)
						{
							sCountryID = "";
							sVatNumberOut = "";
						}
						else
						{
							switch(sVatNumber.Substring(0,2).ToUpper())
							{
								case "BE" :
								case "BG" :
								case "CZ" :
								case "PL" :
								case "RO" :
								case "SK" :
								{
									sNumbersOnly = Global_Class.StripToNumbers(sVatNumber);
									if (sNumbersOnly.Length == 10)
									{
										sCountryID = sVatNumber.Substring(0,2);
										sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";

										// A Belgian number with 9 digits is padded: BE123456789
										// becomes BE0123456789, which then passes the 10-digit
										// check and yields 0123456789.
										if ((sVatNumber.Substring(0,2).ToUpper() == "BE") && (sNumbersOnly.Length == 9))
										{
											sVatNumber = "BE0" + Global_Class.StripToNumbers(sVatNumber);
											sNumbersOnly = Global_Class.StripToNumbers(sVatNumber);
										}

										if (sNumbersOnly.Length == 10)
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									break;
								}
								case "AT" :
								{
									// For these countries, the length is measured on everything
									// after the two-letter prefix, letters included, before any
									// stripping.
									sNumbersOnly = sVatNumber.Substring(2);
									if (sNumbersOnly.Length == 9 )
									{
										// For AT, the 9 characters after the prefix must begin
										// with "U"; the stored form keeps only the digits.
										if (sNumbersOnly.Substring(0,1) == "U")
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}
									break;
								}
								case "DE" :
								case "EE" :
								case "EL" :
								case "PT" :
								{
									sNumbersOnly = Global_Class.StripToNumbers(sVatNumber);
									if (sNumbersOnly.Length == 9)
									{
										sCountryID = sVatNumber.Substring(0,2);
										sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}

									break;
								}
								case "DK" :
								case "FI" :
								case "HU" :
								case "LU" :
								case "MT" :
								case "SI" :
								{
									sNumbersOnly = Global_Class.StripToNumbers(sVatNumber);
									if (sNumbersOnly.Length == 8)
									{
										sCountryID = sVatNumber.Substring(0,2);
										sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}

									break;
								}
								case "IT" :
								case "LV" :
								{
									sNumbersOnly = Global_Class.StripToNumbers(sVatNumber);
									if (sNumbersOnly.Length == 11)
									{
										sCountryID = sVatNumber.Substring(0,2);
										sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}

									break;
								}
								case "LT" :
								case "SE" :
								{
									sNumbersOnly = Global_Class.StripToNumbers(sVatNumber);
									if (sNumbersOnly.Length == 12)
									{
										sCountryID = sVatNumber.Substring(0,2);
										sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}

									break;
								}
								case "CY" :
								{
									sNumbersOnly = sVatNumber.Substring(2);
									if (sNumbersOnly.Length == 9 )
									{
										// Index 8 is the last of the 9 characters, so a Cypriot
										// number must end in "A".
										if (sNumbersOnly.Substring(8,1) == "A")
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}
									break;
								}
								case "ES" :
								{
									sNumbersOnly = sVatNumber.Substring(2);
									if (sNumbersOnly.Length == 9 )
									{
										// For ES, either the first or the last of the 9 characters
										// must be a letter.
										if ((Global_Class.IsLetter(sNumbersOnly.Substring(0,1)) == true) || (Global_Class.IsLetter(sNumbersOnly.Substring(8,1)) == true))
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}
									break;
								}
								case "FR" :
								case "GB" :
								{
									sNumbersOnly = sVatNumber.Substring(2);
									// FR needs 11 characters after the prefix; GB also accepts 9
									// or 12.
									if (sNumbersOnly.Length == 11 || (sVatNumber.Substring(0,2) == "GB" && (sNumbersOnly.Length == 9 || sNumbersOnly.Length == 12)))
									{
										if ((Global_Class.IsLetter(sVatNumber.Substring(0,1)) == true) && (Global_Class.IsLetter(sVatNumber.Substring(1,1)) == true))
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}
									break;
								}
								case "IE" :
								{
									sNumbersOnly = sVatNumber.Substring(2);
									if (sNumbersOnly.Length == 8 )
									{
										// For IE, the 8th and last character after the prefix must
										// be a letter.
										if (Global_Class.IsLetter(sNumbersOnly.Substring(7,1)) == true)
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = Global_Class.StripToNumbers(sVatNumber);
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}
									break;
								}
								case "NL" :
								{
									sNumbersOnly = sVatNumber.Substring(2);
									if (sNumbersOnly.Length == 12 )
									{
										// For NL, the 12 characters after the prefix must have a
										// letter at index 9. Unlike the other branches, the stored
										// form keeps those 12 characters, letter included.
										if (Global_Class.IsLetter(sNumbersOnly.Substring(9,1)) == true)
										{
											sCountryID = sVatNumber.Substring(0,2);
											sVatNumberOut = sNumbersOnly;
										}
										else
										{
											sCountryID = "";
											sVatNumberOut = "";
										}
									}
									else
									{
										sCountryID = "";
										sVatNumberOut = "";
									}
									break;
								}
								// Any prefix not listed is rejected with both outputs empty.
								default :
								{
									sCountryID = "";
									sVatNumberOut = "";
									break;
								}
							}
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
	}
}
