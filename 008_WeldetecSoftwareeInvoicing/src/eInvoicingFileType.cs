/*
 * Holds the descriptive data of one e-invoice file: invoice type, supplier company, whether a PDF
 * is embedded, the VAT-exclusive and VAT-inclusive totals, the currency ID and the issue date.
 * Each value sits in a private field behind a get/set property that stores and returns it
 * unchanged, with no checks. The constructor sets the fields to empty or zero values. It rethrows
 * the library's own exceptions as they are and wraps any other exception in
 * UnexpectedeInvoicingException.
 */
using System;
using System.Windows.Forms;
using zip = C1.C1Zip;
using Newtonsoft.Json;
using System.Net.Http;
using System.Net.Http.Headers;

namespace Weldetec.Software.eInvoicing
{
    public class eInvoicingFileType
    {
        #region Declaration des variables

        private int _InvoiceType;


        private string _SupplierCompany;

        private bool _PdfIntegrated;

        /// <summary>
        /// The totals are kept as text. Nothing here parses or formats them, so a caller gets back
        /// exactly the string it set, or the empty string before that.
        /// </summary>
        private String _TotalAmntVatExclusive;
        private String _TotalAmntVatInclusive;
        private String _CurrencyID;

        /// <summary>
        /// The constructor does not set this, so it reads as DateTime.MinValue until a caller
        /// assigns it.
        /// </summary>
        private DateTime _IssueDate;
        #endregion

        public int InvoiceType
        {
            get
            {
                return (_InvoiceType);
            }
            set
            {
                _InvoiceType = value;
            }
        }
        public String SupplierCompany
        {
            get
            {
                return (_SupplierCompany);
            }
            set
            {
                _SupplierCompany = value;
            }
        }
        public bool PdfIntegrated
        {
            get
            {
                return (_PdfIntegrated);
            }
            set
            {
                _PdfIntegrated = value;
            }
        }
        public String TotalAmntVatExclusive
        {
            get
            {
                return (_TotalAmntVatExclusive);
            }
            set
            {
                _TotalAmntVatExclusive = value;
            }
        }
        public String TotalAmntVatInclusive
        {
            get
            {
                return (_TotalAmntVatInclusive);
            }
            set
            {
                _TotalAmntVatInclusive = value;
            }
        }
        public String CurrencyID
        {
            get
            {
                return (_CurrencyID);
            }
            set
            {
                _CurrencyID = value;
            }
        }

        public DateTime IssueDate
        {
            get
            {
                return (_IssueDate);
            }
            set
            {
                _IssueDate = value;
            }
        }
        public eInvoicingFileType()
        {
            //Initialisation des variables           


            try
            {
                _InvoiceType = 0;


                // Strings start as empty rather than null, so reading them before any set never
                // yields null.
                _SupplierCompany = String.Empty;
                _PdfIntegrated = false;
                _TotalAmntVatExclusive = String.Empty;
                _TotalAmntVatInclusive = String.Empty;
                _CurrencyID = String.Empty;
            }
            //==============
            //== EXCEPTION ==
            //==============
            catch (Weldetec.Software.eInvoicing.Exceptions.ExpectedeInvoicingException)
            {
                throw;
            }
            catch (Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException)
            {
                throw;
            }
            catch (Exception ex)
            {
                // Any other failure leaves as an UnexpectedeInvoicingException built from the
                // original exception.
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException(ex);
            }
        }
    }
}
