namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// Account types as ValidationDossierItem.ExecuteValidation reads them; same numbers as
    /// enumValidationAcctType.
    /// </summary>
    public enum ENUM_ACCT_TYPE
    {
        Customers = enumValidationAcctType.Customers,
        Suppliers = enumValidationAcctType.Suppliers,
        Generals = enumValidationAcctType.GeneralAcct,
        VATCodes = enumValidationAcctType.VATCodes,
        Journals = enumValidationAcctType.Journals,
        DueDates = enumValidationAcctType.DueDates,
        Periods = enumValidationAcctType.Periods,
        MergeCustomersSuppliers = enumValidationAcctType.CustSuppMerge,
        SplitCustomersSuppliers = enumValidationAcctType.CustSuppSplit,
        DefaultParam = enumValidationAcctType.DefaultParam
    }

    /// <summary>
    /// Account types the wizard hands its grid pages (int parameters); same numbers as
    /// enumValidationAcctType. CustSuppMerge is the page shown when merge is not chosen, so it
    /// is the split.
    /// </summary>
    public static class Validation
    {
        public static class AcctType
        {
            public const int Cust = (int)enumValidationAcctType.Customers;
            public const int Supp = (int)enumValidationAcctType.Suppliers;
            public const int Gen = (int)enumValidationAcctType.GeneralAcct;
            public const int Vat = (int)enumValidationAcctType.VATCodes;
            public const int Journ = (int)enumValidationAcctType.Journals;
            public const int BST = (int)enumValidationAcctType.DueDates;
            public const int PST = (int)enumValidationAcctType.Periods;
            public const int Merged = (int)enumValidationAcctType.CustSuppMerge;
            public const int CustSuppMerge = (int)enumValidationAcctType.CustSuppSplit;
            public const int DEF = (int)enumValidationAcctType.DefaultParam;
        }
    }
}
