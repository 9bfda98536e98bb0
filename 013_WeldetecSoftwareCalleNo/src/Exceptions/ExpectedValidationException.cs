using System;

namespace Weldetec.Software.CalleNo.Exceptions
{
    /// <summary>
    /// Represents an Error Report Expected Validation Error Message.
    /// </summary>
    [Serializable()]
    public class ExpectedValidationException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ExpectedValidationException"/>.
        /// </summary>
        /// <param name="strMessage">Message to be displayed on UserError</param>
        public ExpectedValidationException(string strMessage) : base(string.Format("{0}", strMessage))
        {
        }
    }
}
