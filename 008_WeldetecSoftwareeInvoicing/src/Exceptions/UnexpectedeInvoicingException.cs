using System;

namespace Weldetec.Software.eInvoicing.Exceptions
{
    /// <summary>
    /// Represents an Error Report Unexpected eInvoicing Error Message.
    /// </summary>
    [Serializable()]
    public class UnexpectedeInvoicingException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="UnexpectedeInvoicingException"/>.
        /// </summary>
        public UnexpectedeInvoicingException(Exception inner)
            : base("Error eInvoicing : Erreur inconnue ", inner)
        {

        }
    }
}
