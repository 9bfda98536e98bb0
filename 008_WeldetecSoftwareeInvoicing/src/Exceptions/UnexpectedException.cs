using System;

namespace Weldetec.Software.eInvoicing.Exceptions
{
    /// <summary>
    /// Represents an Error Report Unexpected Error Message.
    /// </summary>
    [Serializable()]
    public class UnexpectedException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="UnexpectedException"/>.
        /// </summary>
        public UnexpectedException(Exception inner)
            : base("Error eInvoicing : Erreur inconnue ", inner)
        {

        }
    }
}
