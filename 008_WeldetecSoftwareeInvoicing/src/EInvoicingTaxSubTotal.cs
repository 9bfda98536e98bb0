/*
 * Represents one tax subtotal. The taxable amount and the tax amount are each held twice, as a
 * double and as text. Assigning the double also writes the text, formatted in invariant culture
 * with the number of decimals in NbDec. The text is produced only at the moment the double is
 * assigned, so NbDec must be set before the amounts. Changing NbDec later leaves the existing text
 * as it was. Clone returns an independent copy of every field.
 */
using System;
using System.Globalization;

using Weldetec.Software.eInvoicing.Exceptions;

namespace Weldetec.Software.eInvoicing
{
    public class EInvoicingTaxSubTotal : ICloneable
    {
        /// <summary>
        /// Each decimal count is kept next to its standard numeric format string; the NbDec and
        /// NbDec2 setters rebuild that string whenever the count changes.
        /// </summary>
        int _NbDec;
        int _NbDec2;
        string _FormatDec;
        string _FormatDec2;
        /// <summary>
        /// Each double is paired with the string field below it. Only the double's setter writes
        /// that string, so the two stay in step if the double is always set through its property.
        /// </summary>
        double _TaxTotal_TaxSubTotal_TaxableAmount_dbl;
        string _TaxTotal_TaxSubTotal_TaxableAmount;
        string _TaxTotal_TaxSubTotal_TaxableAmount_Currency;
        double _TaxTotal_TaxSubTotal_TaxAmount_dbl;
        string _TaxTotal_TaxSubTotal_TaxAmount;
        string _TaxTotal_TaxSubTotal_TaxAmount_Currency;
        string _TaxTotal_TaxSubTotal_Percent;
        string _TaxTotal_TaxSubTotal_TaxCategory_ID;
        string _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID;
        string _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeName;
        string _TaxTotal_TaxSubTotal_TaxCategory_Name;
        string _TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason;
        string _TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID;

        #region "Public Variables"

        /// This property is used to define the nb of decimals
        /// It is especially important if a value is, for instance '6.334'
        public int NbDec
        {
            get { return _NbDec; }
            set
            {
                _NbDec = value;
                // For example, NbDec = 3 yields the format "F3", so 6.334 later renders as
                // "6.334"; with the default of 2 it would render as "6.33".
                _FormatDec = String.Format("F{0}", _NbDec);
            }
        }

        public int NbDec2
        {
            get { return _NbDec2; }
            set
            {
                _NbDec2 = value;
                // This builds a separate format string; the two amount setters in this class read
                // only the NbDec format.
                _FormatDec2 = String.Format("F{0}", _NbDec2);
            }
        }

        #region double
        public double TaxTotal_TaxSubTotal_TaxableAmount_dbl
        {
            get { return _TaxTotal_TaxSubTotal_TaxableAmount_dbl; }
            set
            {
                _TaxTotal_TaxSubTotal_TaxableAmount_dbl = value;
                // Invariant culture always uses a dot as the decimal separator, whatever the
                // thread culture. For example, 12.5 with NbDec 2 gives "12.50", never "12,50".
                _TaxTotal_TaxSubTotal_TaxableAmount = _TaxTotal_TaxSubTotal_TaxableAmount_dbl.ToString(_FormatDec, CultureInfo.InvariantCulture);
            }
        }
        public double TaxTotal_TaxSubTotal_TaxAmount_dbl
        {
            get { return _TaxTotal_TaxSubTotal_TaxAmount_dbl; }
            set
            {
                _TaxTotal_TaxSubTotal_TaxAmount_dbl = value;
                _TaxTotal_TaxSubTotal_TaxAmount = _TaxTotal_TaxSubTotal_TaxAmount_dbl.ToString(_FormatDec, CultureInfo.InvariantCulture);
            }
        }
        #endregion

        #region string
        /// <summary>
        /// This property has no setter; the text changes only when
        /// TaxTotal_TaxSubTotal_TaxableAmount_dbl is assigned.
        /// </summary>
        public string TaxTotal_TaxSubTotal_TaxableAmount
        {
            get { return _TaxTotal_TaxSubTotal_TaxableAmount; }
        }
        public string TaxTotal_TaxSubTotal_TaxableAmount_Currency
        {
            get { return _TaxTotal_TaxSubTotal_TaxableAmount_Currency; }
            set { _TaxTotal_TaxSubTotal_TaxableAmount_Currency = value; }
        }
        /// <summary>
        /// This property is read-only for the same reason; it is written only by the
        /// TaxTotal_TaxSubTotal_TaxAmount_dbl setter.
        /// </summary>
        public string TaxTotal_TaxSubTotal_TaxAmount
        {
            get { return _TaxTotal_TaxSubTotal_TaxAmount; }
        }
        public string TaxTotal_TaxSubTotal_TaxAmount_Currency
        {
            get { return _TaxTotal_TaxSubTotal_TaxAmount_Currency; }
            set { _TaxTotal_TaxSubTotal_TaxAmount_Currency = value; }
        }
        public string TaxTotal_TaxSubTotal_Percent
        {
            get { return _TaxTotal_TaxSubTotal_Percent; }
            set { _TaxTotal_TaxSubTotal_Percent = value; }
        }

        public string TaxTotal_TaxSubTotal_TaxCategory_ID
        {
            get { return _TaxTotal_TaxSubTotal_TaxCategory_ID; }
            set { _TaxTotal_TaxSubTotal_TaxCategory_ID = value; }
        }

        public string TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID
        {
            get { return _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID; }
            set { _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID = value; }
        }

        public string TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeName
        {
            get { return _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeName; }
            set { _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeName = value; }
        }

        public string TaxTotal_TaxSubTotal_TaxCategory_Name
        {
            get { return _TaxTotal_TaxSubTotal_TaxCategory_Name; }
            set { _TaxTotal_TaxSubTotal_TaxCategory_Name = value; }
        }

        public string TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason
        {
            get { return _TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason; }
            set { _TaxTotal_TaxSubTotal_TaxCategory_TaxExemptionReason = value; }
        }

        public string TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID
        {
            get { return _TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID; }
            set { _TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID = value; }
        }
        #endregion

        #endregion


        public EInvoicingTaxSubTotal()
        {
            // These go through the properties so that the format strings exist before any amount
            // setter runs. With a null format, the amount text would come out in the general
            // numeric format instead of a fixed number of decimals.
            NbDec = 2;          // Default
            NbDec2 = 2;         // Default

            // The fields are written directly, bypassing the setters. As a result, the amount
            // strings start empty rather than "0.00" until a caller assigns the doubles.
            _TaxTotal_TaxSubTotal_TaxableAmount_dbl = 0;
            _TaxTotal_TaxSubTotal_TaxAmount_dbl = 0;
            _TaxTotal_TaxSubTotal_TaxableAmount = String.Empty;
            _TaxTotal_TaxSubTotal_TaxableAmount_Currency = String.Empty;
            _TaxTotal_TaxSubTotal_TaxAmount = String.Empty;
            _TaxTotal_TaxSubTotal_TaxAmount_Currency = String.Empty;
            _TaxTotal_TaxSubTotal_Percent = String.Empty;
            _TaxTotal_TaxSubTotal_TaxCategory_ID = String.Empty;
            // SchemeName and TaxExemptionReason are not assigned here, so they start as null while
            // the other text fields start empty.
            _TaxTotal_TaxSubTotal_TaxCategory_ID_SchemeID = String.Empty;
            _TaxTotal_TaxSubTotal_TaxCategory_Name = String.Empty;
            _TaxTotal_TaxSubTotal_TaxCategory_TaxScheme_ID = String.Empty;
        }

        public object Clone()
        {
            try
            {
                // MemberwiseClone makes a shallow copy. Every field is an int, a double or a
                // string, so editing the copy through its properties never changes the original.
                EInvoicingTaxSubTotal eTaxSubTotal = (EInvoicingTaxSubTotal)this.MemberwiseClone();

                return eTaxSubTotal;
            }
            catch (ExpectedeInvoicingException) { throw; }
            catch (UnexpectedeInvoicingException) { throw; }
            catch (Exception ex)
            {
                // Any other failure is wrapped in the library's unexpected-error type, matching
                // the pattern used by the line class.
                throw new UnexpectedeInvoicingException(ex);
            }
        }
    }
}
