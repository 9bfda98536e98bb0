using System;

namespace Weldetec.Software.eInvoicing.Exceptions
{
    /// <summary>
    /// Represents an Error Report Expected eInvoicing Error Message.
    /// </summary>
    [Serializable()]
    public class ExpectedeInvoicingException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ExpectedeInvoicingException"/>.
        /// </summary>
        /// <param name="strMessage">Message to be displayed on UserError</param>
        public ExpectedeInvoicingException(string strMessage) : base(string.Format("{0}", strMessage))
        {
        }
    }
}
