using System;

namespace Weldetec.Software.CalleNo.Exceptions
{
    /// <summary>
    /// Represents an Error Report Expected DB Error Message.
    /// </summary>
    [Serializable()]
    public class ExpectedDBException : Exception
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="ExpectedDBException"/>.
        /// </summary>
        /// <param name="strMessage">Message to be displayed on UserError</param>
        public ExpectedDBException(string strMessage) : base(string.Format("{0}", strMessage))
        {
        }
    }
}
