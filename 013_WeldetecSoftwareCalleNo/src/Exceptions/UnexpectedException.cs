using System;

namespace Weldetec.Software.CalleNo.Exceptions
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
        /// <param name="message">Message to be displayed in the Error Report</param>
        public UnexpectedException(string message) : base("Error CalleNo : " + message) { }

        /// <summary>
        /// Initializes a new instance of the <see cref="UnexpectedException"/>.
        /// </summary>
        public UnexpectedException(Exception inner)
            : base("Error CalleNo : Erreur inconnue ", inner)
        {

        }

        /// <summary>
        /// Initializes a new instance of the <see cref="UnexpectedException"/>.
        /// </summary>
        /// <param name="message">Message to be displayed in the Error Report</param>
        /// <param name="inner">Exception to be inner of the UnexpectedError exception</param>
        public UnexpectedException(string message, Exception inner)
            : base("Error CalleNo : " + message, inner)
        {

        }
    }
}
