/*
 * Gathers one invoice header and a list of invoice lines with three integer settings, then rolls
 * the tax subtotals of all lines up into the header. A caller sets the header, adds lines, and
 * only then calls UpdateHeaderTaxSubTotal, which writes into the header's ListHeaderTaxSubTotal in
 * place. Every method rethrows the library's expected and unexpected exceptions as they are and
 * wraps any other exception in UnexpectedeInvoicingException.
 */
using System;
using System.Collections.Generic;
using Weldetec.Software.eInvoicing.Exceptions;

namespace Weldetec.Software.eInvoicing
{
    public class EInvoicingParameters
    {
        #region Declaration

        /// <summary>
        /// This is null until AddHeader or the property sets it. UpdateHeaderTaxSubTotal needs it
        /// set as soon as any line holds a tax subtotal.
        /// </summary>
        private EInvoicingHeader _eInvoicingHeader;
        /// <summary>
        /// The setter swaps in the caller's own list, so later AddLine calls append to that list. A
        /// null list makes AddLine fail with UnexpectedeInvoicingException.
        /// </summary>
        private List<EInvoicingLine> _Lines;
        private int _NbDec;
        private int _NbDec2;
        private int _TypeEFFF;
        #endregion

        #region Properties

        public EInvoicingHeader EInvoicingHeader
        {
            get
            {
                return _eInvoicingHeader;
            }
            set
            {
                _eInvoicingHeader = value;
            }
        }
        public List<EInvoicingLine> Lines
        {
            get
            {
                return _Lines;
            }
            set
            {
                _Lines = value;
            }
        }
        public int NbDec
        {
            get
            {
                return _NbDec;
            }
            set
            {
                _NbDec = value;
            }
        }
        public int NbDec2
        {
            get
            {
                return _NbDec2;
            }
            set
            {
                _NbDec2 = value;
            }
        }
        public int TypeEFFF
        {
            get
            {
                return _TypeEFFF;
            }
            set
            {
                _TypeEFFF = value;
            }
        }
        #endregion Properties


        #region Constructor
        public EInvoicingParameters()
        {
            try
            {
                //Initialisation des variables
                _eInvoicingHeader = null;


                // NbDec and NbDec2 start at 2 and TypeEFFF at 0 until a caller changes them.
                NbDec = 2; // valeur par défaut
                NbDec2 = 2;//valeur par défaut
                TypeEFFF = 0;//valeur par défaut
                _Lines = new List<EInvoicingLine>();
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
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException(ex);
            }

        }
        #endregion Constructor

        #region Methods


        /// <summary>
        /// Stores the given header reference and replaces any earlier one. A null argument is
        /// accepted and leaves the object with no header.
        /// </summary>
        public void AddHeader(EInvoicingHeader eHeader)
        {
            try
            {
                _eInvoicingHeader = eHeader;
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
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException(ex);
            }
        }
        /// <summary>
        /// Appends the line with no duplicate check, so a line added twice has its tax subtotals
        /// counted twice when they are rolled up.
        /// </summary>
        public void AddLine(EInvoicingLine eLine)
        {
            try
            {
                _Lines.Add(eLine);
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
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException(ex);
            }
        }

        /// <summary>
        /// Merges every tax subtotal of every line into the header list, matching on category ID
        /// and name together. A match has its taxable and tax amounts added, and a subtotal with no
        /// match is appended as a clone. For example, subtotals (S, 100, 21), (S, 50, 10.5) and (Z,
        /// 20, 0) with matching names leave S at 150 and 31.5, and Z at 20 and 0. The list is never
        /// cleared first, so a second call adds every amount again.
        /// </summary>
        public void UpdateHeaderTaxSubTotal()
        {
            bool found = false;
            try
            {
                EInvoicingTaxSubTotal tcH;
                foreach (EInvoicingLine eLine in _Lines)
                {
                    foreach (EInvoicingTaxSubTotal tc in eLine.Lines)
                    {
                        tcH = new EInvoicingTaxSubTotal();
                        // An empty header list has nothing to match, so the first subtotal goes in
                        // directly as a clone.
                        if (_eInvoicingHeader.ListHeaderTaxSubTotal.Count <= 0)
                        {
                            // The header gets the clone, not tc, so the sums added later go to the
                            // object that Clone returned.
                            tcH = (EInvoicingTaxSubTotal)tc.Clone();
                            _eInvoicingHeader.ListHeaderTaxSubTotal.Add(tcH);
                        }
                        else
                        {
                            found = false;
                            foreach (EInvoicingTaxSubTotal h in _eInvoicingHeader.ListHeaderTaxSubTotal)
                            {
                                // Both ID and name must be equal, so the same ID under another
                                // name becomes a separate header entry.
                                if (tc.TaxTotal_TaxSubTotal_TaxCategory_ID == h.TaxTotal_TaxSubTotal_TaxCategory_ID && tc.TaxTotal_TaxSubTotal_TaxCategory_Name == h.TaxTotal_TaxSubTotal_TaxCategory_Name)
                                {
                                    h.TaxTotal_TaxSubTotal_TaxableAmount_dbl += tc.TaxTotal_TaxSubTotal_TaxableAmount_dbl;
                                    h.TaxTotal_TaxSubTotal_TaxAmount_dbl += tc.TaxTotal_TaxSubTotal_TaxAmount_dbl;
                                    found = true;
                                    break;
                                }
                            }
                            // A category not yet in the header is appended at the end, so header
                            // order follows the first appearance across the lines.
                            if (!found)
                            {
                                tcH = (EInvoicingTaxSubTotal)tc.Clone();
                                _eInvoicingHeader.ListHeaderTaxSubTotal.Add(tcH);
                            }
                        }
                    }
                }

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
                // A missing header shows up here as a null reference and leaves wrapped in
                // UnexpectedeInvoicingException.
                throw new Weldetec.Software.eInvoicing.Exceptions.UnexpectedeInvoicingException(ex);
            }
        }


        #endregion Methods
    }
}
