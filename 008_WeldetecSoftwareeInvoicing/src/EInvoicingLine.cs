/*
 * Holds the data for one e-invoice line, mostly as text fields, plus the list of tax subtotals
 * that belong to that line. The constructor gives each text field a starting value: most become
 * empty, and a few get fixed codes. After construction, callers fill the fields through the
 * properties and append subtotals with AddLineTaxSubTotal. The subtotal list is shared by the
 * Lines property and AddLineTaxSubTotal, so replacing it through Lines changes where later
 * additions go.
 */
using System;
using System.Collections.Generic;

using Weldetec.Software.eInvoicing.Exceptions;

namespace Weldetec.Software.eInvoicing
{
    public class EInvoicingLine
    {
        /// <summary>
        /// Created empty in the constructor, so AddLineTaxSubTotal can append without a null check
        /// unless a caller assigns null through Lines.
        /// </summary>
        List<EInvoicingTaxSubTotal> _Lines;
        int _ID;
        string _Note;
        string _InvoicedQuantity_unitCodeListID;
        string _InvoicedQuantity_unitCode;
        /// <summary>
        /// Quantities and amounts are kept as strings, so no numeric parsing, rounding or range
        /// check happens in this class; whatever text is assigned is what gets returned.
        /// </summary>
        string _InvoicedQuantity;
        string _LineExtensionAmount;
        string _LineExtensionAmount_Currency;
        string _TaxTotal_TaxAmount;
        string _TaxTotal_TaxAmount_Currency;
        string _Item_Description;
        string _Item_Name;
        string _Item_AdditionalInformation;
        /// <summary>
        /// Not assigned in the constructor, so it reads as null until set, unlike the neighbouring
        /// item fields that start empty.
        /// </summary>
        string _Item_SellersItemIdentification_ID;
        string _Price_PriceAmount;
        string _Price_PriceAmount_Currency;
        string _Price_PriceAmount_BaseQuantity;
        string _ClassifiedTaxCategory_Percent;
        string _ClassifiedTaxCategory_ID;
        string _ClassifiedTaxCategory_ID_SchemeID;
        /// <summary>
        /// Also left out of the constructor, so it starts as null rather than an empty string.
        /// </summary>
        string _ClassifiedTaxCategory_ID_SchemeName;
        string _ClassifiedTaxCategory_Name;
        string _ClassifiedTaxCategory_TaxScheme_ID;
        
        #region "Public Variables"

        /// <summary>
        /// The setter swaps in the caller's list object itself. Subtotals added earlier stay with
        /// the old list, and later AddLineTaxSubTotal calls append to the new one.
        /// </summary>
        public List<EInvoicingTaxSubTotal> Lines
        {
            get { return _Lines; }
            set { _Lines = value; }
        }

        /// <summary>
        /// Starts at 0 from the constructor.
        /// </summary>
        public int ID
        {
            get { return _ID; }
            set { _ID = value; }
        }

        public string Note
        {
            get { return _Note; }
            set { _Note = value; }
        }

        public string InvoicedQuantity_unitCodeListID
        {
            get { return _InvoicedQuantity_unitCodeListID; }
            set { _InvoicedQuantity_unitCodeListID = value; }
        }

        public string InvoicedQuantity_unitCode
        {
            get { return _InvoicedQuantity_unitCode; }
            set { _InvoicedQuantity_unitCode = value; }
        }

        public string InvoicedQuantity
        {
            get { return _InvoicedQuantity; }
            set { _InvoicedQuantity = value; }
        }

        public string LineExtensionAmount
        {
            get { return _LineExtensionAmount; }
            set { _LineExtensionAmount = value; }
        }

        public string LineExtensionAmount_Currency
        {
            get { return _LineExtensionAmount_Currency; }
            set { _LineExtensionAmount_Currency = value; }
        }

        public string TaxTotal_TaxAmount
        {
            get { return _TaxTotal_TaxAmount; }
            set { _TaxTotal_TaxAmount = value; }
        }

        public string TaxTotal_TaxAmount_Currency
        {
            get { return _TaxTotal_TaxAmount_Currency; }
            set { _TaxTotal_TaxAmount_Currency = value; }
        }

        public string Item_Description
        {
            get { return _Item_Description; }
            set { _Item_Description = value; }
        }

        public string Item_Name
        {
            get { return _Item_Name; }
            set { _Item_Name = value; }
        }

        public string Item_AdditionalInformation
        {
            get { return _Item_AdditionalInformation; }
            set { _Item_AdditionalInformation = value; }
        }

        public string Item_SellersItemIdentification_ID
        {
            get { return _Item_SellersItemIdentification_ID; }
            set { _Item_SellersItemIdentification_ID = value; }
        }

        public string Price_PriceAmount
        {
            get { return _Price_PriceAmount; }
            set { _Price_PriceAmount = value; }
        }

        public string Price_PriceAmount_Currency
        {
            get { return _Price_PriceAmount_Currency; }
            set { _Price_PriceAmount_Currency = value; }
        }

        public string Price_PriceAmount_BaseQuantity
        {
            get { return _Price_PriceAmount_BaseQuantity; }
            set { _Price_PriceAmount_BaseQuantity = value; }
        }

        public string ClassifiedTaxCategory_Percent
        {
            get { return _ClassifiedTaxCategory_Percent; }
            set { _ClassifiedTaxCategory_Percent = value; }
        }

        public string ClassifiedTaxCategory_ID
        {
            get { return _ClassifiedTaxCategory_ID; }
            set { _ClassifiedTaxCategory_ID = value; }
        }

        public string ClassifiedTaxCategory_ID_SchemeID
        {
            get { return _ClassifiedTaxCategory_ID_SchemeID; }
            set { _ClassifiedTaxCategory_ID_SchemeID = value; }
        }

        public string ClassifiedTaxCategory_ID_SchemeName
        {
            get { return _ClassifiedTaxCategory_ID_SchemeName; }
            set { _ClassifiedTaxCategory_ID_SchemeName = value; }
        }

        public string ClassifiedTaxCategory_Name
        {
            get { return _ClassifiedTaxCategory_Name; }
            set { _ClassifiedTaxCategory_Name = value; }
        }

        public string ClassifiedTaxCategory_TaxScheme_ID
        {
            get { return _ClassifiedTaxCategory_TaxScheme_ID; }
            set { _ClassifiedTaxCategory_TaxScheme_ID = value; }
        }
        #endregion

        /// <summary>
        /// Sets the starting value of every field except the two noted as null. Any exception that
        /// is not one of the library's own exception types is wrapped in
        /// UnexpectedeInvoicingException, so callers only need to catch those two types.
        /// </summary>
        public EInvoicingLine()
        {
            try
            {
                _ID = 0;
                _Note = String.Empty;
                _InvoicedQuantity = String.Empty;
                // The unit code list ID and the unit code are the only quantity fields that start
                // non-empty; both keep their fixed defaults until a caller overrides them.
                _InvoicedQuantity_unitCodeListID = "UNECERec20";
                _InvoicedQuantity_unitCode = "ZZ";
                _LineExtensionAmount = String.Empty;
                _LineExtensionAmount_Currency = String.Empty;
                _TaxTotal_TaxAmount = String.Empty;
                _TaxTotal_TaxAmount_Currency = String.Empty;
                _Item_Description = String.Empty;
                _Item_Name = String.Empty;
                _Item_AdditionalInformation = String.Empty;
                _Price_PriceAmount = String.Empty;
                _Price_PriceAmount_Currency = String.Empty;
                _Price_PriceAmount_BaseQuantity = String.Empty;
                _ClassifiedTaxCategory_ID = String.Empty;
                // Only the scheme ID of the classified tax category gets a fixed default; the
                // category ID, name, percent and tax scheme ID start empty.
                _ClassifiedTaxCategory_ID_SchemeID = "UNCL5305";
                _ClassifiedTaxCategory_Name = String.Empty;
                _ClassifiedTaxCategory_Percent = String.Empty;
                _ClassifiedTaxCategory_TaxScheme_ID = String.Empty;

                // A new list per instance, so two lines never share subtotals unless a caller
                // passes the same list to both through Lines.
                _Lines = new List<EInvoicingTaxSubTotal>();
            }
            catch (ExpectedeInvoicingException) { throw; }
            catch (UnexpectedeInvoicingException) { throw; }
            catch (Exception ex)
            {
                throw new UnexpectedeInvoicingException(ex);
            }
        }

        /// <summary>
        /// Appends the given reference as is, without copying it. The same subtotal object can be
        /// added twice, and a null argument is accepted into the list. Later edits to a subtotal
        /// object show through every line that holds it; Clone on the subtotal gives a separate
        /// copy.
        /// </summary>
        public void AddLineTaxSubTotal(EInvoicingTaxSubTotal eLineTaxSubTotal)
        {
            try
            {
                _Lines.Add(eLineTaxSubTotal);
            }
            catch (ExpectedeInvoicingException) { throw; }
            catch (UnexpectedeInvoicingException) { throw; }
            catch (Exception ex)
            {
                // Any failure from the list call, for example when Lines was set to null, reaches
                // the caller as UnexpectedeInvoicingException that carries the original exception.
                throw new UnexpectedeInvoicingException(ex);
            }
        }
    }
}
