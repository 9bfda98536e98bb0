namespace Weldetec.Software.CalleNo
{
    /// <summary>
    /// Validation Dossier Item Param
    /// </summary>
    public class ValidationDossierItemParam
    {
        #region Private Fields

        private bool _Customer;
        private bool _Supplier;
        private bool _MergeCustSupp;
        private bool _GeneralAccount;
        private bool _DueDate;
        private bool _Journal;
        private bool _Period;
        private bool _VATCode;
        private bool _DefaultParam;

        #endregion
        #region Public properties

        /// <summary>
		/// Gets or sets the Customer param.
		/// </summary>
		/// <value>Customer param.</value>
		public bool Customer
		{
			get { return _Customer; }
			set { _Customer = value; }
		}
        /// <summary>
		/// Gets or sets the Supplier param.
		/// </summary>
		/// <value>Supplier param.</value>
		public bool Supplier
		{
			get { return _Supplier; }
			set { _Supplier = value; }
		}
        /// <summary>
		/// Gets or sets the MergeCustToSupp param.
		/// </summary>
		/// <value>MergeCustToSupp param.</value>
		public bool MergeCustSupp
		{
			get { return _MergeCustSupp; }
			set { _MergeCustSupp = value; }
		}
        /// <summary>
		/// Gets or sets the GeneralAccount param.
		/// </summary>
		/// <value>GeneralAccount param.</value>
		public bool GeneralAccount
		{
			get { return _GeneralAccount; }
			set { _GeneralAccount = value; }
		}
        /// <summary>
		/// Gets or sets the DueDate param.
		/// </summary>
		/// <value>DueDate param.</value>
		public bool DueDate
		{
			get { return _DueDate; }
			set { _DueDate = value; }
		}
        /// <summary>
		/// Gets or sets the Journal param.
		/// </summary>
		/// <value>Journal param.</value>
		public bool Journal
		{
			get { return _Journal; }
			set { _Journal = value; }
		}
        /// <summary>
		/// Gets or sets the Period param.
		/// </summary>
		/// <value>Period param.</value>
		public bool Period
		{
			get { return _Period; }
			set { _Period = value; }
		}
        /// <summary>
		/// Gets or sets the VATCode param.
		/// </summary>
		/// <value>VATCode param.</value>
		public bool VATCode
		{
			get { return _VATCode; }
			set { _VATCode = value; }
        }
        /// <summary>
		/// Gets or sets if we will get Default param.
		/// </summary>
		/// <value>Get Default param.</value>
		public bool DefaultParam
		{
			get { return _DefaultParam; }
			set { _DefaultParam = value; }
		}


        #endregion

        #region Constructor/Destructor
        /// <summary>
		/// Instantiate a new instance of the <see cref="ValidationDossierItemParam"/>  class.
		/// </summary>
		public ValidationDossierItemParam()
		{
				_Customer = false;
				_Supplier = false;
				_MergeCustSupp = false;
				_GeneralAccount = false;
				_DueDate = false;
				_Journal = false;
				_Period = false;
				_VATCode = false;
				// DefaultParam starts as true while every other check starts as false.
				_DefaultParam = true;
		}
        #endregion
        #region Public Mehods
        /// <summary>
		/// Check if at least one validation is selected.
		/// </summary>
		public bool IsChecked()
		{
			// MergeCustSupp and DefaultParam are left out, so selecting only those still counts as
			// nothing selected.
			return _Customer || _Supplier || _GeneralAccount  || _DueDate  || _Journal || _Period || _VATCode; 
        }
        #endregion
    }
}
