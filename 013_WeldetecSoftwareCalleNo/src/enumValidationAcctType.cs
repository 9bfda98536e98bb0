namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// Validation type of records on database
    /// </summary>    
    public enum enumValidationAcctType
    {
        /// <summary>
        /// Numbered implicitly from 0 in this order, so inserting or reordering members shifts
        /// every later value.
        /// </summary>
        Customers,
        Suppliers,
        GeneralAcct,
        VATCodes,
        Journals,
        DueDates,
        Periods,
        CustSuppMerge,
        CustSuppSplit,
        DefaultParam
    }
}
